''' <summary>The jobs that write the sensor, against its stand-in; each reads the stand-in's image file afterwards.</summary>
Public Class SensorWriteTests

    ''' <summary>Clicks the save button, then waits for the write and the read that follows it.</summary>
    Private Shared Sub SaveAndReread(h As Harness, button As Button)
        h.Click(button)
        ' A write ends with its own status text; WaitForRead then waits for the read that follows,
        ' so the controls show what the sensor now holds.
        h.WaitFor(Function() h.Form.tsslbLoadInd.Text = "Запись данных завершена", 60)
        h.WaitForRead()
    End Sub

    <Fact>
    Sub SavesTheEditedConfigurationAndShowsItAfterTheReread()
        Using h As New Harness(SensorReadTests.KnownImage())
            h.WaitForRead()
            h.Form.cbPorogFiltr.Text = "2,5"
            h.Form.cbAdrrDUT.Text = "7"
            h.Form.cbTerm485.Checked = False
            h.Form.cbUp485.Checked = True
            SaveAndReread(h, h.Form.btnKonfig)
            ' The edited values only return through the reread, so the checks below prove a round
            ' trip through the image file.
            Dim image = File.ReadAllBytes(h.ImagePath)
            ' "2,5" is stored in tenths as 25.
            Assert.Equal(25, BitConverter.ToInt16(image, 1120))
            Assert.Equal(7, image(1046))
            Assert.Equal({&H8, &H8}, {image(1037), image(1039)})
            Assert.Equal({2, 0}, {image(1026), image(1027)})
            ' The save stamps today's day, month and two-byte year into the date bytes.
            Assert.Equal({Today.Day, Today.Month, Today.Year}, {image(1076), image(1077), BitConverter.ToInt16(image, 1078)})
            Assert.Equal({"2,5", "7"}, {h.Form.cbPorogFiltr.Text, h.Form.cbAdrrDUT.Text})
            Assert.False(h.Form.cbTerm485.Checked)
            Assert.True(h.Form.cbUp485.Checked)
            Assert.Equal($"Дата калибровки: {Today.Day}.{Today.Month}.{Today.Year}", h.Form.lbDateKalibr.Text)
        End Using
    End Sub

    <Fact>
    Sub SavesTheTablesAsNodeTablesAndShowsTheirRowsAfterTheReread()
        Using h As New Harness(SensorReadTests.KnownImage())
            h.WaitForRead()
            Dim third = h.Table(h.Form.RadioButton3)
            ' The third table starts empty. Rows 2 and 3 each add 50 over a width of 100, so
            ' together they form one straight segment.
            For Each row In {({1, 100, 0}), ({2, 200, 50}), ({3, 300, 50}), ({4, 400, 100})}
                third.Rows.Add(row(0), row(1), row(2))
            Next
            SaveAndReread(h, h.Form.btnKalibrTarir)
            Dim image = File.ReadAllBytes(h.ImagePath)
            ' &HAA0 is the third table's block (&H800 + 2 × &H150); each of the five nodes is read
            ' as a reading followed by a float slope.
            Dim nodes = Enumerable.Range(0, 5).Select(Function(i) $"{BitConverter.ToUInt32(image, &HAA0 + 8 * i)} {BitConverter.ToSingle(image, &HAA4 + 8 * i)}")
            ' Traced: the slope 50 / (200 − 100) = 0.5 holds up to 300, so one node at 300
            ' replaces two rows, and 100 / (400 − 300) = 1. The brackets lie 1% outside the range,
            ' at 99 and 404.
            Assert.Equal({"99 0", "100 0", "300 0,5", "400 1", "404 1000000"}, nodes)
            Assert.Equal({"1 1000 0", "2 2000 500", "3 3000 250"}, SensorReadTests.Rows(h, h.Form.RadioButton1))
            Assert.Equal({"1 500 0", "2 1500 2000"}, SensorReadTests.Rows(h, h.Form.RadioButton2))
            ' Rebuilt from the nodes, the merged segment comes back as a single row: 0.5 × (300 −
            ' 100) = 100.
            Assert.Equal({"1 100 0", "2 300 100", "3 400 100"}, SensorReadTests.Rows(h, h.Form.RadioButton3))
        End Using
    End Sub

    <Fact>
    Sub EachTableRuleGivesItsMessageAndSendsNothing()
        Using h As New Harness(SensorReadTests.KnownImage())
            h.WaitForRead()
            Dim first = h.Table(h.Form.RadioButton1)
            ' Each action breaks one rule on the first table, and its key is the message expected
            ' for that break.
            Dim cases As New Dictionary(Of String, Action) From {
                {"Нагрузка в первой строке должна быть равен 0", Sub() first.Rows(0)(2) = 5},
                {"Объем во второй и далее строках не должен быть равен 0 или отрицательный.", Sub() first.Rows(2)(2) = 0},
                {"Предыдущее значение детектора не может быть больше либо равно следующему.", Sub() first.Rows(2)(1) = 2000},
                {"Ошибка в формате чисел.", Sub() first.Rows(1)(2) = DBNull.Value}}
            ' Each pass first restores the valid rows 1000/0, 2000/500 and 3000/250, so every rule
            ' is tested alone and the dictionary's order does not matter.
            For Each rule In cases
                For r = 0 To 2
                    first.Rows(r)(1) = 1000 * (r + 1)
                    first.Rows(r)(2) = {0, 500, 250}(r)
                Next
                rule.Value.Invoke()
                h.Click(h.Form.btnKalibrTarir)
                ' EndsWith allows for text in front of the message.
                Assert.EndsWith(rule.Key, h.Dialogs.Last())
                ' After the pause the status still shows the last read, so no write was started.
                h.Pump(800)
                Assert.Equal("Загрузка завершена", h.Form.tsslbLoadInd.Text)
            Next
            Assert.Equal(4, h.Dialogs.Count)
            ' The image file is byte for byte the original, so none of the refused saves sent
            ' anything.
            Assert.Equal(SensorReadTests.KnownImage(), File.ReadAllBytes(h.ImagePath))
        End Using
    End Sub

    <Fact>
    Sub ASensorWithAnotherPasswordRefusesAccessAndNothingIsWritten()
        Dim image = SensorReadTests.KnownImage()
        ' 5 and 6 differ from the 2 and 0 in KnownImage, and with them the save is refused.
        image(1026) = 5 : image(1027) = 6
        Using h As New Harness(image)
            h.WaitForRead()
            h.Click(h.Form.btnKonfig)
            h.WaitFor(Function() h.Form.tsslbLoadInd.Text = "В доступе отказано!")
            ' The pause shows that the refusal is not replaced by a later status.
            h.Pump(1500)
            Assert.Equal("В доступе отказано!", h.Form.tsslbLoadInd.Text)
            Assert.Equal(image, File.ReadAllBytes(h.ImagePath))
        End Using
    End Sub

    <Fact>
    Sub FactorySettingsEraseTheSettingsAfterYesOnlyAndASaveWritesTheErasedThresholdsBack()
        Using h As New Harness(SensorReadTests.KnownImage())
            h.WaitForRead()
            h.Answer(Harness.Press("No"))
            h.Click(h.Form.btnProdactionKonfig)
            ' After No the image stays unchanged.
            h.Pump(1500)
            Assert.Equal(SensorReadTests.KnownImage(), File.ReadAllBytes(h.ImagePath))

            h.Answer(Harness.Press("Yes"))
            h.Click(h.Form.btnProdactionKonfig)
            ' Yes restarts the search for the device before a new read.
            h.WaitFor(Function() h.Form.tsslbLoadInd.Text = "Поиск устройства")
            h.WaitForRead()
            ' Index 1 is the second prompt, because index 0 was the one answered No.
            Assert.Equal("Установить заводские настройки датчика? (Внимание! Пароль будет сброшен!)", h.Dialogs(1))
            Assert.All(File.ReadAllBytes(h.ImagePath).Skip(1024).Take(1024), Sub(b) Assert.Equal(&HFF, b))
            Assert.Equal("255", h.Form.cbAdrrDUT.Text)
            ' Erased bytes read as their largest values: 255 for the day and the month, and 65535
            ' for the two-byte year.
            Assert.Equal("Дата калибровки: 255.255.65535", h.Form.lbDateKalibr.Text)

            SaveAndReread(h, h.Form.btnKonfig)
            Dim image = File.ReadAllBytes(h.ImagePath)
            ' The save writes the erased 0xFF bytes at 1124–1127 back unchanged.
            Assert.All(image.Skip(1124).Take(4), Sub(b) Assert.Equal(&HFF, b))
            ' CInt makes this an Integer array, matching the element type of the expected array.
            Assert.Equal({Today.Day, Today.Month}, {CInt(image(1076)), image(1077)})
        End Using
    End Sub

    <Fact>
    Sub AShortSavIsNotLoadedAndTheNextConfigurationSaveWritesTheFormsValues()
        Using h As New Harness(SensorReadTests.KnownImage())
            h.WaitForRead()
            Dim shortSav = Path.Combine(h.Folder, "short.sav")
            ' A 100-byte file of zeros, too short to load as a configuration.
            File.WriteAllBytes(shortSav, New Byte(99) {})
            h.Answer(Harness.Type(shortSav))
            h.Form.tsmiLoadKonfFromFile.PerformClick()
            Assert.Equal("Ошибка! Данные не загружены!", h.Form.tsslbLoadInd.Text)
            SaveAndReread(h, h.Form.btnKonfig)
            Dim image = File.ReadAllBytes(h.ImagePath)
            ' The save writes the form's address, which is still 5 from the earlier read, because
            ' the failed load changed nothing.
            Assert.Equal(5, image(1046))
            Assert.Equal({Today.Day, Today.Month}, {CInt(image(1076)), image(1077)})
        End Using
    End Sub
End Class
