''' <summary>The jobs that read the sensor, against its stand-in.</summary>
Public Class SensorReadTests

    ''' <summary>An image with known settings, table 1 of three segments, table 2 of one, table 3 erased.</summary>
    Friend Shared Function KnownImage() As Byte()
        ' Bytes not set here keep whatever Harness.ErasedImage holds; only the fields that the
        ' read and write tests assert are filled in.
        Dim image = Harness.ErasedImage()
        ' The access test changes these two bytes to 5 and 6 to get a refusal, and the save tests
        ' check that a save leaves them as they are.
        image(1026) = 2 : image(1027) = 0
        ' These bytes go with the four check boxes that the read test checks; after a save with
        ' termination off and pull-up on, 1037 and 1039 both hold &H8.
        image(1037) = &H80 : image(1038) = &H4 : image(1039) = &H8
        image(1046) = 5
        BitConverter.GetBytes(19200UI).CopyTo(image, 1048)
        ' Day, month and a two-byte year, which the read test expects joined with dots on the
        ' calibration date line.
        image(1076) = 3 : image(1077) = 4 : BitConverter.GetBytes(CShort(2025)).CopyTo(image, 1078)
        ' The first and third addresses show as 11 and 13, but the second is expected as "-" even
        ' though 1101 holds 12.
        image(1100) = 11 : image(1101) = 12 : image(1102) = 13
        BitConverter.GetBytes(5).CopyTo(image, 1116)
        ' Kept in tenths: 32 shows as "3,2" (the save test writes "2,5" here as 25), and 16 beside
        ' it is expected as the "1,6" detector value.
        BitConverter.GetBytes(CShort(32)).CopyTo(image, 1120)
        BitConverter.GetBytes(CShort(16)).CopyTo(image, 1122)
        ' 1124–1127 are the bytes that the factory-settings test expects to stay 0xFF after erased
        ' settings are saved.
        BitConverter.GetBytes(CShort(100)).CopyTo(image, 1124)
        BitConverter.GetBytes(CShort(50)).CopyTo(image, 1126)
        ' Each table is bracketed by an extra node 1% below its first reading with slope 0 and one
        ' 1% above its last with slope 1000000, and the rebuilt rows drop both. A row's load is
        ' the slope times the width of the segment ending there: 0.5 × (2000 − 1000) = 500 and
        ' 0.25 × (3000 − 2000) = 250.
        Nodes(image, 0, {990, 0}, {1000, 0}, {2000, 0.5}, {3000, 0.25}, {3030, 1000000})
        ' Same shape: 2 × (1500 − 500) = 2000. Table 3 keeps its erased bytes, which the read test
        ' expects to give no rows.
        Nodes(image, 1, {495, 0}, {500, 0}, {1500, 2}, {1515, 1000000})
        Return image
    End Function

    ''' <summary>Writes a node table (reading, slope) as the sensor keeps it: 8 bytes a node at 0x800 + 0x150 * table.</summary>
    Friend Shared Sub Nodes(image As Byte(), table As Integer, ParamArray nodes As Double()())
        For i = 0 To nodes.Length - 1
            ' Node i of table t starts at &H800 + &H150·t + 8·i, so table 2's block begins at
            ' &HAA0. It holds the reading as a 4-byte unsigned integer, followed by the slope as a
            ' 4-byte float.
            BitConverter.GetBytes(CUInt(nodes(i)(0))).CopyTo(image, &H800 + &H150 * table + 8 * i)
            BitConverter.GetBytes(CSng(nodes(i)(1))).CopyTo(image, &H800 + &H150 * table + 8 * i + 4)
        Next
    End Sub

    Friend Shared Function Rows(h As Harness, table As RadioButton) As String()
        ' Each DataRow is flattened to its values joined by spaces, such as "2 2000 500" for
        ' number, reading and load. Values are formatted with the current culture, so 12.5 appears
        ' as "12,5".
        Return h.Table(table).Rows.Cast(Of DataRow)().
            Select(Function(r) String.Join(" ", r.ItemArray)).ToArray()
    End Function

    <Fact>
    Sub FindsTheSensorAndShowsItsInformation()
        Using h As New Harness(KnownImage())
            ' The starting text is captured before the handler is attached, so the first state is
            ' not lost.
            Dim states As New List(Of String) From {h.Form.tsslbLoadInd.Text}
            ' Only real changes are recorded, so setting the same text twice in a row adds
            ' nothing.
            AddHandler h.Form.tsslbLoadInd.TextChanged, Sub() If states.LastOrDefault() <> h.Form.tsslbLoadInd.Text Then states.Add(h.Form.tsslbLoadInd.Text)
            h.WaitForRead()
            ' Distinct also drops a state that comes back later, so only the order of first
            ' appearance is checked.
            Assert.Equal({"Поиск устройства", "Загрузка конфигурации", "Загрузка завершена"}, states.Distinct())
            Assert.Equal("Тип прибора: TELVETIA DPS 485", h.Form.lbTipPrib.Text)
            Assert.Equal("Серийный номер: 221004711", h.Form.lbSerNomer.Text)
            Assert.Equal("Версия конфигурации: 1,3", h.Form.lbVer1.Text)
            Assert.Equal("Версия прошивки: 1,7", h.Form.lbVer2.Text)
            Assert.Equal("Версия протокола: 1,2", h.Form.lbVer3.Text)
            Assert.Equal("Версия аппаратной части: 1,5", h.Form.lbVer4.Text)
            Assert.Equal("Дата калибровки: 3.4.2025", h.Form.lbDateKalibr.Text)
        End Using
    End Sub

    <Fact>
    Sub ShowsTheSettingsAndRebuildsTheTablesFromTheNodes()
        Using h As New Harness(KnownImage())
            h.WaitForRead()
            Assert.Equal("3,2", h.Form.cbPorogFiltr.Text)
            Assert.Equal("1,6", h.Form.cbDetector.Text)
            Assert.Equal("5", h.Form.cbAdrrDUT.Text)
            Assert.Equal("19200", h.Form.cbSpeedOmni.Text)
            Assert.True(h.Form.cbTerm485.Checked)
            Assert.False(h.Form.cbUp485.Checked)
            Assert.True(h.Form.cbIgnorDUT.Checked)
            Assert.True(h.Form.chbExt.Checked)
            Assert.Equal({"11", "-", "13"}, {h.Form.cbAdr11.Text, h.Form.cbAdr12.Text, h.Form.cbAdr13.Text})
            ' Rows are numbered from 1, and the bracket nodes at 990 and 3030 do not show.
            Assert.Equal({"1 1000 0", "2 2000 500", "3 3000 250"}, Rows(h, h.Form.RadioButton1))
            Assert.Equal({"1 500 0", "2 1500 2000"}, Rows(h, h.Form.RadioButton2))
            ' An erased table gives no rows rather than an error.
            Assert.Empty(Rows(h, h.Form.RadioButton3))
        End Using
    End Sub

    <Fact>
    Sub LiveReadingsFollowTheInputVoltage()
        Using h As New Harness(KnownImage())
            h.WaitForRead()
            h.SetInput(900)
            ' The expected pressures for 900 and 1200 follow from the settings written by
            ' KnownImage.
            Assert.Equal("Давление, кПа: 155", h.Form.Label1.Text)
            h.SetInput(1200)
            Assert.Equal("Давление, кПа: 222", h.Form.Label1.Text)
        End Using
    End Sub

    <Fact>
    Sub RereadBlockShowsAValueChangedInTheSensor()
        Using h As New Harness(KnownImage())
            h.WaitForRead()
            ' SyncLock on the array serializes this write only with code that locks the same array
            ' object.
            SyncLock h.Device.Image
                h.Device.Image(1046) = 9
            End SyncLock
            ' The address box can only become "9" if the block reread fetches the changed byte
            ' from the sensor.
            h.Click(h.Form.btnReloadDat)
            h.WaitFor(Function() h.Form.cbAdrrDUT.Text = "9")
        End Using
    End Sub

    <Fact>
    Sub PortSettingsKeepUseOrRefuseThePortAnswered()
        Using h As New Harness(KnownImage())
            h.WaitForRead()
            Dim port = h.Form.SerialPort1.PortName
            ' An empty answer is expected to list the available ports and keep the open port and
            ' the timer running.
            h.Answer(Harness.Type(""))
            h.Form.tsmComPort.PerformClick()
            Assert.Contains("Доступные порты: ", h.Dialogs.Last())
            Assert.True(h.Form.SerialPort1.IsOpen And h.Form.Timer1.Enabled)

            h.Answer(Harness.Type("/dev/no-such-port"))
            h.Form.tsmComPort.PerformClick()
            ' Three dialogs: the two port prompts, then the error for the port that cannot open.
            h.WaitFor(Function() h.Dialogs.Count = 3)
            Assert.Equal("Ошибка открытия порта: /dev/no-such-port! Выберите в настройках действующий COM порт!", h.Dialogs.Last())
            ' A failed open leaves the port closed, the timer stopped and the saved port setting
            ' unchanged.
            Assert.False(h.Form.SerialPort1.IsOpen Or h.Form.Timer1.Enabled)
            Assert.Equal(port, Harness.Settings.ComPort)

            ' The setting is changed first, so the next check shows the chosen port being saved
            ' rather than an old value.
            Harness.Settings.ComPort = "COM1"
            h.Answer(Harness.Type(port))
            h.Form.tsmComPort.PerformClick()
            Assert.Equal(port, Harness.Settings.ComPort)
            ' Choosing the working port again restarts the read through to its end.
            h.WaitFor(Function() h.Form.tsslbLoadInd.Text = "Загрузка завершена")
        End Using
    End Sub

    <Fact>
    Sub OffsetIs200LessTheInputVoltage()
        Using h As New Harness(KnownImage())
            h.WaitForRead()
            h.SetInput(150)
            h.Click(h.Form.btOffset)
            ' The offset is 200 minus the input: 200 − 150 = 50, and 200 − 250 = −50.
            Assert.Equal("50", h.Form.tbOffset.Text)
            h.SetInput(250)
            h.Click(h.Form.btOffset)
            Assert.Equal("-50", h.Form.tbOffset.Text)
        End Using
    End Sub
End Class
