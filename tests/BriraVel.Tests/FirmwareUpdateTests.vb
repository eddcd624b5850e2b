''' <summary>The firmware update through the stand-in's boot loader (hardware 5, loader 2).</summary>
Public Class FirmwareUpdateTests

    ''' <summary>A .cod file: three records (length byte N, N+4 more bytes), then the closing record
    ''' 0, device type, loader version, firmware version 9, hardware version.</summary>
    Private Shared Function CodFile(loader As Byte, hardware As Byte) As Byte()
        Dim cod As New List(Of Byte)
        For r = 1 To 3
            cod.Add(8)
            cod.AddRange(Enumerable.Range(r * 16, 12).Select(Function(b) CByte(b)))
        Next
        cod.AddRange({0, &H1D, loader, 9, hardware})
        Return cod.ToArray()
    End Function

    Private Shared Sub Update(h As Harness, cod As Byte())
        Dim file = Path.Combine(h.Folder, "firmware.cod")
        IO.File.WriteAllBytes(file, cod)
        ' The answer is queued before the click so that the file dialog the button opens gets this
        ' path typed in.
        h.Answer(Harness.Type(file))
        h.Click(h.Form.btnUpdate)
    End Sub

    <Fact>
    Sub UpdatesThroughTheLoaderAndTheBoxDecidesWhetherTheSettingsSurvive()
        ' Both checkbox states run, each on a fresh harness and a fresh copy of the known image.
        For Each eraseSettings In {False, True}
            Using h As New Harness(SensorReadTests.KnownImage())
                h.WaitForRead()
                h.Form.cbResetKonfig.Checked = eraseSettings
                Dim cod = CodFile(2, 5)
                Update(h, cod)
                h.WaitFor(Function() h.Form.rtbTemp.Text.Contains("Обновление прошло успешно."), 30)
                For Each line In {"Тип устройства: 29", "Версия аппаратной части: 1,5", "Версия загрузчика в устройстве: 1,2",
                                  "Прошивка для типа устройства: 29", "Прошивка для версии загрузчика: 1,2", "Версия загружаемой прошивки: 1,9",
                                  "Прошивка для версии аппаратной части: 1,5", "Внимание идет очистка Flash!", "Внимание идет загрузка данных!"}
                    Assert.Contains(line, h.Form.rtbTemp.Text)
                Next
                h.WaitFor(Function() h.Form.lbVer2.Text = "Версия прошивки: 1,9")
                Assert.Equal(cod, File.ReadAllBytes(h.ImagePath & ".cod"))
                Dim settings = File.ReadAllBytes(h.ImagePath).Skip(1024).Take(1024)
                Assert.Equal(If(eraseSettings, Enumerable.Repeat(CByte(&HFF), 1024), SensorReadTests.KnownImage().Skip(1024).Take(1024)), settings)
            End Using
        Next
    End Sub

    <Fact>
    Sub OtherEquipmentASilentLoaderAndAShortFileStopTheUpdate()
        Using h As New Harness(SensorReadTests.KnownImage())
            h.WaitForRead()
            h.Form.cbResetKonfig.Checked = True
            Update(h, CodFile(2, 6))
            h.WaitFor(Function() h.Form.btnUpdate.Enabled)
            Assert.Contains("Обновление не предназначено для данного оборудования!", h.Form.rtbTemp.Text)
            Assert.StartsWith("Ошибка! Обновление не предназначено для данного оборудования!", h.Dialogs.Last())
            h.Pump(500)
            Assert.False(File.Exists(h.ImagePath & ".cod"))
            Assert.Equal(SensorReadTests.KnownImage(), File.ReadAllBytes(h.ImagePath))
        End Using
        Using h As New Harness(SensorReadTests.KnownImage())
            h.WaitForRead()
            Update(h, CodFile(2, 5))
            h.WaitFor(Function() h.Form.rtbTemp.Text.Contains("Внимание идет загрузка данных!"))
            h.Device.Silent = True
            h.WaitFor(Function() h.Form.rtbTemp.Text.Contains("Загрузка данных не закончена! Повторите операцию обновления ПО!"))
            Assert.Equal("Ошибка! Загрузка данных не закончена! Повторите операцию обновления ПО!", h.Dialogs.Last())
            Assert.True(h.Form.btnUpdate.Enabled)
        End Using
        Using h As New Harness(SensorReadTests.KnownImage())
            h.WaitForRead()
            ' The log is preset so any line the update writes would show. A three-byte file must
            ' leave it, the button and the status as they were.
            h.Form.rtbTemp.Text = "журнал"
            Update(h, {1, 2, 3})
            h.Pump(500)
            Assert.Equal("журнал", h.Form.rtbTemp.Text)
            Assert.True(h.Form.btnUpdate.Enabled)
            Assert.Equal("Загрузка завершена", h.Form.tsslbLoadInd.Text)
        End Using
    End Sub
End Class
