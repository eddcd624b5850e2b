' Talks to a DPS device over a serial port and mirrors its flash configuration in the form.
' Outgoing commands are built in bufferTX as header &H44, a length byte, the command with its
' arguments and a CRC from sCRCTX, then written as length+3 bytes. Incoming bytes collect in
' bufferRX, whose element 0 is the byte count; sFormBufRX frames and CRC-checks them into
' bufferRXWork, and Timer2_Tick passes each 0x45 frame to sPriemSoobsheniy. sRazborFlash decodes a
' flash image into controls and into the DataTables that Load creates, and the record buttons edit
' the DTData table chosen by uiSelTable.
Imports System.IO.Ports

Partial Public Class BriraVel
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Decodes a flash image into the form: first the flags and values in the block from offset
    ''' 1037 to 1127, then the three tables at &amp;H800. Multi-byte fields are copied into Buff low
    ''' byte first and read with BitConverter, which gives little-endian fields on a little-endian
    ''' host. The buffer must reach at least offset &amp;HBEF, the last byte of the third table.
    ''' </summary>
    Public Sub sRazborFlash(ByRef bufferFlash() As Byte)
        Dim Buff(3) As Byte
        Dim iAdr As Integer
        Dim sha As Single

        ' Bit 2 of byte 1038 and bits 7 and 3 of byte 1037 each drive one checkbox; other bits are
        ' ignored.
        If (bufferFlash(1038) And &H4) Then
            cbIgnorDUT.Checked = True
        Else
            cbIgnorDUT.Checked = False
        End If

        If (bufferFlash(1037) And &H80) Then
            cbTerm485.Checked = True
        Else
            cbTerm485.Checked = False
        End If

        If (bufferFlash(1037) And &H8) Then
            cbUp485.Checked = True
        Else
            cbUp485.Checked = False
        End If

        Buff(0) = bufferFlash(1068)
        Buff(1) = bufferFlash(1069)
        Buff(2) = bufferFlash(1070)
        Buff(3) = bufferFlash(1071)

        sha = BitConverter.ToSingle(Buff, 0)

        Buff(0) = bufferFlash(1120)
        Buff(1) = bufferFlash(1121)

        ' Stored in tenths: raw 16 (bytes &H10, &H00) shows as 1.6, written with the current
        ' culture's decimal separator.
        cbPorogFiltr.Text = Format(BitConverter.ToInt16(Buff, 0) / 10, "###0.0")

        Buff(0) = bufferFlash(1122)
        Buff(1) = bufferFlash(1123)

        cbDetector.Text = Format(BitConverter.ToInt16(Buff, 0) / 10, "###0.0")

        Buff(0) = bufferFlash(1124)
        Buff(1) = bufferFlash(1125)

        ' Thresholds are unsigned 16-bit values shown as whole numbers.
        cbUpPorog.Text = Format(BitConverter.ToUInt16(Buff, 0), "0")

        Buff(0) = bufferFlash(1126)
        Buff(1) = bufferFlash(1127)

        cbLowPorog.Text = Format(BitConverter.ToUInt16(Buff, 0), "0")


        Buff(0) = bufferFlash(1116)
        Buff(1) = bufferFlash(1117)
        Buff(2) = bufferFlash(1118)
        Buff(3) = bufferFlash(1119)


        ' A nonzero 32-bit mask at 1116 turns on external mode, which disables the single-address
        ' controls and enables gbExt. Bits 0, 1 and 2 each enable one of the addresses stored at
        ' 1100, 1101 and 1102, and a clear bit shows a dash. Example: mask 5 shows the first and
        ' third addresses and a dash for the second.
        If BitConverter.ToInt32(Buff, 0) Then
            chbExt.Checked = True

            Label19.Enabled = False
            cbAdrrDUT.Enabled = False
            cbIgnorDUT.Enabled = False
            gbExt.Enabled = True

            If (BitConverter.ToInt32(Buff, 0) And 1) Then
                cbAdr11.Text = Format(bufferFlash(1100), "")
            Else
                cbAdr11.Text = "-"
            End If
            If (BitConverter.ToInt32(Buff, 0) And 2) Then
                cbAdr12.Text = Format(bufferFlash(1101), "")
            Else
                cbAdr12.Text = "-"
            End If
            If (BitConverter.ToInt32(Buff, 0) And 4) Then
                cbAdr13.Text = Format(bufferFlash(1102), "")
            Else
                cbAdr13.Text = "-"
            End If
        Else
            chbExt.Checked = False
            Label19.Enabled = True
            cbAdrrDUT.Enabled = True
            cbIgnorDUT.Enabled = True
            gbExt.Enabled = False
            cbAdr11.Text = "-"
            cbAdr12.Text = "-"
            cbAdr13.Text = "-"
        End If


        ' The year is a 16-bit value with its low byte at 1078; + binds tighter than &, so it is
        ' summed before being joined to the text. With neither language checked the label keeps
        ' its old text.
        If tsmRus.Checked = True Then
            lbDateKalibr.Text = "Дата калибровки: " & bufferFlash(1076) & "." & bufferFlash(1077) & "." & bufferFlash(1078) + bufferFlash(1079) * 256
        End If
        If tsmEng.Checked = True Then
            lbDateKalibr.Text = "Calibration Date: " & bufferFlash(1076) & "." & bufferFlash(1077) & "." & bufferFlash(1078) + bufferFlash(1079) * 256
        End If


        ' The byte is converted implicitly to its decimal text.
        cbAdrrDUT.Text = bufferFlash(1046)

        Buff(0) = bufferFlash(1048)
        Buff(1) = bufferFlash(1049)
        Buff(2) = bufferFlash(1050)
        Buff(3) = bufferFlash(1051)

        ' Baud rate is stored as a 32-bit unsigned value and shown without separators, e.g. 9600.
        cbSpeedOmni.Text = Format(BitConverter.ToUInt32(Buff, 0), "00")


        ' Three tables of &H150 bytes each, starting at &H800, hold up to 42 eight-byte records: a
        ' 32-bit reading followed by a 32-bit float coefficient. Table 1 spans &H950 to &HA9F.
        ' DTKoef is cleared for each table, so after the loop it holds only the third table's
        ' records, while each DTData(x) keeps its own.
        For x As Integer = 0 To 2
            DTKoef.Clear()
            DTData(x).Clear()
            ' The last record starts 8 bytes before the table end, so the step never reads past
            ' the table.
            For iAdr = &H800 + &H150 * x To &H800 + &H150 * (x + 1) - 8 Step 8
                Buff(3) = bufferFlash(iAdr + 7)
                Buff(2) = bufferFlash(iAdr + 6)
                Buff(1) = bufferFlash(iAdr + 5)
                Buff(0) = bufferFlash(iAdr + 4)

                sha = BitConverter.ToSingle(Buff, 0)

                Buff(3) = bufferFlash(iAdr + 3)
                Buff(2) = bufferFlash(iAdr + 2)
                Buff(1) = bufferFlash(iAdr + 1)
                Buff(0) = bufferFlash(iAdr)

                ' A top reading byte of 255 ends the table, which matches the &HFF fill that Load
                ' writes into an empty buffer.
                If Buff(3) = 255 Then
                    Exit For
                Else
                    DTKoef.Rows.Add()
                    DTKoef.Rows(DTKoef.Rows.Count - 1).Item(0) = DTKoef.Rows.Count.ToString
                    DTKoef.Rows(DTKoef.Rows.Count - 1).Item(1) = BitConverter.ToUInt32(Buff, 0)
                    DTKoef.Rows(DTKoef.Rows.Count - 1).Item(2) = sha
                    ' A coefficient of exactly 1000000 also ends the table; that record stays in
                    ' DTKoef but gets no DTData row, because the exit comes first.
                    If sha = 1000000 Then Exit For
                    ' The first record gets no DTData row. Each later row gets load = (reading -
                    ' previous reading) * its own coefficient. Example: readings 1000 then 1500
                    ' with coefficient 2.0 give a load of 1000.
                    If iAdr > &H800 + &H150 * x Then
                        DTData(x).Rows.Add()
                        DTData(x).Rows(DTData(x).Rows.Count - 1).Item(0) = DTData(x).Rows.Count.ToString
                        DTData(x).Rows(DTData(x).Rows.Count - 1).Item(1) = BitConverter.ToUInt32(Buff, 0)
                        DTData(x).Rows(DTData(x).Rows.Count - 1).Item(2) = (DTKoef.Rows(DTKoef.Rows.Count - 1).Item(1) - DTKoef.Rows(DTKoef.Rows.Count - 2).Item(1)) * sha
                    End If
                End If
            Next

        Next
    End Sub

    ''' <summary>
    ''' Both timers stop before the port closes, so the polling and receive ticks no longer fire
    ''' once the port they use is closed.
    ''' </summary>
    Private Sub fCYTATECConfigurator_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Timer1.Enabled = False 'Сброс таймера опроса
        Timer2.Enabled = False 'Таймер приема пакетов
        SerialPort1.Close() 'Закрываем порт
    End Sub


    ''' <summary>
    ''' Opens the port saved in settings once the form is visible and starts both timers;
    ''' tsmComPort_Click sets the same state values after a port change. If Open throws, the timers
    ''' stay off, uiCOMPortOn keeps its value and a message in the active language names the port.
    ''' </summary>
    Private Sub BriraVel_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Try
            SerialPort1.PortName = My.Settings.ComPort 'Задаем номер порта из сохраненных настроек
            SerialPort1.Open() 'Открываем порт
            iFaza = 10 'Пуск опроса таймером
            Timer1.Enabled = True 'Включаем опрос
            Timer2.Enabled = True 'Включаем опрос пакетов приема
            iPage = 100000
            iKontrolAdresa = 0
            uiCOMPortOn = 1
        Catch ex As Exception
            If tsmRus.Checked = True Then
                MessageBox.Show("Ошибка открытия порта: " & SerialPort1.PortName & "! Выберите в настройках действующий COM порт!", "Ошибка!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            If tsmEng.Checked = True Then
                MessageBox.Show("Port open Error: " & SerialPort1.PortName & "! Select from Settings operating COM Port!", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Order matters: the language is read first because the DTData captions and the psKalibrovka
    ''' labels depend on it, and DTData must exist before DataGridView1 is bound to DTData(0).
    ''' </summary>
    Private Sub fCYTATECConfigurator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Q As Point
        If My.Settings.Language = "Eng" Then tsmEng.Checked = True
        If My.Settings.Language = "Rus" Then tsmRus.Checked = True

        ' Indexes 0 to &HC00 are filled with &HFF, the look of erased flash, so both buffers need
        ' at least &HC01 elements; sRazborFlash then finds every table empty until real data
        ' arrives.
        For x As Integer = 0 To &HC00
            bufferFlash(x) = &HFF
            bufferFlashFile(x) = &HFF
        Next

        ' DTKoefFile and DTKoef share the layout number, reading, coefficient; the Decimal column
        ' receives the Single coefficients that sRazborFlash stores.
        DTKoefFile = New DataTable("MyDataTable2")
        DTKoefFile.Columns.Add("№", Type.GetType("System.Int32"))
        DTKoefFile.Columns.Add("Otshet", Type.GetType("System.Int32"))
        DTKoefFile.Columns.Add("Koeff", Type.GetType("System.Decimal"))

        DTKoef = New DataTable("MyDataTable1")
        DTKoef.Columns.Add("№", Type.GetType("System.Int32"))
        DTKoef.Columns.Add("Otshet", Type.GetType("System.Int32"))
        DTKoef.Columns.Add("Koeff", Type.GetType("System.Decimal"))

        ' Each of the three DTData tables holds number, reading and load, with captions in the
        ' chosen language.
        For x As Integer = 0 To 2
            DTData(x) = New DataTable("MyDataTable")
            DTData(x).Columns.Add("№", Type.GetType("System.Int32"))
            If tsmRus.Checked = True Then
                DTData(x).Columns.Add("Значение, мВ", Type.GetType("System.Int32"))
                DTData(x).Columns.Add("Нагрузка, кг", Type.GetType("System.Decimal"))
            End If
            If tsmEng.Checked = True Then
                DTData(x).Columns.Add("Value, mV", Type.GetType("System.Int32"))
                DTData(x).Columns.Add("Load, kg", Type.GetType("System.Decimal"))
            End If
        Next

        DataGridView1.DataSource = DTData(0)
        ' Sorting is off so that grid row indexes match DTData row indexes, which
        ' btnDeleteZap_Click uses to pick the row to delete.
        DataGridView1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable

        cbTipPriboraDUT.Items.Add("221")

        cbPorogFiltr.Items.Add("0,8")
        cbPorogFiltr.Items.Add("1,6")
        cbPorogFiltr.Items.Add("3,2")
        cbPorogFiltr.Items.Add("6,4")
        cbPorogFiltr.Items.Add("9,6")
        cbPorogFiltr.Items.Add("12,8")
        cbPorogFiltr.Items.Add("19,2")
        cbPorogFiltr.Items.Add("25,6")
        cbPorogFiltr.Items.Add("51,2")

        cbDetector.Items.Add("0,8")
        cbDetector.Items.Add("1,2")
        cbDetector.Items.Add("1,6")
        cbDetector.Items.Add("2,4")
        cbDetector.Items.Add("3,2")
        cbDetector.Items.Add("4,8")
        cbDetector.Items.Add("6,4")

        cbUpPorog.Items.Add(50)
        cbUpPorog.Items.Add(100)
        cbUpPorog.Items.Add(150)
        cbUpPorog.Items.Add(200)
        cbUpPorog.Items.Add(250)
        cbUpPorog.Items.Add(300)
        cbUpPorog.Items.Add(350)
        cbUpPorog.Items.Add(400)

        cbLowPorog.Items.Add(50)
        cbLowPorog.Items.Add(100)
        cbLowPorog.Items.Add(150)
        cbLowPorog.Items.Add(200)
        cbLowPorog.Items.Add(250)
        cbLowPorog.Items.Add(300)
        cbLowPorog.Items.Add(350)
        cbLowPorog.Items.Add(400)

        cbSpeedOmni.Items.Add("1200")
        cbSpeedOmni.Items.Add("2400")
        cbSpeedOmni.Items.Add("4800")
        cbSpeedOmni.Items.Add("9600")
        cbSpeedOmni.Items.Add("19200")
        cbSpeedOmni.Items.Add("38400")
        cbSpeedOmni.Items.Add("57600")
        cbSpeedOmni.Items.Add("115200")

        cbAdrrDUT.Items.Add("1")
        cbAdrrDUT.Items.Add("2")
        cbAdrrDUT.Items.Add("3")
        cbAdrrDUT.Items.Add("4")
        cbAdrrDUT.Items.Add("5")
        cbAdrrDUT.Items.Add("6")
        cbAdrrDUT.Items.Add("7")
        cbAdrrDUT.Items.Add("8")
        cbAdrrDUT.Items.Add("9")
        cbAdrrDUT.Items.Add("10")

        ComboBox1.Items.Add("1000")
        ComboBox1.Items.Add("2000")
        ComboBox1.Items.Add("5000")

        tsmKalibrovka.Checked = My.Settings.Kalibrovka
        psKalibrovka()

        cbTipPriboraDUT.Visible = False
        tbSerNom.Visible = False
        Label10.Visible = False
        Label13.Visible = False
        TabControl1.TabPages.Remove(TabPage5)
        tbInfo.Visible = False
        TChart1.Visible = False
        btnClearLine.Visible = False
        btnReload.Visible = False

        ' The window size comes from the bottom-right corner of btnReloadDat. Example: a button at
        ' (400, 300) sized (100, 30) gives (500, 330), so the form becomes 532 by 452 and the tab
        ' control 516 by 362.
        Q = btnReloadDat.Location + btnReloadDat.Size
        Q.X = Q.X + 32
        Q.Y = Q.Y + 122


        Me.Text = "TELVETIA DPS 485 User Configurator v1.2"
        ' Setting MaximumSize and then Size to it caps the window at that size and opens it at the
        ' cap.
        Me.MaximumSize = Q
        Size = Me.MaximumSize

        Q.X = Q.X - 16
        Q.Y = Q.Y - 90

        TabControl1.MaximumSize = Q
        TabControl1.Size = TabControl1.MaximumSize

        Me.lbUPit.Visible = False

    End Sub

    ''' <summary>
    ''' Removes the first iKolDelByte bytes of received data. bufferRX(0) holds the count and the
    ''' data sits at 1 to count, so the remainder slides down to start at 1. Example: count 10,
    ''' delete 3 moves bytes 4 to 10 into 1 to 7 and leaves count 7. Callers in this file never
    ''' delete more bytes than are buffered.
    ''' </summary>
    Public Sub sDelBuffRXByte(ByVal iKolDelByte As Integer)
        Dim x, iKolNaprav As Integer
        iKolNaprav = bufferRX(0)
        For x = iKolDelByte + 1 To iKolNaprav
            bufferRX(x - iKolDelByte) = bufferRX(x)
        Next
        bufferRX(0) = bufferRX(0) - iKolDelByte
    End Sub

    ''' <summary>
    ''' Appends any waiting serial bytes to bufferRX, then scans for one frame: header &amp;H44 or
    ''' &amp;H45, a length byte below 60, that many payload bytes and a CRC byte. A bad header,
    ''' length or CRC drops a single byte and rescans, so parsing resynchronises on the next
    ''' candidate header. A good frame is copied to bufferRXWork and removed from bufferRX.
    ''' </summary>
    Public Function sFormBufRX() As Integer
        '0 - Не готово ни одного пакета
        '1 - Готов пакет Рассширенных результатов измерения
        Dim iPointRX As Integer
        Try
            If SerialPort1.BytesToRead > 0 Then
                ' Read may return fewer than 64 bytes; new bytes land after those already held. A
                ' read error is swallowed and parsing goes on with what is buffered.
                iPointRX = SerialPort1.Read(bufferRX, bufferRX(0) + 1, 64)  'Флаг перемещения приема
                bufferRX(0) += iPointRX     'Количество байт в буфере приема
            End If
        Catch ex As Exception
        End Try
        Do

            ' With fewer than four buffered bytes nothing is parsed on this call.
            If bufferRX(0) < 4 Then
                sFormBufRX = 0      'Не пришел пакет
                Exit Do
            End If

            If bufferRX(1) <> &H45 And bufferRX(1) <> &H44 Then     '44 - Ответ на запрос результатов и настроек прибора
                '45 - В шлейфе AGAP Отправляется результат измерения
                sDelBuffRXByte(1)
                Continue Do
            End If
            If bufferRX(2) >= 60 Then    'Контролируем длинну пакета
                sDelBuffRXByte(1)
                Continue Do
            End If
            ' A frame takes length+3 bytes: header, length, payload, CRC. Example: length 2 needs
            ' 5 bytes, and its CRC sits at bufferRX(5).
            If bufferRX(0) < bufferRX(2) + 3 Then
                sFormBufRX = 0
                Exit Do
            End If
            If bufferRX(bufferRX(2) + 3) <> sCRCRX(bufferRX) Then   'Проверка контрольной суммы
                sDelBuffRXByte(1)
                Continue Do
            End If
            ' Copies header through CRC shifted down by one, so bufferRXWork(0) is the header and
            ' bufferRXWork(1) the length.
            For m As Integer = 0 To bufferRX(2) + 2
                bufferRXWork(m) = bufferRX(m + 1)
            Next
            sDelBuffRXByte(bufferRX(2) + 3) ' Удаляем пакет из буфера приема
            ' A 0x44 frame stays in bufferRXWork but returns 0, so Timer2_Tick stops draining
            ' there; frames still buffered wait for the next call.
            If bufferRXWork(0) = &H44 Then
                sFormBufRX = 0
                Exit Do
            End If
            If bufferRXWork(0) = &H45 Then
                sFormBufRX = 1    'Готов пакет Рассширенных результатов измерения
                Exit Do
            End If
            Array.Clear(bufferRXWork, 0, bufferRXWork.GetUpperBound(0))
        Loop
    End Function

    ''' <summary>
    ''' Computes the CRC over the header, length and payload of a received frame; indexing starts at
    ''' 1 because bufferRX(0) is the count. Bits are fed least significant first. When a data bit
    ''' differs from the CRC's low bit, XOR with &amp;H18, shift right and set bit 7, which equals
    ''' shifting right then XOR with &amp;H8C, the reflected Dallas/Maxim CRC-8. Otherwise it only
    ''' shifts. Adding 128 can't overflow because the shift has cleared bit 7.
    ''' </summary>
    Public Function sCRCRX(ByVal Paket() As Byte) As Byte
        'Подсчет контрольной суммы в пакете Приема
        Dim i, j As Integer
        Dim bCRC As Byte = 0
        Dim bB As Byte = 0
        Dim bC As Byte = 1
        Dim bPoly As Byte = &H18 'полином
        For j = 1 To Paket(2) + 2
            bB = Paket(j)
            For i = 0 To 7
                If (bB And bC) Xor (bCRC And bC) Then
                    bCRC = bCRC Xor bPoly
                    bCRC >>= 1
                    bCRC += 128
                Else
                    bCRC >>= 1
                End If
                bB >>= 1
            Next
        Next
        sCRCRX = bCRC
    End Function

    ''' <summary>
    ''' Same CRC as sCRCRX, but for bufferTX, where the header is at 0 and the length at 1; bytes 0
    ''' to length+1 are covered, and callers store the result at index length+2.
    ''' </summary>
    Public Function sCRCTX(ByVal Paket() As Byte) As Byte
        'Подсчет контрольной суммы в пакете передачи
        Dim i, j As Integer
        Dim bCRC As Byte = 0
        Dim bB As Byte = 0
        Dim bC As Byte = 1
        Dim bPoly As Byte = &H18 'полином
        For j = 0 To Paket(1) + 1
            bB = Paket(j)
            For i = 0 To 7
                If (bB And bC) Xor (bCRC And bC) Then
                    bCRC = bCRC Xor bPoly
                    bCRC >>= 1
                    bCRC = bCRC + 128
                Else
                    bCRC >>= 1
                End If
                bB >>= 1
            Next
        Next
        sCRCTX = bCRC
    End Function


    ''' <summary>
    ''' Hands each ready 0x45 frame to sPriemSoobsheniy and loops until sFormBufRX reports none
    ''' ready; each call also pulls any new bytes from the port.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        While sFormBufRX() <> 0
            sPriemSoobsheniy()
        End While
    End Sub

    ''' <summary>
    ''' Sends command 129 in a 10-byte frame (length 7 plus 3). The serial number goes out as its
    ''' low three bytes, least significant first, so &amp;H123456 is sent as &amp;H56, &amp;H34,
    ''' &amp;H12. Only bits 16 to 31 of u32Password are sent, low byte first, and iKonfig is cut to
    ''' its low byte.
    ''' </summary>
    Public Sub sDostupDOUT(ByVal iKonfig As Integer)
        '    0x44 Полный доступ к объекту
        ' 0x07 Длинна
        ' 129 Команда широковещательный доступ(c пробителныим сравнением)
        ' 1-3 байт серийного номера
        ' конфигурационны байт
        ' 7-8 байт пароля
        'контрольная сумма
        bufferTX(0) = &H44
        bufferTX(1) = 7
        bufferTX(2) = 129
        bufferTX(3) = u32SerNom Mod &H100
        bufferTX(4) = (u32SerNom >> 8) Mod &H100
        bufferTX(5) = (u32SerNom >> 16) Mod &H100
        bufferTX(6) = iKonfig Mod &H100
        bufferTX(7) = (u32Password >> 16) Mod &H100
        bufferTX(8) = (u32Password >> 24) Mod &H100
        bufferTX(9) = sCRCTX(bufferTX)
        SerialPort1.Write(bufferTX, 0, 10)
    End Sub

    ''' <summary>
    ''' This and the other one-byte commands below share the same 4-byte frame: header, length 1,
    ''' command, CRC.
    ''' </summary>
    Public Sub sZaprosIzmer()
        '    0x44 Полный доступ к объекту
        ' 0x01 Длинна 1 байт
        ' 0x71 Команда запроса результатов измерения (113)
        ' контрольная сумма
        bufferTX(0) = &H44
        bufferTX(1) = 1
        bufferTX(2) = 113
        bufferTX(3) = sCRCTX(bufferTX)
        SerialPort1.Write(bufferTX, 0, 4)
    End Sub

    Public Sub sZaprosRasshir()
        '    0x44 Полный доступ к объекту
        ' 0x01 Длинна 1 байт
        ' 0x73 Команда запроса Рассширенных результатов измерения (115)
        ' контрольная сумма
        bufferTX(0) = &H44
        bufferTX(1) = 1
        bufferTX(2) = 115
        bufferTX(3) = sCRCTX(bufferTX)
        SerialPort1.Write(bufferTX, 0, 4)
    End Sub


    Public Sub sResetDOUT()
        '    0x44 Полный доступ к объекту
        ' 0x01 Длинна 1 байт
        ' 0xFF Команда сброса DPS(255)
        ' контрольная сумма
        bufferTX(0) = &H44
        bufferTX(1) = 1
        bufferTX(2) = &HFF
        bufferTX(3) = sCRCTX(bufferTX)
        SerialPort1.Write(bufferTX, 0, 4)
    End Sub


    Public Sub sZaprosKonfDOUT()
        '   0x44 Полный доступ к объекту
        ' 0x01 Длинна 1 байт
        ' 0x80 Команда запроса Конфигурации DPS (128)
        ' контрольная сумма
        bufferTX(0) = &H44
        bufferTX(1) = 1
        bufferTX(2) = &H80
        bufferTX(3) = sCRCTX(bufferTX)
        SerialPort1.Write(bufferTX, 0, 4)
    End Sub

    ''' <summary>
    ''' The address is sent little-endian in two bytes, so only its low 16 bits reach the device:
    ''' &amp;H0850 goes out as &amp;H50, &amp;H08.
    ''' </summary>
    Public Sub sEraseFlash(ByVal iAdress As Integer)
        '    0x44 Полный доступ к объекту
        ' 0x03 Длинна 3 байт
        ' 0x91 Команда Стирания секции флэш-памяти(145)
        ' 2 Байт адреса младший байт первый
        ' контрольная сумма
        bufferTX(0) = &H44
        bufferTX(1) = 3
        bufferTX(2) = &H91
        bufferTX(3) = iAdress Mod &H100
        bufferTX(4) = (iAdress >> 8) Mod &H100
        bufferTX(5) = sCRCTX(bufferTX)
        SerialPort1.Write(bufferTX, 0, 6)
    End Sub

    Public Sub sEraseConfig()
        '    0x44 Полный доступ к объекту
        ' 0x01 Длинна 1 байт
        ' 112 Команда сброса DPS к базовому состоянию (стирания конфигурационного блока)
        ' контрольная сумма
        bufferTX(0) = &H44
        bufferTX(1) = 1
        bufferTX(2) = 112
        bufferTX(3) = sCRCTX(bufferTX)
        SerialPort1.Write(bufferTX, 0, 4)
    End Sub

    ''' <summary>
    ''' Sends iKolDat bytes of bufferFlashFile starting at iAdress to the same device address. The
    ''' length covers the command, two address bytes, the count and the data. Example: 16 bytes at
    ''' &amp;H0850 give length 20 and a 23-byte frame with the CRC at index 22. While copying, the
    ''' number of &amp;HFF bytes is left in iKolFF.
    ''' </summary>
    Public Sub sWriteFlash(ByVal iAdress As Integer, ByVal iKolDat As Integer)
        '    0x44 Полный доступ к объекту
        ' Длинна 4 байт + количество байт данных
        ' 146 Команда записи (без стирания) во флэш-память DPS(146)
        ' 2 Байт адреса младший байт первый
        ' контрольная сумма
        Dim i As Integer
        bufferTX(0) = &H44
        ' 4 + iKolDat must fit in a byte, or this assignment throws an overflow error.
        bufferTX(1) = 4 + iKolDat
        bufferTX(2) = 146
        bufferTX(3) = iAdress Mod &H100
        bufferTX(4) = (iAdress >> 8) Mod &H100
        bufferTX(5) = iKolDat
        iKolFF = 0
        For i = 0 To iKolDat - 1
            bufferTX(6 + i) = bufferFlashFile(iAdress + i)
            If bufferTX(6 + i) = &HFF Then
                iKolFF += 1
            End If
        Next

        bufferTX(6 + iKolDat) = sCRCTX(bufferTX)
        SerialPort1.Write(bufferTX, 0, 7 + iKolDat)
    End Sub

    ''' <summary>
    ''' Asks the device for iKolDat bytes at iAdress; any reply is picked up by the receive path,
    ''' not by this method.
    ''' </summary>
    Public Sub sReadFlash(ByVal iAdress As Integer, ByVal iKolDat As Integer)
        '    0x44 Полный доступ к объекту
        ' 0x04 Длинна 4 байт
        ' 144 Команда чтения секции флэш-памяти DPS(144)
        ' 2 Байт адреса младший байт первый
        ' 1 Байт количества байт для чтения 1-64
        ' контрольная сумма
        bufferTX(0) = &H44
        bufferTX(1) = 4
        bufferTX(2) = 144
        bufferTX(3) = iAdress Mod &H100
        bufferTX(4) = (iAdress >> 8) Mod &H100
        bufferTX(5) = iKolDat
        bufferTX(6) = sCRCTX(bufferTX)
        SerialPort1.Write(bufferTX, 0, 7)
    End Sub

    ''' <summary>
    ''' Lists the ports the system reports and asks for one, defaulting to the saved port. An empty
    ''' answer or Cancel leaves the current connection untouched. Otherwise polling stops and the
    ''' old port closes before the new one opens. The choice is saved only after Open succeeds; on
    ''' failure the timers stay off and uiCOMPortOn is 0.
    ''' </summary>
    Private Sub tsmComPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmComPort.Click
        Dim portArray As String() = IO.Ports.SerialPort.GetPortNames
        Dim p As String = ""
        Dim s As String = ""

        For Each p In portArray
            s = s & p & " "
        Next
        If tsmRus.Checked = True Then p = InputBox("Доступные порты: " & s, "Ввод номера порта", My.Settings.ComPort)
        If tsmEng.Checked = True Then p = InputBox("Available Ports: " & s, "Enter the Port Number", My.Settings.ComPort)
        If p = "" Then Exit Sub
        Timer1.Enabled = False 'Сброс таймера опроса
        Timer2.Enabled = False 'Таймер приема пакетов
        SerialPort1.Close() 'Закрываем порт
        uiCOMPortOn = 0
        Try
            SerialPort1.PortName = p 'Задаем номер порта
            SerialPort1.Open() 'Открываем порт
            iFaza = 10 'Пуск опроса таймером
            iPage = 100000
            iKontrolAdresa = 0
            My.Settings.ComPort = p
            My.Settings.Save()
            Timer1.Enabled = True 'Включаем опрос
            Timer2.Enabled = True 'Включаем опрос пакетов приема
            uiCOMPortOn = 1
        Catch ex As Exception
            If tsmRus.Checked = True Then
                MessageBox.Show("Ошибка открытия порта: " & SerialPort1.PortName & "! Выберите в настройках действующий COM порт!", "Ошибка!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            If tsmEng.Checked = True Then
                MessageBox.Show("Port open Error: " & SerialPort1.PortName & "! Select from Settings operating COM Port!", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Toggles calibration mode, relabels the page through psKalibrovka and stores the flag so that
    ''' Load restores it.
    ''' </summary>
    Private Sub tsmKalibrovka_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmKalibrovka.Click
        If tsmKalibrovka.Checked = True Then
            tsmKalibrovka.Checked = False
        Else
            tsmKalibrovka.Checked = True
        End If
        psKalibrovka()

        My.Settings.Kalibrovka = tsmKalibrovka.Checked
        My.Settings.Save()


    End Sub

    ''' <summary>
    ''' Sets the page caption and button texts for taring or calibration mode in the active
    ''' language; adding records is allowed only in taring mode. With neither language checked
    ''' nothing changes.
    ''' </summary>
    Private Sub psKalibrovka()
        If tsmKalibrovka.Checked = False Then
            If tsmRus.Checked = True Then
                TabPage3.Text = "Тарировка"
                btnKalibrTarir.Text = "Сохранить данные тарировки"
                btnAppZapis.Text = "Текущую запись на позицию вверх"
                btnDownZapis.Text = "Текущую запись на позицию вниз"
                btnAddZapis.Enabled = True
            End If
            If tsmEng.Checked = True Then
                TabPage3.Text = "Taring"
                btnKalibrTarir.Text = "Save Taring Data"
                btnAppZapis.Text = "Current Record Up"
                btnDownZapis.Text = "Current Record Down"
                btnAddZapis.Enabled = True
            End If
        Else
            If tsmRus.Checked = True Then
                TabPage3.Text = "Калибровка"
                btnKalibrTarir.Text = "Сохранить данные калибровки"
                btnAppZapis.Text = "Калибровать ""ПУСТОЙ"""
                btnDownZapis.Text = "Калибровать ""ПОЛНЫЙ"""
                btnAddZapis.Enabled = False
            End If
            If tsmEng.Checked = True Then
                TabPage3.Text = "Calibration"
                btnKalibrTarir.Text = "Save the Calibration Data"
                btnAppZapis.Text = "Calibrate ""EMPTY"""
                btnDownZapis.Text = "Calibrate ""FULL"""
                btnAddZapis.Enabled = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Appends a row to the table picked by uiSelTable: its number, the current filtered input as
    ''' the reading, and the load from ComboBox1. Values that fail conversion become 0.
    ''' </summary>
    Private Sub btnAddZapis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddZapis.Click
        DTData(uiSelTable).Rows.Add()
        DTData(uiSelTable).Rows(DTData(uiSelTable).Rows.Count - 1).Item(0) = DTData(uiSelTable).Rows.Count.ToString
        Try
            DTData(uiSelTable).Rows(DTData(uiSelTable).Rows.Count - 1).Item(1) = uiVoltageInputAfterFilter
        Catch ex As Exception
            DTData(uiSelTable).Rows(DTData(uiSelTable).Rows.Count - 1).Item(1) = 0
        End Try
        ' The first row's load is always 0; later rows take the ComboBox1 text, e.g. 1000.
        If DTData(uiSelTable).Rows.Count > 1 Then
            Try
                DTData(uiSelTable).Rows(DTData(uiSelTable).Rows.Count - 1).Item(2) = Me.ComboBox1.Text
            Catch ex As Exception
                DTData(uiSelTable).Rows(DTData(uiSelTable).Rows.Count - 1).Item(2) = 0
            End Try
        Else
            DTData(uiSelTable).Rows(DTData(uiSelTable).Rows.Count - 1).Item(2) = 0
        End If
        ' Scrolls so that the last seven rows show from the top: with 10 rows the first shown row
        ' is index 3.
        If DTData(uiSelTable).Rows.Count > 7 Then
            DataGridView1.FirstDisplayedScrollingRowIndex = DTData(uiSelTable).Rows.Count - 7
        Else
            DataGridView1.FirstDisplayedScrollingRowIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation, deletes the current grid row from the selected table and renumbers
    ''' column 0 from 1. Any exception, such as having no current row, is swallowed.
    ''' </summary>
    Private Sub btnDeleteZap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteZap.Click
        Dim Result As DialogResult
        Dim dgvrSelect As DataGridViewRow
        If tsmRus.Checked = True Then Result = MessageBox.Show("Вы хотите удалить текущую запись?", "Внимание!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If tsmEng.Checked = True Then Result = MessageBox.Show("You want to delete current Record?", "Attention!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If Result = DialogResult.No Then Exit Sub

        dgvrSelect = DataGridView1.CurrentRow
        Try
            DTData(uiSelTable).Rows(dgvrSelect.Index).Delete()
            For x As Integer = 0 To DTData(uiSelTable).Rows.Count - 1
                DTData(uiSelTable).Rows(x).Item(0) = (x + 1)
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAppDownZapis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAppZapis.Click, btnDownZapis.Click
        ' Swaps the current record with its neighbour above or below, renumbers column 0 as
        ' btnDeleteZap_Click does and keeps the moved record current. At either end nothing moves.
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim iRow As Integer = DataGridView1.CurrentRow.Index
        ' The sender sets the direction: btnAppZapis moves up and btnDownZapis moves down.
        Dim iNew As Integer = iRow + If(sender Is btnAppZapis, -1, 1)
        If iRow >= DTData(uiSelTable).Rows.Count Or iNew < 0 Or iNew >= DTData(uiSelTable).Rows.Count Then Exit Sub
        ' Whole rows are exchanged through ItemArray, numbers included, and the renumbering below
        ' restores column 0. Example: moving index 2 up exchanges rows 1 and 2, the numbers end as
        ' 2 and 3, and index 1 becomes current.
        Dim oZapis() As Object = DTData(uiSelTable).Rows(iRow).ItemArray
        DTData(uiSelTable).Rows(iRow).ItemArray = DTData(uiSelTable).Rows(iNew).ItemArray
        DTData(uiSelTable).Rows(iNew).ItemArray = oZapis
        For x As Integer = 0 To DTData(uiSelTable).Rows.Count - 1
            DTData(uiSelTable).Rows(x).Item(0) = (x + 1)
        Next
        DataGridView1.CurrentCell = DataGridView1.Rows(iNew).Cells(DataGridView1.CurrentCell.ColumnIndex)
    End Sub

    ''' <summary>
    ''' After confirmation, empties only the table picked by uiSelTable; the other tables and the
    ''' flash buffers are untouched.
    ''' </summary>
    Private Sub btnDeleteAllZap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteAllZap.Click
        Dim Result As DialogResult
        If tsmRus.Checked = True Then Result = MessageBox.Show("Вы хотите удалить все записи?", "Внимание!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If tsmEng.Checked = True Then Result = MessageBox.Show("You want to delete all Records?", "Attention!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If Result = DialogResult.No Then Exit Sub
        DTData(uiSelTable).Clear()

    End Sub


End Class
