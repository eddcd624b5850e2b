''' <summary>Configuration files, extended addressing, language and Help.</summary>
Public Class FormTests

    <Fact>
    Sub SavesTheSensorImageAndLoadsASavIntoTheForm()
        Using h As New Harness(SensorReadTests.KnownImage())
            h.WaitForRead()
            ' Nothing keeps the file name the save dialog offers.
            h.Answer(Harness.Type(Nothing))
            h.Form.tsmiSaveKonfToFile.PerformClick()
            Dim offered = h.Form.SaveFileDialog1.FileName
            Assert.Matches("/221004711_\d{6}_\d{6}\.sav$", offered)
            Assert.Equal(SensorReadTests.KnownImage(), File.ReadAllBytes(offered))
            File.Delete(offered)
            Dim typed = Path.Combine(h.Folder, "typed.sav")
            h.Answer(Harness.Type(typed))
            h.Form.tsmiSaveKonfToFile.PerformClick()
            Assert.Equal(SensorReadTests.KnownImage(), File.ReadAllBytes(typed))

            Dim other = SensorReadTests.KnownImage()
            other(1046) = 8
            BitConverter.GetBytes(0).CopyTo(other, 1116)
            SensorReadTests.Nodes(other, 2, {198, 0}, {200, 0}, {300, 3}, {303, 1000000})
            File.WriteAllBytes(typed, other)
            ' No answer is queued, so the watcher closes the open dialog unanswered. The form must
            ' keep the values it read, and the address stays 5.
            h.Form.tsmiLoadKonfFromFile.PerformClick()
            Assert.Equal("5", h.Form.cbAdrrDUT.Text)
            h.Answer(Harness.Type(typed))
            h.Form.tsmiLoadKonfFromFile.PerformClick()
            Assert.Equal("Данные загружены", h.Form.tsslbLoadInd.Text)
            Assert.Equal("8", h.Form.cbAdrrDUT.Text)
            ' Loading a file must also bring the extended-addressing box and the table, not just
            ' the address.
            Assert.False(h.Form.chbExt.Checked)
            Assert.Equal({"1 200 0", "2 300 300"}, SensorReadTests.Rows(h, h.Form.RadioButton3))
        End Using
    End Sub

    <Fact>
    Sub ExtendedAddressingSwapsTheTableAddressesForTheSingleAddress()
        ' A port that does not exist is enough, because this test only toggles controls and reads
        ' their Enabled state.
        Using h As New Harness(port:="/dev/no-such-port")
            h.Form.chbExt.Checked = True
            Assert.True(h.Form.gbExt.Enabled)
            ' Or and And on Booleans fold the three controls' Enabled flags into one assertion
            ' each way.
            Assert.False(h.Form.cbAdrrDUT.Enabled Or h.Form.cbIgnorDUT.Enabled Or h.Form.Label19.Enabled)
            h.Form.chbExt.Checked = False
            Assert.False(h.Form.gbExt.Enabled)
            Assert.True(h.Form.cbAdrrDUT.Enabled And h.Form.cbIgnorDUT.Enabled And h.Form.Label19.Enabled)
        End Using
    End Sub

    <Fact>
    Sub LanguageSwitchesEveryCaptionAndTheNextStartKeepsIt()
        ' The language is set before the harness builds the form, so the form starts in Russian
        ' and the click below is a real switch.
        Harness.Settings.Language = "Rus"
        Using h As New Harness(port:="/dev/no-such-port")
            h.Form.tsmEng.PerformClick()
            Assert.Equal("Eng", Harness.Settings.Language)
            Assert.Equal("Save Configuration Data", h.Form.btnKonfig.Text)
        End Using
        ' This second form stands for the next start. It reads the Language value the click left
        ' in the shared settings, and each caption below must already be English.
        Using h As New Harness(port:="/dev/no-such-port")
            ' Opening the missing port fails and shows a dialog. Waiting for it ensures the form's
            ' start has run, and its text must be in English too.
            h.WaitFor(Function() h.Dialogs.Count > 0)
            Assert.StartsWith("Port open Error: /dev/no-such-port!", h.Dialogs(0))
            Assert.Equal({"File", "Settings", "Help"}, h.Form.MenuStrip1.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
            Assert.Equal({"Information", "Configuration", "Taring", "Software Update"}, h.Form.TabControl1.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text))
            Assert.Equal({"Add Record", "Current Record Up", "Firmware update"}, {h.Form.btnAddZapis.Text, h.Form.btnAppZapis.Text, h.Form.btnUpdate.Text})
            h.Form.tsmRus.PerformClick()
            Assert.Equal("Rus", Harness.Settings.Language)
            Assert.Equal({"Файл", "Настройки", "Справка"}, h.Form.MenuStrip1.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
            Assert.Equal({"Добавить запись", "Текущую запись на позицию вверх", "Обновление встроенного ПО"}, {h.Form.btnAddZapis.Text, h.Form.btnAppZapis.Text, h.Form.btnUpdate.Text})
        End Using
    End Sub

    <Fact>
    Sub HelpShowsTheVersionAndWhatEachTabDoes()
        Harness.Settings.Language = "Rus"
        Using h As New Harness(port:="/dev/no-such-port")
            h.Pump(300)
            h.Form.ОПрограммеToolStripMenuItem.PerformClick()
            ' The About dialog's text is compared whole, version included.
            Assert.Equal("TELVETIA DPS 485 User Configurator v1.2", h.Dialogs.Last())
            h.Form.ПросмотрСправкиToolStripMenuItem.PerformClick()
            Assert.StartsWith("Информация: тип, серийный номер", h.Dialogs.Last())
            h.Form.tsmEng.PerformClick()
            h.Form.ПросмотрСправкиToolStripMenuItem.PerformClick()
            Assert.StartsWith("Information: the sensor's type", h.Dialogs.Last())
            ' The language is switched back to Rus because the shared setting outlives this test,
            ' and later tests such as WaitForRead compare Russian captions.
            h.Form.tsmRus.PerformClick()
        End Using
    End Sub
End Class
