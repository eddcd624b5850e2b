' Handlers for this form save and load the three calibration tables DTData(0), DTData(1) and
' DTData(2), pick which one DataGridView1 shows, and handle a few buttons, toggles and help boxes.
' The save and load handlers share a plain text format in code page 1251: each row is three
' space-separated values ending in CRLF, and each table is followed by an empty line. Loading
' reads the tables back in the same order and relies on that empty line to end each table. The
' table shown in the grid and stored in uiSelTable comes from the TabIndex of the checked radio
' button.
Imports System.IO.Ports


Partial Public Class BriraVel
    Inherits System.Windows.Forms.Form

#Region " --------------------- Тарировка --------------------- "
    Private Sub tsmiSaveTarrToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSaveTarrToFile.Click
        Dim sFile As String
        Dim cc As Integer
        Dim rr As Integer
        SaveFileDialog1.Filter = "sat files (*.sat)|*.sat"
        ' The default name is the type code, the serial number padded to six digits (42 gives
        ' 000042), an underscore, a two-digit year, month and day, another underscore, and hour,
        ' minute and second.
        SaveFileDialog1.FileName = CStr(iTipPribora) + Format(u32SerNom, "000000") + "_" + Format(DateTime.Now.Year Mod 100, "00") + Format(DateTime.Now.Month, "00") + Format(DateTime.Now.Day, "00") + "_" + Format(DateTime.Now.Hour, "00") + Format(DateTime.Now.Minute, "00") + Format(DateTime.Now.Second, "00")
        sFile = SaveFileDialog1.FileName
        ' If the dialog is cancelled or returns an empty name, the handler leaves without writing
        ' anything.
        If SaveFileDialog1.ShowDialog() = DialogResult.OK And SaveFileDialog1.FileName <> "" Then
            sFile = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If
        Try
            ' False truncates an existing file, and the encoding must match the one the loader
            ' uses.
            Using writer As New IO.StreamWriter(sFile, False, System.Text.Encoding.GetEncoding(1251))
                ' записываем строку в файл
                DataGridView1.EndEdit()
                'сначала записываем данные  по воздуху затем по машинному маслу потом по испаряющейся жидкости
                For cc = 0 To 2
                    ' Only the first three columns of each row are written, and their ToString
                    ' text is used as it stands.
                    For rr = 0 To DTData(cc).Rows.Count - 1
                        writer.Write(DTData(cc).Rows(rr).Item(0).ToString + " ")
                        writer.Write(DTData(cc).Rows(rr).Item(1).ToString + " ")
                        writer.Write(DTData(cc).Rows(rr).Item(2).ToString + vbCrLf)
                    Next
                    ' This empty line closes the table and is what ends the loader's While loop
                    ' for it, so an empty table still writes one empty line.
                    writer.Write(vbCrLf)
                Next
            ' закрываем поток
            End Using
            ' The status text follows the language menu, and if neither item is checked it keeps
            ' its old text.
            If tsmRus.Checked Then
                tsslbLoadInd.Text = "Данные сохранены"
            End If
            If tsmEng.Checked Then
                tsslbLoadInd.Text = " Data is saved"
            End If
        Catch ex As Exception
            If tsmRus.Checked Then
                tsslbLoadInd.Text = "Ошибка! Данные не сохранены!"
            End If
            If tsmEng.Checked Then
                tsslbLoadInd.Text = "Error! Data is not saved!"
            End If
        End Try
    End Sub

    Private Sub tsmiLoadTarrFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiLoadTarrFromFile.Click
        Dim sFile As String
        Dim s As String
        OpenFileDialog1.Filter = "sat files (*.sat)|*.sat"
        ' Clearing the name first matters because the dialog result is ignored: after a cancel the
        ' name stays empty and the handler exits.
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName > "" Then
            sFile = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If
        Try
            Using sr As New IO.StreamReader(sFile, System.Text.Encoding.GetEncoding(1251))
                Dim mas() As String
                Dim ii As Integer
                Dim iRow As Integer


                ' The first line is read before the loop, and s then carries over from one table
                ' to the next.
                s = sr.ReadLine()
                For ii = 0 To 2
                    DTData(ii).Clear()
                    ' At end of file ReadLine returns Nothing, which VB compares as equal to "",
                    ' so a short file simply ends the current table.
                    While s <> ""
                        DTData(ii).Rows.Add()
                        ' Each separator advances the column, even where it leaves an empty piece
                        ' that is skipped, so "1  2" puts 1 in column 0 and 2 in column 2, leaving
                        ' column 1 empty.
                        mas = s.Split(New Char() {" "c, vbTab(0)})
                        iRow = 0
                        For Each str As String In mas
                            If str.Trim <> "" Then
                                DTData(ii).Rows.Item(DTData(ii).Rows.Count - 1).Item(iRow) = str
                            End If
                            iRow += 1
                        Next
                        s = sr.ReadLine()
                    End While
                    ' For the first two tables the loop stopped on the separator line, so this
                    ' read fetches the first row of the next table; no read is needed after the
                    ' last.
                    If ii <> 2 Then
                        s = sr.ReadLine()
                    Else
                        If tsmRus.Checked Then
                            tsslbLoadInd.Text = "Данные загружены"
                        End If
                        If tsmEng.Checked Then
                            tsslbLoadInd.Text = "Data is loaded"
                        End If
                    End If
                Next
            End Using
        Catch ex As Exception
            ' Tables already cleared or partly filled before the error keep that state.
            If tsmRus.Checked Then
                tsslbLoadInd.Text = "Ошибка! Данные не загружены!"
            End If
            If tsmEng.Checked Then
                tsslbLoadInd.Text = "Error! Data is not loaded!"
            End If
        End Try
    End Sub


