''' <summary>The taring tables on the form and their .sat files.</summary>
Public Class TaringTableTests

    Private Shared Sub MakeCurrent(h As Harness, row As Integer)
        ' The grid's tab is selected first so the grid is shown before its current cell is set;
        ' column 1 holds the reading.
        h.Form.TabControl1.SelectedTab = h.Form.TabPage3
        h.Form.DataGridView1.CurrentCell = h.Form.DataGridView1.Rows(row).Cells(1)
    End Sub

    <Fact>
    Sub AddsReadingsDeletesAfterYesAndWorksOnTheChosenTable()
        Using h As New Harness(SensorReadTests.KnownImage())
            h.WaitForRead()
            ' New rows go into the table whose radio button is checked.
            h.Form.RadioButton3.Checked = True
            ' ComboBox1 supplies the load for added rows.
            h.Form.ComboBox1.Text = "2000"
            For Each mv In {1000, 1500}
                h.SetInput(mv)
                ' Each click adds the present input as a reading; the first row gets load 0 and
                ' the second gets the chosen 2000.
                h.Click(h.Form.btnAddZapis)
            Next
            Assert.Equal({"1 1000 0", "2 1500 2000"}, SensorReadTests.Rows(h, h.Form.RadioButton3))

            h.Form.RadioButton1.Checked = True
            MakeCurrent(h, 1)
            ' Answers are used in order: No for the first prompt, Yes for the second.
            h.Answer(Harness.Press("No"), Harness.Press("Yes"))
            h.Click(h.Form.btnDeleteZap)
            Assert.Equal(3, h.Table(h.Form.RadioButton1).Rows.Count)
            h.Click(h.Form.btnDeleteZap)
            Assert.Equal("Вы хотите удалить текущую запись?", h.Dialogs(1))
            ' Deleting the row with reading 2000 renumbers the rest, so 3000 becomes number 2.
            Assert.Equal({"1 1000 0", "2 3000 250"}, SensorReadTests.Rows(h, h.Form.RadioButton1))

            h.Answer(Harness.Press("No"), Harness.Press("Yes"))
            h.Click(h.Form.btnDeleteAllZap)
            ' Deleting all also asks first, and No keeps both rows.
            Assert.Equal(2, h.Table(h.Form.RadioButton1).Rows.Count)
            h.Click(h.Form.btnDeleteAllZap)
            Assert.Empty(h.Table(h.Form.RadioButton1).Rows)
            ' Only the chosen table was cleared.
            Assert.Equal({"1 500 0", "2 1500 2000"}, SensorReadTests.Rows(h, h.Form.RadioButton2))
        End Using
    End Sub

    <Fact>
    Sub MovesTheCurrentRecordUpAndDownButNotPastTheEnds()
        Using h As New Harness(SensorReadTests.KnownImage())
            h.WaitForRead()
            h.Form.RadioButton1.Checked = True
            MakeCurrent(h, 1)
            h.Click(h.Form.btnAppZapis)
            ' Up swaps the current row with the one above while the numbers stay in place, and the
            ' current row follows to index 0.
            Assert.Equal({"1 2000 500", "2 1000 0", "3 3000 250"}, SensorReadTests.Rows(h, h.Form.RadioButton1))
            Assert.Equal(0, h.Form.DataGridView1.CurrentRow.Index)
            ' At the top, Up changes nothing.
            h.Click(h.Form.btnAppZapis)
            Assert.Equal({"1 2000 500", "2 1000 0", "3 3000 250"}, SensorReadTests.Rows(h, h.Form.RadioButton1))
            MakeCurrent(h, 1)
            h.Click(h.Form.btnDownZapis)
            Assert.Equal({"1 2000 500", "2 3000 250", "3 1000 0"}, SensorReadTests.Rows(h, h.Form.RadioButton1))
            Assert.Equal(2, h.Form.DataGridView1.CurrentRow.Index)
            ' At the bottom, Down changes nothing.
            h.Click(h.Form.btnDownZapis)
            Assert.Equal({"1 2000 500", "2 3000 250", "3 1000 0"}, SensorReadTests.Rows(h, h.Form.RadioButton1))
        End Using
    End Sub

    <Fact>
    Sub SavesAndLoadsAllThreeTablesAsSatFiles()
        ' No sensor is needed here, because the tables are filled directly.
        Using h As New Harness(port:="/dev/no-such-port")
            Dim tables = {h.Form.RadioButton1, h.Form.RadioButton2, h.Form.RadioButton3}.Select(AddressOf h.Table).ToArray()
            tables(0).Rows.Add(1, 100, 0) : tables(0).Rows.Add(2, 900, 12.5D)
            tables(2).Rows.Add(1, 40, 0)
            Dim sat = Path.Combine(h.Folder, "tables.sat")
            ' With no answer queued the save dialog is cancelled, so no file is written.
            h.Form.tsmiSaveTarrToFile.PerformClick()
            Assert.False(File.Exists(sat))
            h.Answer(Harness.Type(sat))
            h.Form.tsmiSaveTarrToFile.PerformClick()
            Assert.Equal("Данные сохранены", h.Form.tsslbLoadInd.Text)

            ' The tables are changed after the save so that the load can be seen to replace all
            ' three.
            tables(0).Clear() : tables(2).Rows.Add(2, 50, 1)
            ' A cancelled load leaves the tables as they are.
            h.Form.tsmiLoadTarrFromFile.PerformClick()
            Assert.Empty(tables(0).Rows)
            h.Answer(Harness.Type(sat))
            h.Form.tsmiLoadTarrFromFile.PerformClick()
            Assert.Equal("Данные загружены", h.Form.tsslbLoadInd.Text)
            ' 12.5 comes back as "12,5" in the current culture's format.
            Assert.Equal({"1 100 0", "2 900 12,5"}, SensorReadTests.Rows(h, h.Form.RadioButton1))
            Assert.Empty(SensorReadTests.Rows(h, h.Form.RadioButton2))
            ' The row added to table 3 after the save is gone.
            Assert.Equal({"1 40 0"}, SensorReadTests.Rows(h, h.Form.RadioButton3))

            ' A reading that is not a number makes the whole load fail.
            File.WriteAllText(sat, "1 сто 0" & vbCrLf)
            h.Answer(Harness.Type(sat))
            h.Form.tsmiLoadTarrFromFile.PerformClick()
            Assert.Equal("Ошибка! Данные не загружены!", h.Form.tsslbLoadInd.Text)
        End Using
    End Sub
End Class
