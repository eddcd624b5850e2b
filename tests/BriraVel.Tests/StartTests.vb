''' <summary>
''' Checks the first start after the saved settings are reset: the form opens in Russian, with
''' Russian tab names and the Russian menu item checked, and a port that cannot open gives exactly
''' one error dialog.
''' </summary>
Public Class StartTests
    <Fact>
    Sub OpensInRussianFromTheDefaultSettingAndReportsAPortThatCannotOpen()
        Harness.Settings.Reset()
        Using h As New Harness(port:="/dev/no-such-port")
            h.WaitFor(Function() h.Dialogs.Count > 0)
            Assert.Equal({"Информация", "Конфигурация", "Тарировка", "Обновление ПО"},
                         h.Form.TabControl1.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text))
            Assert.Equal("Ошибка открытия порта: /dev/no-such-port! Выберите в настройках действующий COM порт!", h.Dialogs.Single())
            Assert.True(h.Form.tsmRus.Checked)
        End Using
    End Sub
End Class