#End Region
    Private Sub btnReloadDat_Click(sender As Object, e As EventArgs) Handles btnReloadDat.Click
        ' Sets the phase, page and address-check fields and a 100 ms timer interval, and clears
        ' the info box, for the code that reads these fields.
        iFaza = 10
        Timer1.Interval = 100

        iPage = 100000
        iKontrolAdresa = 0

        tbInfo.Text = ""
    End Sub


    Private Sub Label11_Click(sender As Object, e As EventArgs) Handles Label11.Click
    End Sub

    Private Sub cbPodtyashka_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub chbExt_CheckedChanged(sender As Object, e As EventArgs) Handles chbExt.CheckedChanged
        ' When checked, the DUT address and ignore controls are disabled and the gbExt group is
        ' enabled; unchecking reverses all four settings.
        If chbExt.Checked Then
            Label19.Enabled = False
            cbAdrrDUT.Enabled = False
            cbIgnorDUT.Enabled = False
            gbExt.Enabled = True

        Else
            Label19.Enabled = True
            cbAdrrDUT.Enabled = True
            cbIgnorDUT.Enabled = True
            gbExt.Enabled = False
        End If
    End Sub

#Region " --------------------- Выбор таблицы для отображения --------------------- "

    Private Sub RdBtnSelTable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged, RadioButton2.CheckedChanged, RadioButton1.CheckedChanged
        Dim RB As RadioButton
        Dim RB1 As RadioButton
        ' The cast assumes only the three radio buttons are wired to this handler.
        RB = CType(sender, RadioButton)
        If Not RB.Checked Then
            Exit Sub
        End If
        ' Only RadioButton children of gbReplTable take part, matched by type name.
        For Each ctrl As Object In gbReplTable.Controls
            If TypeName(ctrl) = "RadioButton" Then
                RB1 = CType(ctrl, RadioButton)
                ' The selected table is keyed by TabIndex, so the three buttons must have TabIndex
                ' 0, 1 and 2 to match the DTData indices. Unchecking the others fires this handler
                ' again, but it exits at the Checked test.
                If RB1.TabIndex = RB.TabIndex Then
                    uiSelTable = RB.TabIndex
                    DataGridView1.DataSource = DTData(uiSelTable)
                Else
                    RB1.Checked = False
                End If
            End If
        Next
    End Sub


    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub

#End Region

    Private Sub btOffset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOffset.Click
        ' Converting to Long before subtracting lets the offset go negative, so an input of 150
        ' gives 50 and an input of 250 gives -50.
        tbOffset.Text = CStr(200L - CLng(uiVoltageInput))
    End Sub

    Private Sub ОПрограммеToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ОПрограммеToolStripMenuItem.Click
        ' О программе: the title with the version that Load puts in Me.Text.
        MessageBox.Show(Me.Text, ОПрограммеToolStripMenuItem.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub ПросмотрСправкиToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ПросмотрСправкиToolStripMenuItem.Click
        ' Each checked language item shows its own box, so if both were checked two boxes would
        ' appear one after the other.
        If tsmRus.Checked = True Then
            MessageBox.Show("Информация: тип, серийный номер, версии и дата калибровки датчика." & vbNewLine &
                            "Конфигурация: усреднение, детектор, адрес, скорость и линия RS485; Сохранить данные конфигурации записывает их в датчик." & vbNewLine &
                            "Тарировка: текущее напряжение и давление, таблицы 1-3 (значение, мВ и нагрузка, кг); Сохранить данные тарировки записывает их в датчик." & vbNewLine &
                            "Обновление ПО: загрузка файла прошивки (.cod) и заводские настройки." & vbNewLine &
                            "Файл: конфигурация (.sav) и таблицы (.sat) в файл и из файла. Настройки: порт и язык.", ПросмотрСправкиToolStripMenuItem.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        If tsmEng.Checked = True Then
            MessageBox.Show("Information: the sensor's type, serial number, versions and calibration date." & vbNewLine &
                            "Configuration: averaging, detector, address, baud and RS485 line; Save Configuration Data writes them to the sensor." & vbNewLine &
                            "Taring: the current voltage and pressure, tables 1-3 (value, mV and load, kg); Save Taring Data writes them to the sensor." & vbNewLine &
                            "Software Update: loads a firmware file (.cod) and restores the default settings." & vbNewLine &
                            "File: the configuration (.sav) and the tables (.sat) to and from files. Settings: the port and the language.", ПросмотрСправкиToolStripMenuItem.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    'Form переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Является обязательной для конструктора форм Windows Forms

End Class
