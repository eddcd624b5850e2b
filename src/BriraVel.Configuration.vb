' Builds a device flash image from the form's configuration controls and its three calibration
' tables, and moves images between buffers and files. psKonfigKalibrTarir copies bufferFlash into
' bufferFlashFile and patches configuration bytes at fixed offsets from the controls. It then
' calls sRaschetTablic, which checks DTData, turns each table into slope nodes in DTKoefFile,
' packs them from offset 2048 and finally sets iFaza, iPage and iKontrolAdresa. The save and load
' menu items write bufferFlash to a .sav file or read one back through sRazborFlash, and the
' update button loads a .cod file into buffFileCOD. The other handlers set iFaza values, toggle
' timers or the grid source, or switch the interface language through psRus and psEng.
Imports System.IO
Imports System.Text
Imports System.IO.Ports

Partial Public Class BriraVel
    Inherits System.Windows.Forms.Form

#Region "*-   Процедуры работы с формой   -*"

    ''' <summary>
    ''' Fills bufferFlashFile from the controls and then hands off to sRaschetTablic. The click
    ''' handlers further down call it and do nothing else.
    ''' </summary>
    Private Sub psKonfigKalibrTarir()
        Dim i, ui As UInteger
        Dim sTemp(3) As Byte
        Dim x3 As UInt16

        'переносим всю прошивку в файл для посл.записи во флеш. Это нужно, т.к. в конце наших проверок и сохр.таблиц галки остаются на значках и значения перечитываются из файла
        'т.е. незаписанные в файл значения затрутся при след.сохр.конфигурации.
        For i = 0 To 3072
            bufferFlashFile(i) = bufferFlash(i)
        Next i

        'кодируем старшие байты пароля
        bufferFlashFile(1026) = u32Password \ 65536 Mod 256
        ' In VB, \ binds tighter than Mod, so byte 1026 gets bits 16–23 and byte 1027 gets bits
        ' 24–31. For example, 0x12345678 gives 0x34 and 0x12.
        bufferFlashFile(1027) = u32Password \ (65536 * (256)) Mod 256

        'видимость DUT
        If cbIgnorDUT.Checked = True Then
            ' Or 4 sets bit 2 and And 251 clears it, and the other seven bits of byte 1038 are
            ' kept.
            bufferFlashFile(1038) = bufferFlashFile(1038) Or 4
        Else
            bufferFlashFile(1038) = bufferFlashFile(1038) And 251
        End If

        'кодируем байт настроек 485 порта
        'Bit7: внутренний терминатор линии RS485 (вкл = 1)
        'Bit3: подтяжка выходных линий RS485 (вкл = 1)
        If cbTerm485.Checked = True Then
            ' Each checkbox changes only its own bit of byte 1037 through an Or or And mask, so
            ' the two options don't disturb each other or the remaining six bits.
            bufferFlashFile(1037) = bufferFlashFile(1037) Or &H80
        Else
            bufferFlashFile(1037) = bufferFlashFile(1037) And &H7F
        End If

        If cbUp485.Checked = True Then
            bufferFlashFile(1037) = bufferFlashFile(1037) Or &H8
        Else
            bufferFlashFile(1037) = bufferFlashFile(1037) And &HF7
        End If

        'верхний порог АЦП
        Try
            ' The text is read as a Single, scaled by ten and stored in a UInt16, which keeps one
            ' decimal place: "2.5" becomes 25. If Convert rejects the text, Val reads the leading
            ' number with a period as the decimal separator.
            x3 = Convert.ToSingle(cbPorogFiltr.Text) * 10
        Catch ex As Exception
            x3 = Val(cbPorogFiltr.Text) * 10
        End Try
        ' The UInt16 goes out in BitConverter byte order, low byte first on little-endian
        ' machines, into bytes 1120 and 1121.
        sTemp = BitConverter.GetBytes(x3)
        bufferFlashFile(1120) = sTemp(0)
        bufferFlashFile(1121) = sTemp(1)

        'выбор период датчика порогового фильтра
        Try
            x3 = Convert.ToSingle(cbDetector.Text) * 10
        Catch ex As Exception
            x3 = Val(cbDetector.Text) * 10
        End Try
        sTemp = BitConverter.GetBytes(x3)
        bufferFlashFile(1122) = sTemp(0)
        bufferFlashFile(1123) = sTemp(1)

        'верхний порог (пересчет)
        Try
            ' The thresholds are whole numbers with no scaling: "1500" is 0x05DC and is stored as
            ' DC then 05 at bytes 1124 and 1125.
            x3 = Convert.ToUInt16(cbUpPorog.Text)
        Catch ex As Exception
            x3 = Val(cbUpPorog.Text)
        End Try
        sTemp = BitConverter.GetBytes(x3)
        bufferFlashFile(1124) = sTemp(0)
        bufferFlashFile(1125) = sTemp(1)

        'нижний порог (пересчет)
        Try
            x3 = Convert.ToUInt16(cbLowPorog.Text)
        Catch ex As Exception
            x3 = Val(cbLowPorog.Text)
        End Try
        sTemp = BitConverter.GetBytes(x3)
        bufferFlashFile(1126) = sTemp(0)
        bufferFlashFile(1127) = sTemp(1)

        'кодируем расширенный адрес
        If chbExt.Checked = True Then
            ' ui collects one bit for each filled table-address box, at the position given by that
            ' box's TabIndex, so the mask depends on tab order. For example, if the boxes had
            ' TabIndex 0, 1 and 2 and only the first and third were filled, the mask would be 5.
            ui = 0
            ' A box holding "-" or nothing leaves its address byte as copied and its mask bit
            ' clear.
            If Not ((cbAdr11.Text = "-" Or cbAdr11.Text = "")) Then
                bufferFlashFile(1100) = Convert.ToUInt16(cbAdr11.Text)
                ui = ui Or (1 << cbAdr11.TabIndex)
            End If

            If Not ((cbAdr12.Text = "-" Or cbAdr12.Text = "")) Then
                bufferFlashFile(1101) = Convert.ToUInt16(cbAdr12.Text)
                ui = ui Or (1 << cbAdr12.TabIndex)
            End If

            If Not ((cbAdr13.Text = "-" Or cbAdr13.Text = "")) Then
                bufferFlashFile(1102) = Convert.ToUInt16(cbAdr13.Text)
                ui = ui Or (1 << cbAdr13.TabIndex)
            End If
            ' The 32-bit mask goes to bytes 1116–1119 in BitConverter byte order.
            sTemp = BitConverter.GetBytes(ui)
            bufferFlashFile(1116) = sTemp(0)
            bufferFlashFile(1117) = sTemp(1)
            bufferFlashFile(1118) = sTemp(2)
            bufferFlashFile(1119) = sTemp(3)
        Else
            ' With extended addressing off only the mask is zeroed. Bytes 1100–1102 keep whatever
            ' the copy brought.
            bufferFlashFile(1116) = 0
            bufferFlashFile(1117) = 0
            bufferFlashFile(1118) = 0
            bufferFlashFile(1119) = 0
        End If

        'адрес и битрейт DUT
        Try
            ' The DUT address passes through Decimal (or Val) and is narrowed into the single byte
            ' at 1046.
            bufferFlashFile(1046) = Convert.ToDecimal(cbAdrrDUT.Text)
        Catch ex As Exception
            bufferFlashFile(1046) = Val(cbAdrrDUT.Text)
        End Try
        ' Clears the two low bits of byte 1044 and keeps the other six. No control sets these two
        ' bits here.
        bufferFlashFile(1044) = bufferFlashFile(1044) And &HFC

        'скорость порта omni
        Try
            ' The port speed is stored as a 32-bit value at bytes 1048–1051. For example, 19200 is
            ' 0x4B00, so the bytes are 00, 4B, 00, 00.
            ui = Convert.ToDecimal(cbSpeedOmni.Text)
        Catch ex As Exception
            ui = Val(cbSpeedOmni.Text)
        End Try
        sTemp = BitConverter.GetBytes(ui)
        bufferFlashFile(1048) = sTemp(0)
        bufferFlashFile(1049) = sTemp(1)
        bufferFlashFile(1050) = sTemp(2)
        bufferFlashFile(1051) = sTemp(3)

        'сохраняем текущую дату
        With Date.Now
            ' Day and month take one byte each. The year is split low byte then high byte, so any
            ' four-digit year fits.
            bufferFlashFile(1076) = .Day
            bufferFlashFile(1077) = .Month
            bufferFlashFile(1078) = .Year Mod 256
            bufferFlashFile(1079) = (.Year >> 8) Mod 256
        End With

        ' Runs only after every configuration byte is in place. If the table step returns early,
        ' the patched bytes stay in bufferFlashFile but the phase change at the end of that method
        ' is skipped.
        sRaschetTablic()
    End Sub

    Private Sub btnKalibrTarir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnKalibrTarir.Click
        psKonfigKalibrTarir()
    End Sub

    ''' <summary>
    ''' Checks the three tables DTData(0..2), rewrites each one as slope nodes and packs it into
    ''' bufferFlashFile. Going by the arithmetic, column 1 of a row is the detector value and column
    ''' 2 is the load added since the previous row.
    ''' </summary>
    Public Sub sRaschetTablic()
        Dim i As Integer
        Dim ui As UInteger
        Dim f As Single
        Dim sTemp(3) As Byte
        'сохранения последней таблицы
        DataGridView1.EndEdit()

        For i = 0 To 2
            Try
                'проверка таблицы на недочеты
                If DTData(i).Rows.Count = 0 Then GoTo s1
                ' The rules are: the first row's load is 0, every later row's load is above 0, and
                ' detector values rise strictly. A broken rule shows the message in the checked
                ' language and leaves the method, so later tables are not packed and no phase is
                ' set.
                If DTData(i).Rows(0).Item(2) <> 0 Then
                    If (tsmRus.Checked) Then MessageBox.Show("Данные таблицы тарировки ошибочны! Нагрузка в первой строке должна быть равен 0", "Внимание!") : Exit Sub
                    If (tsmEng.Checked) Then MessageBox.Show("Erroneous Data Table Taring! Volume in the first row must be 0", "Attention!") : Exit Sub
                End If
                For j As Integer = 0 To DTData(i).Rows.Count - 2
                    If DTData(i).Rows(j + 1).Item(2) <= 0 Then
                        If (tsmRus.Checked) Then MessageBox.Show("Данные таблицы тарировки ошибочны! Объем во второй и далее строках не должен быть равен 0 или отрицательный.", "Внимание!") : Exit Sub
                        If (tsmEng.Checked) Then MessageBox.Show("Erroneous Data Table Taring! The volume in the second and further Lines must not be set to 0 or negative.", "Attention!!") : Exit Sub
                    End If
                    ' Requiring strictly rising detector values also keeps the divisor in the
                    ' slope calculation below above zero.
                    If (DTData(i).Rows(j).Item(1) >= DTData(i).Rows(j + 1).Item(1)) Then
                        If (tsmRus.Checked) Then MessageBox.Show("Данные таблицы тарировки ошибочны! Предыдущее значение детектора не может быть больше либо равно следующему.", "Внимание!") : Exit Sub
                        If (tsmEng.Checked) Then MessageBox.Show("Erroneous Data Table Taring! The previous Value of the Detector can not be greater than or equal to the following.", "Attention!") : Exit Sub
                    End If
                Next j
            Catch ex As Exception
                ' Cells that cannot be compared as numbers throw, and the exception lands here
                ' with the number-format message.
                If (tsmRus.Checked) Then MessageBox.Show("Данные таблицы тарировки ошибочны! Ошибка в формате чисел.", "Внимание!") : Exit Sub
                If (tsmEng.Checked) Then MessageBox.Show("Erroneous Data Table Taring! Error in Format Numbers.", "Attention!") : Exit Sub
            End Try

            ' DTKoefFile is cleared and refilled for each table, so after the loop it holds only
            ' the nodes of the last table packed.
            DTKoefFile.Clear()
            Try
                DTKoefFile.Rows.Add()
                ' The first node sits 1% below the first detector value with slope 0. A first
                ' value of 100 gives 99, rounded when stored as UInteger.
                ui = DTData(i).Rows(0).Item(1) * 0.99
                DTKoefFile.Rows(DTKoefFile.Rows.Count - 1).Item(0) = DTKoefFile.Rows.Count
                DTKoefFile.Rows(DTKoefFile.Rows.Count - 1).Item(1) = ui
                DTKoefFile.Rows(DTKoefFile.Rows.Count - 1).Item(2) = 0.0#
                'добавляем первый резервный узел степени для работы в начале таблицы, за пределами нижней грани, чтобы не искать край таблицы, а сразу отнял и - стоп
                DTKoefFile.Rows.Add()
                ui = DTData(i).Rows(0).Item(1)
                DTKoefFile.Rows(DTKoefFile.Rows.Count - 1).Item(0) = DTKoefFile.Rows.Count
                DTKoefFile.Rows(DTKoefFile.Rows.Count - 1).Item(1) = ui
                DTKoefFile.Rows(DTKoefFile.Rows.Count - 1).Item(2) = 0.0#
                'ищем все точки перегиба. первый и посл.элемент таблицы точки не составляют, т.к. у меня значения это не верхняя грань, а нижняя
                For j As Integer = 1 To DTData(i).Rows.Count - 1
                    ' Example: detectors 100, 200, 300 with loads 0, 50, 50 give a slope of 0.5
                    ' twice, which leaves a single node (300, 0.5) after the two leading
                    ' zero-slope nodes.
                    f = DTData(i).Rows(j).Item(2) / (DTData(i).Rows(j).Item(1) - DTData(i).Rows(j - 1).Item(1))
                    ' Compares against the slope of the newest node, so only a change from the
                    ' immediately preceding segment opens a row.
                    If f <> DTKoefFile.Rows(DTKoefFile.Rows.Count - 1).Item(2) Then
                        DTKoefFile.Rows.Add()
                        DTKoefFile.Rows(DTKoefFile.Rows.Count - 1).Item(0) = DTKoefFile.Rows.Count
                        DTKoefFile.Rows(DTKoefFile.Rows.Count - 1).Item(2) = f
                    End If
                    ui = DTData(i).Rows(j).Item(1)
                    DTKoefFile.Rows(DTKoefFile.Rows.Count - 1).Item(1) = ui
                Next j
                'добавляем резервный узел
                DTKoefFile.Rows.Add()
                ' The closing node sits 1% past the last detector value with slope 1000000. In the
                ' example above, 300 becomes 303.
                ui = DTData(i).Rows(DTData(i).Rows.Count - 1).Item(1) * 1.01
                DTKoefFile.Rows(DTKoefFile.Rows.Count - 1).Item(0) = DTKoefFile.Rows.Count
                DTKoefFile.Rows(DTKoefFile.Rows.Count - 1).Item(1) = ui
                DTKoefFile.Rows(DTKoefFile.Rows.Count - 1).Item(2) = 1000000.0#

                'запись в буфер прошивки во флеш, сразу же для записи
                For j1 As Integer = 0 To DTKoefFile.Rows.Count - 1
                    ui = DTKoefFile.Rows(j1).Item(1)
                    sTemp = BitConverter.GetBytes(ui)
                    bufferFlashFile(2048 + j1 * 8 + i * 336) = sTemp(0)
                    bufferFlashFile(2049 + j1 * 8 + i * 336) = sTemp(1)
                    bufferFlashFile(2050 + j1 * 8 + i * 336) = sTemp(2)
                    bufferFlashFile(2051 + j1 * 8 + i * 336) = sTemp(3)

                    f = DTKoefFile.Rows(j1).Item(2)
                    sTemp = BitConverter.GetBytes(f)
                    bufferFlashFile(2052 + j1 * 8 + i * 336) = sTemp(0)
                    bufferFlashFile(2053 + j1 * 8 + i * 336) = sTemp(1)
                    bufferFlashFile(2054 + j1 * 8 + i * 336) = sTemp(2)
                    bufferFlashFile(2055 + j1 * 8 + i * 336) = sTemp(3)
                Next j1
            Catch ex As Exception
                ' A failure while building or packing the nodes stops the method here too, and the
                ' earlier tables stay already written into bufferFlashFile.
                If (tsmRus.Checked) Then MessageBox.Show("Данные таблицы тарировки ошибочны! Ошибка в формате чисел.", "Внимание!") : Exit Sub
                If (tsmEng.Checked) Then MessageBox.Show("Erroneous data table taring! Error in format numbers.", "Attention!") : Exit Sub
            End Try
s1:
        Next i

        ' Reached only when no table was rejected. Resetting iKontrolAdresa and setting iPage and
        ' iFaza to 100 therefore happens only after the whole image is built.
        iKontrolAdresa = 0
        iPage = 100
        iFaza = 100
    End Sub
#End Region

#Region "*-   Процедуры работы с файлами   -*"
    Private Sub tsmiSaveKonfToFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiSaveKonfToFile.Click
        Dim bufFileName As String
        SaveFileDialog1.Filter = "sav files (*.sav)|*.sav"
        'начальное имя файла сохранения конфигурации
        SaveFileDialog1.FileName = iTipPribora & Format(u32SerNom, "000000") & "_" & Format(Date.Now.Year Mod 100, "00") & Format(Date.Now.Month, "00") & Format(Date.Now.Day, "00") & "_" & Format(Date.Now.Hour, "00") & Format(Date.Now.Minute, "00") & Format(Date.Now.Second, "00")
        bufFileName = SaveFileDialog1.FileName
        SaveFileDialog1.ShowDialog()
        ' Cancel leaves the proposed name in FileName, so comparing against it detects cancel.
        ' Keeping the proposed name unchanged also ends here without writing.
        If (SaveFileDialog1.FileName <> "" And SaveFileDialog1.FileName <> bufFileName) Then
            bufFileName = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If
        Try
            ' Writes bufferFlash, not bufferFlashFile, so bytes built into bufferFlashFile by the
            ' configuration buttons are not part of this file. False overwrites the file rather
            ' than appending.
            My.Computer.FileSystem.WriteAllBytes(bufFileName, bufferFlash, False)
            If (tsmRus.Checked) Then
                tsslbLoadInd.Text = "Данные сохранены"
            End If
            If (tsmEng.Checked) Then
                tsslbLoadInd.Text = " Data is saved"
            End If

        Catch ex As Exception
            If (tsmRus.Checked) Then
                tsslbLoadInd.Text = "Ошибка! Данные не сохранены!"
            End If
            If (tsmEng.Checked) Then
                tsslbLoadInd.Text = "Error! Data is not saved!"
            End If
        End Try
    End Sub

    Private Sub tsmiLoadKonfFromFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiLoadKonfFromFile.Click
        Dim bufFileName As String
        OpenFileDialog1.Filter = "sav files (*.sav)|*.sav"
        ' Clearing FileName first means a cancelled dialog leaves an empty name, which the next
        ' test catches.
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        If (OpenFileDialog1.FileName > "") Then
            bufFileName = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If
        Try
            ' The loaded array replaces bufferFlashFile only once sRazborFlash has taken it apart. A
            ' failure while reading or parsing shows the not-loaded status and keeps bufferFlashFile.
            Dim bufFile() As Byte = My.Computer.FileSystem.ReadAllBytes(bufFileName)
            sRazborFlash(bufFile)
            bufferFlashFile = bufFile
            If (tsmRus.Checked) Then
                tsslbLoadInd.Text = "Данные загружены"
            End If
            If (tsmEng.Checked) Then
                tsslbLoadInd.Text = "Data is loaded"
            End If
        Catch ex As Exception
            If (tsmRus.Checked) Then
                tsslbLoadInd.Text = "Ошибка! Данные не загружены!"
            End If
            If (tsmEng.Checked) Then
                tsslbLoadInd.Text = "Error! Data is not loaded!"
            End If
        End Try
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpdate.Click
        OpenFileDialog1.Filter = "cod files (*.cod)|*.cod"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        If (OpenFileDialog1.FileName > "") Then
            Try
                ' A read failure shows the not-loaded status and leaves before any counters or
                ' buttons change.
                buffFileCOD = My.Computer.FileSystem.ReadAllBytes(OpenFileDialog1.FileName)
            Catch ex As Exception
                If (tsmRus.Checked) Then
                    tsslbLoadInd.Text = "Ошибка! Данные не загружены!"
                End If
                If (tsmEng.Checked) Then
                    tsslbLoadInd.Text = "Error! Data is not loaded!"
                End If
                Exit Sub
            End Try
        Else
            Exit Sub
        End If
        'проверяем на правильность занутых данных
        If (buffFileCOD.Length < 4) Then Exit Sub

        'удаляем все записи
        rtbTemp.Text = ""
        ' The button stays disabled from here on within this file. The log box, progress bar,
        ' receive indexes and error count are reset before iFaza becomes 200.
        btnUpdate.Enabled = False

        ProgressBar1.Value = 0
        iIndexTRXOld = 0
        iIndexTRX = 0
        iKolBaitRX = 0
        iError = 0
        iFaza = 200
    End Sub

    Private Sub btnReload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReload.Click
        ' These are the same three values the language click handlers set: iFaza 10, iPage 100000,
        ' iKontrolAdresa 0.
        iFaza = 10
        iPage = 100000
        iKontrolAdresa = 0
        tbInfo.Text = ""
    End Sub


    Private Sub btnClearLine_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClearLine.Click
    End Sub

    Private Sub btnExcelLog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExcelLog.Click

    End Sub

    ''' <summary>
    ''' Not bound by a Handles clause. uiExchange records which source the grid shows: 0 means
    ''' DTData, and the next click switches to DTKoefFile.
    ''' </summary>
    Private Sub btnExchange_Click(ByVal sender As Object, ByVal e As EventArgs)
        If uiExchange = 0 Then
            'таблицы Тарировки
            DataGridView1.DataSource = DTKoefFile
            uiExchange = 1
        Else
            'таблицы Калибровки
            DataGridView1.DataSource = DTData
            uiExchange = 0
        End If
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs)
        tbInfo.Text = ""
    End Sub

    Private Sub btnCompare_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Passes the pending image bufferFlashFile to sRazborFlash, the same routine the load
        ' handler runs on a file's bytes.
        sRazborFlash(bufferFlashFile)
    End Sub

    Private Sub btnPause_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Toggles only Timer1 and leaves Timer2 as it is.
        If Timer1.Enabled = True Then
            Timer1.Enabled = False
        Else
            Timer1.Enabled = True
        End If
    End Sub


    Private Sub btnKonfig_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnKonfig.Click
        psKonfigKalibrTarir()
    End Sub


    Private Sub btnProdactionKonfig_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnProdactionKonfig.Click
        ' The confirmation is asked in whichever language is checked. Answering No leaves;
        ' otherwise iFaza is set to 300.
        If tsmRus.Checked = True Then
            If (MessageBox.Show("Установить заводские настройки датчика? (Внимание! Пароль будет сброшен!)", "Установка заводских настроек", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No) Then
                Exit Sub
            End If
        End If

        If tsmEng.Checked = True Then
            If (MessageBox.Show("Set the default settings of the sensor? (Warning! The password will be reset!)", "Restore the factory setting", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No) Then
                Exit Sub
            End If
        End If

        iFaza = 300
    End Sub

    ''' <summary>
    ''' Fires on every change of Checked, including the changes the click handlers make from code.
    ''' </summary>
    Private Sub tsmRus_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tsmRus.CheckedChanged
        psRus()
    End Sub

    Private Sub tsmEng_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tsmEng.CheckedChanged
        psEng()
    End Sub

    ''' <summary>
    ''' The language is saved to settings first so it persists. Unchecking tsmEng fires psEng
    ''' through its CheckedChanged handler and checking tsmRus fires psRus, so the explicit psRus
    ''' call makes the Russian texts the last ones applied.
    ''' </summary>
    Private Sub tsmRus_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmRus.Click
        My.Settings.Language = "Rus"
        My.Settings.Save()
        tsmEng.Checked = False

        tsmRus.Checked = True
        psRus()
        iFaza = 10
        ' The timers restart only when uiCOMPortOn is 1. Otherwise only the phase, page and
        ' address counter are reset.
        If (uiCOMPortOn = 1) Then
            Timer1.Enabled = True
            Timer2.Enabled = True
        End If
        iPage = 100000
        iKontrolAdresa = 0
    End Sub

    ''' <summary>
    ''' Here tsmEng is checked first and tsmRus is unchecked afterwards, which runs psRus through
    ''' tsmRus_CheckedChanged. The explicit psEng call is what leaves the English texts in place.
    ''' </summary>
    Private Sub tsmEng_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmEng.Click
        My.Settings.Language = "Eng"
        My.Settings.Save()
        tsmEng.Checked = True
        tsmRus.Checked = False
        psEng()
        iFaza = 10
        If (uiCOMPortOn = 1) Then
            Timer1.Enabled = True
            Timer2.Enabled = True
        End If
        iPage = 100000
        iKontrolAdresa = 0
    End Sub
#End Region

    ''' <summary>
    ''' Sets the Russian caption of every listed control. psEng covers the same controls, so a
    ''' control added to one of them needs the same line in the other.
    ''' </summary>
    Private Sub psRus()
        ФайлToolStripMenuItem.Text = "Файл"
        tsmiSaveKonfToFile.Text = "Сохранить конфигурацию в файл"
        tsmiLoadKonfFromFile.Text = "Прочитать конфигурацию из файла"
        tsmiSaveTarrToFile.Text = "Сохранить калибровку/тарировку в файл"
        tsmiLoadTarrFromFile.Text = "Прочитать калибровку/тарировку из файла"

        НастройкиToolStripMenuItem.Text = "Настройки"
        tsmComPort.Text = "Настройка порта"
        tsmKalibrovka.Text = "Режим калибровки"
        tsmEng.Text = "English"
        tsmRus.Text = "Русский"

        СправкаToolStripMenuItem.Text = "Справка"
        ПросмотрСправкиToolStripMenuItem.Text = "Просмотр справки"
        ОПрограммеToolStripMenuItem.Text = "О программе"

        '1 вкладка
        lbTipPrib.Text = "Тип прибора: "
        lbSerNomer.Text = "Серийный номер: "
        lbVer1.Text = "Версия конфигурации: "
        lbVer2.Text = "Версия прошивки: "
        lbVer3.Text = "Версия протокола: "
        lbVer4.Text = "Версия аппаратной части: "
        lbDateKalibr.Text = "Дата калибровки: "
        GroupBox4.Text = "Усреднение"
        Label5.Text = "Усреднять показания за"
        Label12.Text = "Работа детектора"
        btnKonfig.Text = "Сохранить данные конфигурации"

        GroupBox9.Text = "Цифровой выход"
        Label19.Text = "Адрес блока"
        Label20.Text = "бод"
        Label21.Text = "Скорость передачи данных: "
        Label10.Text = "Серийный номер (6 последних цифр)"
        btnAddZapis.Text = "Добавить запись"
        btnDeleteZap.Text = "Удалить текущую запись"
        btnDeleteAllZap.Text = "Удалить все записи"
        btnAppZapis.Text = "Текущую запись на позицию вверх"
        btnDownZapis.Text = "Текущую запись на позицию вниз"
        btnKalibrTarir.Text = "Сохранить данные тарировки"
        btnUpdate.Text = "Обновление встроенного ПО"
        btnProdactionKonfig.Text = "Установить заводские настройки"
        lbUPit.Text = "Напряжение питания МК: "
        btnClearLine.Text = "Очистить график"
        btnReload.Text = "Перечитать блок"

        TabPage1.Text = "Конфигурация"
        TabPage2.Text = "Информация"
        TabPage3.Text = "Тарировка"
        TabPage4.Text = "Обновление ПО"
        TabPage5.Text = "Текущее состояние"

        Label6.Text = "сек."
        Label13.Text = "сек."
        Label14.Text = "Верхний порог детектора"
        Label17.Text = "Нижний порог детектора"
        Label15.Text = "мВ"
        Label16.Text = "мВ"
        ' Also replaces the status-strip text, overwriting any loaded or saved message shown
        ' before the switch.
        tsslbLoadInd.Text = "Поиск устройства"
        cbResetKonfig.Text = "Сбросить настройки при обновлении"
        cbIgnorDUT.Text = "Игнорировать"
        cbUp485.Text = "Подтяжка RS485"
        cbTerm485.Text = "Терминатор RS485"
        btnReloadDat.Text = "Перечитать блок"
        chbExt.Text = "Расширенный"
        gbExt.Text = "Адресация калибровочных таблиц"
        Label18.Text = "Адр табл1"
        Label22.Text = "Адр табл2"
        Label23.Text = "Адр табл3"
        gbReplTable.Text = "Выбор таблицы"
        Label11.Text = "Догрузка, кг:"
        RadioButton1.Text = "Таблица 1"
        RadioButton2.Text = "Таблица 2"
        RadioButton3.Text = "Таблица 3"
    End Sub
    ''' <summary>
    ''' English counterpart of psRus over the same set of controls, and it also resets the
    ''' status-strip text.
    ''' </summary>
    Private Sub psEng()
        ФайлToolStripMenuItem.Text = "File"
        tsmiSaveKonfToFile.Text = "Save Configuration to File"
        tsmiLoadKonfFromFile.Text = "Load Configuration from File"
        tsmiSaveTarrToFile.Text = "Save сalibration/taring to File"
        tsmiLoadTarrFromFile.Text = "Load сalibration/taring from File"

        НастройкиToolStripMenuItem.Text = "Settings"
        tsmComPort.Text = "Port Settings"
        tsmKalibrovka.Text = "Calibration Mode"
        tsmEng.Text = "English"
        tsmRus.Text = "Русский"

        СправкаToolStripMenuItem.Text = "Help"
        ПросмотрСправкиToolStripMenuItem.Text = "View Help"
        ОПрограммеToolStripMenuItem.Text = "About"

        '1 вкладка
        lbTipPrib.Text = "Device Type: "
        lbSerNomer.Text = "Serial Number: "
        lbVer1.Text = "Configuration version: "
        lbVer2.Text = "Firmware version: "
        lbVer3.Text = "Protocol version: "
        lbVer4.Text = "Hardware version: "
        lbDateKalibr.Text = "Calibration Date: "
        GroupBox4.Text = "Averaging"
        Label5.Text = "Average Readings per"
        Label12.Text = "Detector operation"
        btnKonfig.Text = "Save Configuration Data"

        GroupBox9.Text = "Digital Output"
        Label19.Text = "Sensor Address"
        Label20.Text = "baud"
        Label21.Text = "Data Transmission Speed: "
        Label10.Text = "Serial Number (last 6 Digits)"
        btnAddZapis.Text = "Add Record"
        btnDeleteZap.Text = "Delete current Record"
        btnDeleteAllZap.Text = "Delete all Records"
        btnAppZapis.Text = "Current Record Up"
        btnDownZapis.Text = "Current Record Down"
        btnKalibrTarir.Text = "Save Taring Data"
        btnUpdate.Text = "Firmware update"
        btnProdactionKonfig.Text = "Default Settings"
        lbUPit.Text = "Power Voltage MC: "
        btnClearLine.Text = "Clear Data"
        btnReload.Text = "Reread DiffT"

        TabPage1.Text = "Configuration"
        TabPage2.Text = "Information"
        TabPage3.Text = "Taring"
        TabPage4.Text = "Software Update"
        TabPage5.Text = "Current State"

        Label6.Text = "sec."
        Label13.Text = "sec."
        Label14.Text = "Upper threshold"
        Label17.Text = "lower threshold"
        Label15.Text = "mV"
        Label16.Text = "mV"
        tsslbLoadInd.Text = "Device Search"
        cbResetKonfig.Text = "Erase configuration"
        cbIgnorDUT.Text = "Ignore"
        cbUp485.Text = "Up RS485"
        cbTerm485.Text = "Terminator RS485"
        btnReloadDat.Text = "Reread block"
        chbExt.Text = "Extended"
        gbExt.Text = "Addressing Calibration Tables"
        Label18.Text = "Adr tabl 1"
        Label22.Text = "Adr tabl 2"
        Label23.Text = "Adr tabl 3"
        gbReplTable.Text = "Table selection"
        Label11.Text = "Add load, kg:"
        RadioButton1.Text = "Table 1"
        RadioButton2.Text = "Table 2"
        RadioButton3.Text = "Table 3"
    End Sub



    ''' <summary>
    ''' A further entry point to psKonfigKalibrTarir, not bound by a Handles clause here.
    ''' </summary>
    Private Sub btnKonfig1_Click(ByVal sender As Object, ByVal e As EventArgs)
        psKonfigKalibrTarir()
    End Sub

End Class
