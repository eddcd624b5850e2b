' Declares the designer half of the BriraVel form: private state fields for a device session and
' the Friend WithEvents controls that other parts of the partial class can attach handlers to. The
' fields hold a packet counter, coefficient tables, calibration and test readings, thresholds and
' version numbers. No logic lives here, so every field keeps its default value (zero or Nothing)
' until other code of the class assigns it. This means both DataTable fields must be created
' before any rows are read.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class BriraVel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fields declared with Dim at class level are Private, so only members of BriraVel, in any of
    ''' its partial files, can read or set them.
    ''' </summary>
    Dim iPage As Integer                        ' Счетчик отправки пакетов прошивки
    Dim DTKoef As DataTable                  ' Таблица текущих коэффициентов (на основе DTData)
    Dim DTKoefFile As DataTable              ' Таблица коэффициентов из файла
    Dim iKontrolAdresa As Integer               ' Переменная для сравнения адресов (для дискретного доступа)
    Dim iKolFF As Integer
    Dim iKolTab As Integer                      ' Количество таблиц
    Dim sTemperaturaTar As Single               ' Для тарировки
    ''' <summary>
    ''' The voltage and threshold values are UInt32, so they range from 0 to 4294967295; converting
    ''' a negative number into them throws OverflowException unless overflow checks are turned off.
    ''' </summary>
    Dim uiVoltageInputAfterFilter As UInt32     ' Напряжение после фильтра для тарировки
    Dim iOffset As Integer                      ' Коррекция
    Dim uiVoltageInput As UInt32                ' Напряжение
    Dim uiPorogFiltr As UInt32                  ' Порог фильтра
    ''' <summary>
    ''' These test values are signed Integer despite their prefix, so unlike the UInt32 fields above
    ''' they can hold negative numbers.
    ''' </summary>
    Dim uiDetektorTest As Integer
    Dim uiDetektorTermoTest As Integer
    Dim uiDetektorKalibrTest As Integer
    Dim uiPorogTest As Integer
    Dim uiPorogDatIinF As Integer
    ''' <summary>
    ''' Single keeps about seven significant digits, so whole numbers above 16777216 stored here can
    ''' lose their last digits.
    ''' </summary>
    Dim sObem As Single
    Dim sUOut As Single
    Dim sFOut As Single
    Dim iTipPribora As Integer                  ' Тип прибора
    Dim iVerHard As Integer                     ' Версия железа
    Dim iVerLoader As Integer                   ' Версия загрузчика
    Dim iVerFirmWare As Integer                 ' Версия прошивки
    Dim iVerProtokol As Integer                 ' Версия протокола
    Dim iVerConfig As Integer                   ' Версия конфигурации
    Dim uiPeriodTemper As UInt32                ' перод обновления для колибровки
    Dim uiPeriodTay As UInt32                   ' перод обновления для колибровки

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods elsewhere in the class attach with a Handles clause, and assigning a
    ''' new control to the field moves those handlers to it.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cbTipPriboraDUT As System.Windows.Forms.ComboBox
    Friend WithEvents btnReloadDat As System.Windows.Forms.Button
    Friend WithEvents tsmKalibrovka As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cbDetector As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cbLowPorog As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cbUpPorog As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents gbExt As System.Windows.Forms.GroupBox
    Friend WithEvents cbAdr13 As System.Windows.Forms.ComboBox
    Friend WithEvents cbAdr12 As System.Windows.Forms.ComboBox
    Friend WithEvents cbAdr11 As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents chbExt As System.Windows.Forms.CheckBox
    Friend WithEvents gbReplTable As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Line2 is a TeeChart line series rather than a standalone control, so it is drawn inside a
    ''' chart.
    ''' </summary>
    Friend WithEvents Line2 As Steema.TeeChart.Styles.Line
    Friend WithEvents btnExcelLog As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btOffset As System.Windows.Forms.Button
    Friend WithEvents tbOffset As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These two are CheckBoxes, although the ComboBoxes above share the same cb prefix.
    ''' </summary>
    Friend WithEvents cbUp485 As System.Windows.Forms.CheckBox
    Friend WithEvents cbTerm485 As System.Windows.Forms.CheckBox
End Class
