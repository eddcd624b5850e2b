Imports System.IO.Ports


Partial Public Class BriraVel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared transmit buffer. The update phases of Timer1_Tick put one-byte or four-byte commands
    ''' at its start before writing them to SerialPort1.
    ''' </summary>
    Dim bufferTX(512) As Byte
    Dim bufferRXWork(512) As Byte
    ''' <summary>
    ''' In phase 220, byte 0 holds how many bytes have arrived, so it is also the index of the last
    ''' one. Received bytes start at index 1, and each new read appends after them.
    ''' </summary>
    Dim bufferRX(1024) As Byte
    ''' <summary>
    ''' Holds the device image as read, indices 0–3072 (3073 bytes), the same range
    ''' psKonfigKalibrTarir copies. The &amp;H90 branch of sPriemSoobsheniy checks Length before
    ''' storing, so reply bytes past index 3072 are dropped.
    ''' </summary>
    Dim bufferFlash(3072) As Byte
    ''' <summary>
    ''' Image that the form and sRaschetTablic edit. Each table i (0–2) starts at 2048 + i*336 with
    ''' 8 bytes per node, so table 1 starts at 2384 and table 2 at 2720.
    ''' </summary>
    Dim bufferFlashFile(3072) As Byte
    ''' <summary>
    ''' Phase of the Timer1_Tick state machine. Handlers start a sequence by setting it: 10
    ''' re-reads, 100 writes, 200 updates firmware and 300 restores factory settings. 0 matches no
    ''' Case, so ticks do nothing until a handler sets a phase.
    ''' </summary>
    Dim iFaza As Integer = 0
    Dim iErrorRS232Kol As Integer = 0
    ''' <summary>
    ''' Three calibration tables, indexed 0–2. sRaschetTablic reads column 1 as the detector value
    ''' and column 2 as the volume.
    ''' </summary>
    Dim DTData(2) As DataTable
    ''' <summary>
    ''' The language menu handlers restart Timer1 and Timer2 only when this is 1.
    ''' </summary>
    Dim uiCOMPortOn As UInteger = 0
    Dim uiExchange As UInteger = 0
    Dim u32Password As UInteger = 4096 * 32  ' = 0x20000uL
    Dim u32SerNom As UInteger = 0
    Dim uiKalibrGol As UInteger = 0

    ''' <summary>
    ''' Firmware file for the update. Each record starts with a length byte and takes that many
    ''' bytes plus 5. A zero length byte at iIndexTRXOld ends the transfer, and the last four bytes
    ''' of the file are read as its version trailer.
    ''' </summary>
    Private buffFileCOD() As Byte = New Byte() {0}

    ''' <summary>
    ''' Offset in buffFileCOD of the next record to send. ProgressBar1 shows it against the file
    ''' length.
    ''' </summary>
    Dim iIndexTRX As Integer = 0
    ''' <summary>
    ''' Offset of the record sent last. Phase 220 sends it again on an &amp;H65 reply and checks its
    ''' length byte to detect the end.
    ''' </summary>
    Dim iIndexTRXOld As Integer = 0
    ''' <summary>
    ''' Least number of bytes bufferRX(0) must count before phase 220 looks at the reply: 4 for the
    ''' identification reply, 1 afterwards.
    ''' </summary>
    Dim iKolBaitRX As Integer = 0
    ''' <summary>
    ''' Counts idle ticks in phase 220. Any reply that sends data resets it, and more than 300
    ''' abandons the update.
    ''' </summary>
    Dim iError As Integer = 0
    Dim i32SmeshenieDetect As Integer = 0
    Dim uiSelTable As UInteger = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Dispatches a reply in bufferRXWork on its byte 2. Every address-carrying reply stores its
    ''' echoed address in iKontrolAdresa, and Timer1_Tick compares that with iPage to tell whether
    ''' the request it keeps resending has been answered.
    ''' </summary>
    Sub sPriemSoobsheniy()
        Dim u32Temp As UInteger
        Dim dmlTemp As Decimal
        Dim bfTemp(3) As Byte

        ' Identification reply. The serial number is 24 bits little-endian in bytes 6–8. For
        ' example, 40 E2 01 gives 0x01E240 = 123456, shown as "221123456".
        If bufferRXWork(2) = &H80 Then
            u32Temp = bufferRXWork(8) : u32Temp <<= 8
            u32Temp += bufferRXWork(7) : u32Temp <<= 8
            u32Temp += bufferRXWork(6)
            u32SerNom = u32Temp

            ' Only device code &H1D updates the type and serial captions and sets iTipPribora.
            ' Other codes leave both as they were.
            If bufferRXWork(9) = &H1D Then
                If tsmRus.Checked = True Then  'Russian selected
                    lbTipPrib.Text() = "Тип прибора: TELVETIA DPS 485"
                    lbSerNomer.Text() = "Серийный номер: 221" & (Format$(u32SerNom, "000000"))
                End If
                If tsmEng.Checked = True Then 'English selected
                    lbTipPrib.Text() = "Sensor Type: TELVETIA DPS 485"
                    lbSerNomer.Text() = "Serial Numder: 221" & (Format$(u32SerNom, "000000"))
                End If
                iTipPribora = 221
            End If

            ' Each version byte b is shown as (b + 10) / 10 with one decimal, so 5 shows as 1.5.
            ' Format$ uses the current culture's decimal separator. The Russian captions are
            ' written first and replaced when English is checked.
            lbVer1.Text() = "Версия конфигурации: " & Format$(CDbl((bufferRXWork(13) + 10)) / 10, "0.0")
            lbVer2.Text() = "Версия прошивки: " & Format$(CDbl((bufferRXWork(12) + 10)) / 10, "0.0")
            lbVer3.Text() = "Версия протокола: " & Format$(CDbl((bufferRXWork(11) + 10)) / 10, "0.0")
            lbVer4.Text() = "Версия аппаратной части: " & Format$(CDbl((bufferRXWork(10) + 10)) / 10, "0.0")
            If tsmEng.Checked = True Then 'English selected
                lbVer1.Text() = "Configuration version: " & Format$(CDbl((bufferRXWork(13) + 10)) / 10, "0.0")
                lbVer2.Text() = "Firmware version: " & Format$(CDbl((bufferRXWork(12) + 10)) / 10, "0.0")
                lbVer3.Text() = "Protocol version: " & Format$(CDbl((bufferRXWork(11) + 10)) / 10, "0.0")
                lbVer4.Text() = "Hardware version: " & Format$(CDbl((bufferRXWork(10) + 10)) / 10, "0.0")
            End If
            iVerConfig = bufferRXWork(13)
            iVerFirmWare = bufferRXWork(12)
            iVerProtokol = bufferRXWork(11)
            iVerHard = bufferRXWork(10)
            ' Matches the iPage of 100000 set by btnReload, the language handlers and phase 160,
            ' so phase 10 moves on to reading flash.
            iKontrolAdresa = 100000
        End If

        If bufferRXWork(2) = &H81 Then    'Запрос на проверку доступа
            ' A zero in both bytes 7 and 8 means refusal. iPage + 1 makes phase 100 take its
            ' "greater than" branch, while an exact echo of iPage lets it go on to erasing.
            If bufferRXWork(7) = 0 And bufferRXWork(8) = 0 Then
                tbInfo.Text &= "В доступе отказано!" & vbNewLine
                iKontrolAdresa = iPage + 1
            Else
                tbInfo.Text &= "Доступ разрешен!" & vbNewLine
                iKontrolAdresa = iPage
            End If
        End If

        ' The echoed address is little-endian in bytes 3 and 4. For example, 00 08 gives 2048.
        If bufferRXWork(2) = &H91 Then    'Запрос  описание регистров
            dmlTemp = New Decimal(bufferRXWork(4))
            dmlTemp *= 256
            dmlTemp += bufferRXWork(3)
            iKontrolAdresa = dmlTemp
        End If

        If bufferRXWork(2) = &H92 Then    'Присвоение короткого адреса
            dmlTemp = New Decimal(bufferRXWork(4))
            dmlTemp *= 256
            dmlTemp += bufferRXWork(3)
            iKontrolAdresa = dmlTemp
        End If

        ' Flash read reply: byte 5 is the count and data starts at byte 6. Each byte lands at the
        ' echoed address plus its position. iKolFF counts &HFF bytes in this reply only, because
        ' it is reset first.
        If bufferRXWork(2) = &H90 Then    'Чтение FLASH
            dmlTemp = New Decimal(bufferRXWork(4))
            dmlTemp *= 256
            dmlTemp += bufferRXWork(3)
            iKontrolAdresa = dmlTemp
            iKolFF = 0
            For i = 0 To bufferRXWork(5) - 1
                ' Stops copying at the end of bufferFlash or bufferRXWork, so a large count or
                ' address cannot index outside either array.
                If dmlTemp + i >= bufferFlash.Length Or 6 + i >= bufferRXWork.Length Then
                    Exit For
                End If
                bufferFlash(dmlTemp + i) = bufferRXWork(6 + i)
                If bufferFlash(dmlTemp + i) = &HFF Then
                    iKolFF += 1
                End If
            Next
        End If

        If bufferRXWork(2) = &H71 Then    'Запрос измеренных данных
            ' Bytes 19–22, little-endian, are stored unsigned in uiVoltageInputAfterFilter. The
            ' same four bytes are read again below as a signed Int32 for the captions.
            u32Temp = bufferRXWork(22)

            u32Temp <<= 8
            u32Temp += bufferRXWork(21)

            u32Temp <<= 8
            u32Temp += bufferRXWork(20)

            u32Temp <<= 8
            u32Temp += bufferRXWork(19)
            uiVoltageInputAfterFilter = u32Temp

            ' Supply voltage is a little-endian Int32 in thousandths, shown with three decimals.
            ' For example, 3300 shows as 3.300.
            bfTemp(3) = bufferRXWork(26)
            bfTemp(2) = bufferRXWork(25)
            bfTemp(1) = bufferRXWork(24)
            bfTemp(0) = bufferRXWork(23)
            If tsmRus.Checked = True Then 'Russian selected
                lbUPit.Text() = "Напряжение питания МК: " & Format$(CDbl(BitConverter.ToInt32(bfTemp, 0)) / 1000, "0.000")
            End If
            If tsmEng.Checked = True Then 'English selected
                lbUPit.Text() = "Supply Voltage: " & Format$(CDbl(BitConverter.ToInt32(bfTemp, 0)) / 1000, "0.000")
            End If

            bfTemp(3) = bufferRXWork(18)
            bfTemp(2) = bufferRXWork(17)
            bfTemp(1) = bufferRXWork(16)
            bfTemp(0) = bufferRXWork(15)
            ' Bytes 15–18 are read as a signed Int32 and assigned to uiVoltageInput.
            uiVoltageInput = BitConverter.ToInt32(bfTemp, 0)

            bfTemp(3) = bufferRXWork(22)
            bfTemp(2) = bufferRXWork(21)
            bfTemp(1) = bufferRXWork(20)
            bfTemp(0) = bufferRXWork(19)
            If tsmRus.Checked = True Then 'Russian selected
                Label7.Text() = "Значение напряжения, мВ: " & BitConverter.ToInt32(bfTemp, 0)
                Label9.Text() = "Напряжение, мВ: " & BitConverter.ToInt32(bfTemp, 0)
                ' Pressure is a fixed linear function of the millivolt value, rounded by "###0".
                ' For example, 1000 mV gives 1000/4.505 − 44.39512 ≈ 177.58, shown as 178.
                Label1.Text() = "Давление, кПа: " & Format$(CDbl(BitConverter.ToInt32(bfTemp, 0)) / 4.505 - 44.39512, "###0")
            End If
            If tsmEng.Checked = True Then 'English selected
                Label7.Text() = "Input, mV: " & BitConverter.ToInt32(bfTemp, 0)
                Label9.Text() = "Voltage, mV : " & BitConverter.ToInt32(bfTemp, 0)
                Label1.Text() = "Pressure, kPa: " & Format$(CDbl(BitConverter.ToInt32(bfTemp, 0)) / 4.505 - 44.39512, "###0")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs one step of the phase in iFaza on each tick. Reading goes 10→20→30→50→55→60, writing
    ''' goes 100→110→120→130→150→160, which returns to 10 so the device is read back, a firmware
    ''' update goes 200→210→220, and a factory reset goes 300→310→10. The paged phases share one
    ''' handshake: each tick sends a request for the page at iPage, and iPage moves on only after
    ''' sPriemSoobsheniy sets iKontrolAdresa to that page. A lost reply therefore just repeats the
    ''' same request on the next tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Select Case iFaza
            Case 10          '  вызов Конф. и поиск по COM-портам , Reset
                ' iKontrolAdresa equals iPage only after the identification reply. Until then,
                ' every tick sends the configuration request again.
                If iKontrolAdresa = iPage Then
                    Timer1.Interval = 100
                    iFaza = 20
                    iPage = 1024
                    If tsmRus.Checked = True Then 'Russian selected
                        tsslbLoadInd.Text() = "Загрузка конфигурации"
                    End If
                    If tsmEng.Checked = True Then 'English selected
                        tsslbLoadInd.Text() = "Load Configuration"
                    End If
                Else
                    sZaprosKonfDOUT()
                    If tsmRus.Checked = True Then 'Russian selected
                        tsslbLoadInd.Text() = "Поиск устройства"
                    End If
                    If tsmEng.Checked = True Then 'English selected
                        tsslbLoadInd.Text() = "Device Search"
                    End If

                End If
            Case 15       ' перезапуск иницилизация 
                If iKontrolAdresa = iPage Then
                    iPage += 32
                End If
                If iPage = 32 Then
                    iFaza = 20
                    iPage = 1024
                Else
                    sReadFlash(iPage, 32)

                End If
            Case 20        ' запрос страниц (32) 1024 - 1152
                ' Reads 1024–1151 in four 32-byte requests, then one request at 1280 in phase 30.
                If iKontrolAdresa = iPage Then
                    iPage += 32
                End If
                If iPage = 1024 + 128 Then
                    iFaza = 30
                    iPage = 1024 + 256
                Else

                    sReadFlash(iPage, 32)

                End If
            Case 30         ' запрос страниц (32) 1024 + 256 - 1312
                If iKontrolAdresa = iPage Then
                    iPage += 32
                End If
                If iPage = 1024 + 256 + 32 Then
                    iFaza = 50
                    iKolFF = 0
                    iPage = 2048
                Else
                    sReadFlash(iPage, 32)

                End If
            Case 50      ' запрос страниц (32) 2048 - 3072
                If iKontrolAdresa = iPage Then
                    iPage += 32
                End If
                ' Ends at 3072, or earlier when a whole 32-byte reply was &HFF and iPage is past
                ' 2048 + 21*32 = 2720, where sRaschetTablic places the third table.
                If iPage = 1024 * 3 Or (iKolFF = 32 And iPage > (1024 * 2 + 32 * 21)) Then
                    iKolFF = 0
                    iFaza = 55
                    If tsmRus.Checked = True Then 'Russian selected
                        tsslbLoadInd.Text() = "Загрузка завершена"
                    End If
                    If tsmEng.Checked = True Then 'English selected
                        tsslbLoadInd.Text() = "Loading Data is finished"
                    End If
                    Try
                        ' An exception while parsing the image changes only the status text. The
                        ' phase still moves to 55.
                        sRazborFlash(bufferFlash)
                    Catch ex As Exception
                        If tsmRus.Checked = True Then 'Russian selected
                            tsslbLoadInd.Text() = "Ошибка! Данные не загружены!"
                        End If
                        If tsmEng.Checked = True Then 'English selected
                            tsslbLoadInd.Text() = "Error! Data is not loaded!"
                        End If
                    End Try
                Else
                    sReadFlash(iPage, 32)

                End If
            Case 55
                sDostupDOUT(5)
                iFaza = 60
            Case 60
                ' Phase 60 stays in place and asks for measurements every 500 ms until a handler
                ' changes iFaza.
                Timer1.Interval = 500
                sZaprosIzmer()
            Case 100   'Запрос доступа
                Timer1.Interval = 250
                ' sRaschetTablic enters here with iPage = 100 and iKontrolAdresa = 0. Each tick
                ' clears the input buffer and sends the access request again until the &H81 reply
                ' sets iKontrolAdresa to iPage or iPage + 1.
                If iKontrolAdresa > iPage Then
                    If tsmRus.Checked = True Then 'Russian selected
                        tsslbLoadInd.Text() = "В доступе отказано!"
                    End If
                    If tsmEng.Checked = True Then 'English selected
                        tsslbLoadInd.Text() = "Access denied!"
                    End If
                    ' After a refusal the write is dropped and polling continues. bufferFlashFile
                    ' keeps the prepared bytes.
                    iFaza = 60
                ElseIf iKontrolAdresa = iPage Then
                    iFaza = 110
                    iPage = 1024
                    If tsmRus.Checked = True Then 'Russian selected
                        tsslbLoadInd.Text() = "Стирание памяти"
                    End If
                    If tsmEng.Checked = True Then 'English selected
                        tsslbLoadInd.Text() = "Memory Erasing"
                    End If

                Else
                    SerialPort1.DiscardInBuffer()
                    sDostupDOUT(5)
                    If tsmRus.Checked = True Then 'Russian selected
                        tsslbLoadInd.Text() = "Запрос доступа"
                    End If
                    If tsmEng.Checked = True Then 'English selected
                        tsslbLoadInd.Text() = "Request of access"
                    End If

                End If
            Case 110       ' стираем  страницы (1024) 1024 - 3072
                ' Erases in 1024-byte steps, at 1024 and 2048, before any write, and advances only
                ' on the echoed address.
                If iKontrolAdresa = iPage Then
                    iPage += 1024
                End If
                If iPage = 1024 * 3 Then
                    iFaza = 120
                    iPage = 1024
                    If tsmRus.Checked = True Then 'Russian selected
                        tsslbLoadInd.Text() = "Запись данных"
                    End If
                    If tsmEng.Checked = True Then 'English selected
                        tsslbLoadInd.Text() = "Data recording"
                    End If
                Else
                    sEraseFlash(iPage)
                End If
            Case 115       'записываем 1 страницу (32)
                If iKontrolAdresa = iPage Then
                    iPage += 32
                End If
                If iPage = 64 Then
                    iFaza = 120
                    iPage = 1024
                Else
                    sWriteFlash(iPage, 32)
                End If
            ' Writes 1024–1151 and then 1280–1311 in 32-byte requests, the same ranges the read
            ' phases cover.
            Case 120       ' записываем страницы(32) 1024 - 1152
                If iKontrolAdresa = iPage Then
                    iPage += 32
                End If
                If iPage = 1024 + 128 Then
                    iFaza = 130
                    iPage = 1024 + 256
                Else
                    sWriteFlash(iPage, 32)
                End If
            Case 130     'записываем  страницы (32)   1024 + 256 - 1312
                If iKontrolAdresa = iPage Then
                    iPage += 32
                End If
                If iPage = 1024 + 256 + 32 Then
                    iFaza = 150
                    iPage = 1024 * 2
                    iKolFF = 0
                Else
                    sWriteFlash(iPage, 32)
                End If
            Case 150      ' записываем страницы (32)  2048 - 3072
                If iKontrolAdresa = iPage Then
                    iPage += 32
                End If
                ' 3072 − 11*32 = 2720, the same threshold as phase 50. iKolFF is reset in phase
                ' 130 and is changed only by the &H90 branch of sPriemSoobsheniy.
                If iPage = 1024 * 3 Or (iKolFF = 32 And iPage > (1024 * 3 - (11 * 32))) Then
                    iKolFF = 0
                    iFaza = 160

                    If tsmRus.Checked = True Then 'Russian selected
                        tsslbLoadInd.Text() = "Запись данных завершена"
                    End If
                    If tsmEng.Checked = True Then 'English selected
                        tsslbLoadInd.Text() = "Data recording is finished"
                    End If

                Else
                    sWriteFlash(iPage, 32)
                End If
            Case 160      ' запуск reset
                ' Setting iPage to 100000 with iKontrolAdresa at 0 makes phase 10 wait for the
                ' identification reply again, so the device is read back after its reset.
                iPage = 100000
                iKontrolAdresa = 0
                iFaza = 10
                sResetDOUT()
            Case 200      '-запуск сброс датчика
                ' Timer2 is stopped and the tick shortened to 50 ms for the update. Every exit
                ' from phase 220 sets the interval back to 100 and restarts Timer2.
                SerialPort1.DiscardInBuffer()
                Timer1.Interval = 50
                Timer2.Enabled = False
                sResetDOUT()
                iFaza = 210
                tbInfo.Text &= "-сброс датчика" & vbNewLine
            Case 210   'посылка сброс D7Rr 
                SerialPort1.DiscardInBuffer()
                bufferTX(0) = &H5A
                SerialPort1.Write(bufferTX, 0, 1)
                iFaza = 220
                tbInfo.Text &= "-посылка запроса H5a" & vbNewLine
            Case 220  'посылка C0Crrptt
                ' No reply bytes are waiting and the record at iIndexTRXOld does not have length
                ' 0. Before the first record is sent, the single &H5A is repeated and a 4-byte
                ' reply is expected.
                If SerialPort1.BytesToRead = 0 And buffFileCOD(iIndexTRXOld) <> 0 Then
                    If iIndexTRX = 0 Then
                        Array.Clear(bufferRX, 0, 128)
                        SerialPort1.DiscardInBuffer()
                        iKolBaitRX = 4
                        bufferTX(0) = &H5A
                        SerialPort1.Write(bufferTX, 0, 1)
                        bufferRX(0) = 0
                    End If
                    iError += 1
                    ' Gives up after 300 idle ticks, about 15 seconds at 50 ms. The limit in time
                    ' follows whatever interval is set, so it varies across the update. Emptying
                    ' buffFileCOD forces a new file to be chosen.
                    If iError > 300 Then
                        tbInfo.Text &= "-iError > 300" & vbNewLine
                        iPage = 100000
                        iKontrolAdresa = 0
                        iFaza = 10
                        ProgressBar1.Value = 0
                        btnUpdate.Enabled = True
                        iIndexTRXOld = 0
                        iIndexTRX = 0
                        iKolBaitRX = 0
                        iError = 0
                        Timer1.Interval = 100
                        Timer2.Enabled = True
                        Array.Resize(buffFileCOD, 0)

                        If tsmRus.Checked = True Then 'Russian selected
                            rtbTemp.Text() &= "Загрузка данных не закончена! Повторите операцию обновления ПО!" & vbNewLine
                        End If
                        If tsmEng.Checked = True Then 'English selected
                            rtbTemp.Text() &= "Loading of the Data is not finished! Repeat updating Operation!" & vbNewLine
                        End If
                        rtbTemp.Select(rtbTemp.Text.Length, 0)
                        rtbTemp.ScrollToCaret()
                        If tsmRus.Checked = True Then 'Russian selected
                            MessageBox.Show("Ошибка! Загрузка данных не закончена! Повторите операцию обновления ПО!", "Внимание!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                        If tsmEng.Checked = True Then 'English selected
                            MessageBox.Show("Error! Loading of the Data is not finished! Repeat updating Operation!", "Attention!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If

                    End If
                Else
                    ' Reached after the record with length byte 0 has been sent, because
                    ' iIndexTRXOld then points at it. The update is then reported as complete.
                    If buffFileCOD(iIndexTRXOld) = 0 Then
                        iPage = 100000
                        iKontrolAdresa = 0
                        iFaza = 10
                        ProgressBar1.Value = 0
                        btnUpdate.Enabled = True
                        iIndexTRXOld = 0
                        iIndexTRX = 0
                        iKolBaitRX = 0
                        iError = 0
                        Array.Resize(buffFileCOD, 0)
                        Timer1.Interval = 100
                        Timer2.Enabled = True

                        If tsmRus.Checked = True Then 'Russian selected
                            rtbTemp.Text() &= "Обновление прошло успешно." & vbNewLine
                        End If
                        If tsmEng.Checked = True Then 'English selected
                            rtbTemp.Text() &= "Updating has passed successfully." & vbNewLine
                        End If
                        rtbTemp.Select(rtbTemp.Text.Length, 0)
                        rtbTemp.ScrollToCaret()

                    Else
                        ' Appends up to 32 bytes after those already received and adds the count
                        ' to bufferRX(0), so a reply may arrive across several ticks.
                        bufferRX(0) += SerialPort1.Read(bufferRX, bufferRX(0) + 1, 32)

                        If iKolBaitRX > bufferRX(0) Then
                            Exit Sub
                        End If

                        ' The last byte received picks the branch. &HA6 ends the identification
                        ' reply, whose three bytes before it are device type, hardware version and
                        ' loader version.
                        If bufferRX(bufferRX(0)) = &HA6 Then
                            If tsmRus.Checked = True Then 'Russian selected
                                rtbTemp.Text() &= "Тип устройства: " & bufferRX(bufferRX(0) - 3) & vbNewLine
                                rtbTemp.Text() &= "Версия аппаратной части: " & Format$(CDbl(bufferRX(bufferRX(0) - 2) + 10) / 10, "0.0") & vbNewLine
                                rtbTemp.Text() &= "Версия загрузчика в устройстве: " & Format$(CDbl(bufferRX(bufferRX(0) - 1) + 10) / 10, "0.0") & vbNewLine

                                rtbTemp.Text() &= "Прошивка для типа устройства: " & buffFileCOD(buffFileCOD.Length - 4) & vbNewLine
                                rtbTemp.Text() &= "Прошивка для версии загрузчика: " & Format$(CDbl(buffFileCOD(buffFileCOD.Length - 3) + 10) / 10, "0.0") & vbNewLine
                                rtbTemp.Text() &= "Версия загружаемой прошивки: " & Format$(CDbl(buffFileCOD(buffFileCOD.Length - 2) + 10) / 10, "0.0") & vbNewLine
                                rtbTemp.Text() &= "Прошивка для версии аппаратной части: " & Format$(CDbl(buffFileCOD(buffFileCOD.Length - 1) + 10) / 10, "0.0") & vbNewLine

                            End If
                            If tsmEng.Checked = True Then 'English selected
                                rtbTemp.Text() &= "Device Type: " & bufferRX(bufferRX(0) - 3) & vbNewLine
                                rtbTemp.Text() &= "Hardware version: " & Format$(CDbl(bufferRX(bufferRX(0) - 2) + 10) / 10, "0.0") & vbNewLine
                                rtbTemp.Text() &= "Loader version in the Device: " & Format$(CDbl(bufferRX(bufferRX(0) - 1) + 10) / 10, "0.0") & vbNewLine

                                rtbTemp.Text() &= "Firmware for the Device Type: " & buffFileCOD(buffFileCOD.Length - 4) & vbNewLine
                                rtbTemp.Text() &= "Firmware for the Loader version: " & Format$(CDbl(buffFileCOD(buffFileCOD.Length - 3) + 10) / 10, "0.0") & vbNewLine
                                rtbTemp.Text() &= "Firmware version: " & Format$(CDbl(buffFileCOD(buffFileCOD.Length - 2) + 10) / 10, "0.0") & vbNewLine
                                rtbTemp.Text() &= "Firmware for the Hardware version: " & Format$(CDbl(buffFileCOD(buffFileCOD.Length - 1) + 10) / 10, "0.0") & vbNewLine

                            End If
                            rtbTemp.Select(rtbTemp.Text.Length, 0)
                            rtbTemp.ScrollToCaret()
                            ' Only the loader version and hardware version are compared with the
                            ' file trailer, which holds device type, loader version, firmware
                            ' version and hardware version in its last four bytes. Device type and
                            ' firmware version are only displayed.
                            If bufferRX(bufferRX(0) - 1) <> buffFileCOD(buffFileCOD.Length - 3) Or bufferRX(bufferRX(0) - 2) <> buffFileCOD(buffFileCOD.Length - 1) Then
                                iPage = 100000
                                iKontrolAdresa = 0
                                iFaza = 10
                                ProgressBar1.Value = 0
                                btnUpdate.Enabled = True
                                iIndexTRXOld = 0
                                iIndexTRX = 0
                                iKolBaitRX = 0
                                iError = 0
                                Timer1.Interval = 100
                                Timer2.Enabled = True

                                ' Only a device loader byte of 3 is sent the single byte &H38. For
                                ' any other value the user is only warned.
                                If bufferRX(bufferRX(0) - 1) = &H3 Then
                                    Array.Resize(buffFileCOD, 0)
                                    Array.Clear(bufferRX, 0, 128)
                                    SerialPort1.DiscardInBuffer()
                                    bufferTX(0) = &H38
                                    SerialPort1.Write(bufferTX, 0, 1)
                                    bufferRX(0) = 0

                                    If tsmRus.Checked = True Then 'Russian selected
                                        rtbTemp.Text() &= "Обновление не предназначено для данного оборудования!" & vbNewLine
                                    End If
                                    If tsmEng.Checked = True Then 'English selected
                                        rtbTemp.Text() &= "Update is not intended for this equipment!" & vbNewLine
                                    End If
                                    rtbTemp.Select(rtbTemp.Text.Length, 0)
                                    rtbTemp.ScrollToCaret()
                                    If tsmRus.Checked = True Then 'Russian selected
                                        MessageBox.Show("Ошибка! Обновление не предназначено для данного оборудования!", "Внимание!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    End If
                                    If tsmEng.Checked = True Then 'English selected
                                        MessageBox.Show("Error! Update is not intended for this equipment!", "Attention!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    End If
                                Else
                                    Array.Resize(buffFileCOD, 0)


                                    If tsmRus.Checked = True Then 'Russian selected
                                        rtbTemp.Text() &= "Обновление не предназначено для данного оборудования! Отключите прибор!" & vbNewLine
                                    End If
                                    If tsmEng.Checked = True Then 'English selected
                                        rtbTemp.Text() &= "Update is not intended for this equipment! Disconnect the Device!" & vbNewLine
                                    End If
                                    rtbTemp.Select(rtbTemp.Text.Length, 0)
                                    rtbTemp.ScrollToCaret()
                                    If tsmRus.Checked = True Then 'Russian selected
                                        MessageBox.Show("Ошибка! Обновление не предназначено для данного оборудования! Отключите прибор!", "Внимание!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    End If
                                    If tsmEng.Checked = True Then 'English selected
                                        MessageBox.Show("Error! Update is not intended for this equipment! Disconnect the Device!", "Attention!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    End If
                                End If
                            Else

                                Array.Clear(bufferRX, 0, 128)
                                SerialPort1.DiscardInBuffer()
                                iKolBaitRX = 1

                                ' Reset and check Config
                                If cbResetKonfig.Checked Then
                                    bufferTX(0) = &H67
                                    bufferTX(1) = &H5A
                                    bufferTX(2) = &HF2
                                    bufferTX(3) = &H37
                                Else
                                    bufferTX(0) = &H67
                                    bufferTX(1) = &H5A
                                    bufferTX(2) = &HF2
                                    bufferTX(3) = &H36
                                End If

                                SerialPort1.Write(bufferTX, 0, 4)
                                bufferRX(0) = 0
                                iError = 0
                                ' The 5000 ms interval is in force while the device works after
                                ' this command, and the progress bar is scaled to the file length.
                                Timer1.Interval = 5000
                                ProgressBar1.Maximum = buffFileCOD.Length

                                If tsmRus.Checked = True Then 'Russian selected
                                    rtbTemp.Text() &= "Внимание идет очистка Flash!" & vbNewLine
                                End If
                                If tsmEng.Checked = True Then 'English selected
                                    rtbTemp.Text() &= "Warning! Flash is cleaning!" & vbNewLine
                                End If

                                rtbTemp.Select(rtbTemp.Text.Length, 0)
                                rtbTemp.ScrollToCaret()
                                iIndexTRXOld = 0
                                iIndexTRX = 0
                            End If
                        Else
                            ' &H3A asks for the next record. When the byte before it is &H63, the
                            ' loading message is added as well.
                            If bufferRX(bufferRX(0)) = &H3A Then
                                If bufferRX(bufferRX(0) - 1) = &H63 Then

                                    If tsmRus.Checked = True Then 'Russian selected
                                        rtbTemp.Text() &= "Внимание идет загрузка данных!" & vbNewLine
                                    End If
                                    If tsmEng.Checked = True Then 'English selected
                                        rtbTemp.Text() &= "Warning! Data is loading!" & vbNewLine
                                    End If

                                    rtbTemp.Select(rtbTemp.Text.Length, 0)
                                    rtbTemp.ScrollToCaret()

                                End If

                                Array.Clear(bufferRX, 0, 128)
                                ' Sends the record at iIndexTRX, taking its length byte plus 5
                                ' bytes. For example, a length byte of 16 sends 21 bytes, and the
                                ' next record starts 21 bytes later.
                                SerialPort1.Write(buffFileCOD, iIndexTRX, buffFileCOD(iIndexTRX) + 5)
                                iKolBaitRX = 1
                                iIndexTRXOld = iIndexTRX
                                iIndexTRX += buffFileCOD(iIndexTRX) + 5

                                Timer1.Interval = 10
                                bufferRX(0) = 0
                                ProgressBar1.Value = iIndexTRX
                                iError = 0
                            Else
                                ' &H65 makes the record at iIndexTRXOld go out again. iIndexTRX
                                ' does not move.
                                If bufferRX(bufferRX(0)) = &H65 Then
                                    Array.Clear(bufferRX, 0, 128)
                                    SerialPort1.Write(buffFileCOD, iIndexTRXOld, buffFileCOD(iIndexTRXOld) + 5)
                                    iKolBaitRX = 1
                                    Timer1.Interval = 10
                                    bufferRX(0) = 0
                                    iError = 0
                                End If
                            End If
                        End If
                    End If

                End If

            ' btnProdactionKonfig starts here. After the erase, phase 310 resets the device and
            ' returns to phase 10, so the configuration is read again.
            Case 300     ' запуск стер.конфиг.
                iFaza = 310
                sEraseConfig()
            Case 310      ' запуск reset
                iPage = 100000
                iKontrolAdresa = 0
                iFaza = 10
                sResetDOUT()
        End Select

    End Sub

    
End Class
