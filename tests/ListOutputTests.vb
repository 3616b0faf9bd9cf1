Imports System.Text

''' <summary>Issue jobs 10, 11, 14, 15 and 16: narrowing, outputs, the output grid's menu, the log and kept settings.</summary>
Public Class ListOutputTests
    Implements IDisposable

    Private ReadOnly program As New ListWindowFixture
    ''' <summary>
    ''' CSV and TSV outputs are read back in this encoding.
    ''' </summary>
    Private ReadOnly ShiftJis As Encoding = Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' Checks each listed column in the narrowing list and selects the first; the narrowing grid
    ''' then gets one column per checked column.
    ''' </summary>
    Private Shared Sub Narrow(ByVal list As frmList, ByVal ParamArray columns As String())
        For Each column As String In columns
            list.lstNarrowColumn.SetItemChecked(list.lstNarrowColumn.Items.IndexOf(column), True)
        Next
        list.lstNarrowColumn.SelectedItem = columns(0)
    End Sub

    <Fact>
    Public Sub PastedNarrowingValuesLimitTheRowsAndABlankMatchesEmptyOrNull()
        Dim list As frmList = program.OpenList("customers")
        Narrow(list, "name", "region")
        Assert.Equal({"name", "region"}, list.grdNarrowData.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText))
        Clipboard.Clear()
        ' With the clipboard empty, the paste item is expected to be disabled.
        Raise(list.mnuNarrow, "OnOpening", New ComponentModel.CancelEventArgs())
        Assert.False(list.mnuitemNarrowPaste.Enabled)
        ' As a spreadsheet copies it: an empty first field, and a line break at the end.
        Clipboard.SetText("佐藤食品" & vbTab & vbLf & " 鈴木物産 " & vbTab & "関西" & vbCrLf & "山田商店" & vbTab & "関西" & vbCrLf & vbTab & "関西" & vbCrLf)
        list.grdNarrowData.CurrentCell = list.grdNarrowData(0, 0)
        Raise(list.mnuNarrow, "OnOpening", New ComponentModel.CancelEventArgs())
        ' The paste gives four rows (佐藤食品 with an empty region, a padded 鈴木物産, 山田商店, and an empty
        ' name with 関西). The trailing line break adds none, so the count of 5 includes the grid's
        ' blank new row.
        list.mnuitemNarrowPaste.PerformClick()
        Assert.Equal("山田商店", list.grdNarrowData(0, 2).Value)
        Assert.Equal({"", "関西"}, {list.grdNarrowData(0, 3).Value, list.grdNarrowData(1, 3).Value})
        Assert.Equal(5, list.grdNarrowData.Rows.Count)
        list.chkTrim.Checked = True
        ' With trimming, " 鈴木物産 " matches, giving ids 2 and 3. Without it, only 3 matches.
        list.btnRefresh.PerformClick()
        Assert.Empty(program.Watcher.Messages)
        Assert.Equal({"2", "3"}, ListWindowFixture.Cells(list, 0))
        list.chkTrim.Checked = False
        list.btnRefresh.PerformClick()
        Assert.Equal({"3"}, ListWindowFixture.Cells(list, 0))

        list.mnuitemNarrowAllSelect.PerformClick()
        list.mnuitemNarrowCopy.PerformClick()
        Assert.Contains("山田商店", Clipboard.GetText())
        ' Cut copies the cells and then empties them, so 山田商店 is gone from the grid.
        list.mnuitemNarrowCut.PerformClick()
        Assert.Null(list.grdNarrowData(0, 2).Value)
        list.grdNarrowData(0, 0).Value = "it's"
        ' A single quote in a narrowing value is refused with a message before any rows are shown.
        list.btnRefresh.PerformClick()
        Assert.Equal(Texts.Message.ILLEGAL_SEARCH_CONDITION_CHAR, program.Watcher.Messages.Single())
    End Sub

    <Fact>
    Public Sub CsvAndTsvHoldTheHeaderAndRowsInShiftJis()
        Dim logged As Integer = Db.LogCount("CSVダウンロード")
        Dim list As frmList = program.OpenList("sales")
        ListWindowFixture.Output(list, "item_name|" & Texts.FormParts.COMBO_GROUPBY_ALL, "amount|" & Texts.FormParts.COMBO_GROUPBY_SUM)
        list.cmbSortColumn1.SelectedItem = "item_name"
        list.btnRefresh.PerformClick()
        ' Fixed temporary names are deleted first, so the files read back come from this run only.
        Dim csv As String = Path.Combine(Path.GetTempPath(), "tablessearch-test.csv")
        Dim tsv As String = Path.Combine(Path.GetTempPath(), "tablessearch-test.tsv")
        File.Delete(csv)
        File.Delete(tsv)
        ' The watcher types this path into the next save dialog and presses its Save button.
        program.Watcher.FileName = csv
        list.btnOutputCSV.PerformClick()
        program.Watcher.FileName = tsv
        list.btnOutputTSV.PerformClick()
        Assert.Equal({Texts.Message.FILE_OUTPUT_SUCCESS, Texts.Message.FILE_OUTPUT_SUCCESS}, program.Watcher.Messages)
        Dim lines As String() = File.ReadAllLines(csv, ShiftJis)
        ' An aggregated header becomes name（group）. The 6 lines are the header plus the 5 item
        ' groups.
        Assert.Equal({"item_name,amount（" & Texts.FormParts.COMBO_GROUPBY_SUM & "）", "なし,3307.80"}, lines.Take(2))
        Assert.Equal(6, lines.Length)
        Assert.Equal("なし" & vbTab & "3307.80", File.ReadAllLines(tsv, ShiftJis)(1))
        Assert.Equal(logged + 1, Db.LogCount(list.btnOutputCSV.Text))

        File.Delete(csv)
        program.Watcher.FileName = csv
        program.OpenList("customers").btnOutputCSV.PerformClick()
        ' A value containing a comma is written inside double quotes.
        Assert.Contains("4,""田中商事, 本店"",九州", File.ReadAllLines(csv, ShiftJis))
    End Sub

    <Fact>
    Public Sub ExcelGetsTheHeaderRowsAndTextColumnsAndIsTrimmedToTheMaximum()
        ' A maximum of 10 gives 11 lines, the header plus 10 rows, and the finish message names
        ' 11.
        mdlAppConfig.ExcelMaxRowCount = 10
        Dim list As frmList = program.OpenList("sales")
        ListWindowFixture.Output(list, "id", "item_code")
        list.btnRefresh.PerformClick()
        list.rdoExcelCountAll.Checked = True
        Dim printed As New StringWriter
        Dim console As TextWriter = System.Console.Out
        ' The output path is taken from what the program prints; restoring the console in Finally
        ' keeps later output from going into the writer.
        System.Console.SetOut(printed)
        Try
            list.btnOutputExcel.PerformClick()
        Finally
            System.Console.SetOut(console)
        End Try
        Assert.Contains("11", program.Watcher.Messages.Single())
        Dim sheet As String() = File.ReadAllLines(printed.ToString().Trim())
        Assert.Equal(11, sheet.Length)
        Assert.Equal("id" & vbTab & "item_code", sheet(0))
        ' item_code stays text, so its leading zeros survive as 00001.
        Assert.Equal("1" & vbTab & "00001", sheet(1))
    End Sub

    <Fact>
    Public Sub TheOutputGridCopiesAllItsCells()
        Dim list As frmList = program.OpenList("customers")
        list.mnuitemOutputAllSelect.PerformClick()
        ' 12 cells fit the four customer rows times three columns.
        Assert.Equal(12, list.grdOutputData.SelectedCells.Count)
        list.mnuitemOutputCopy.PerformClick()
        Assert.Contains("鈴木物産", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub WindowSizeModeFileNameSplitterAndColumnWidthAreKept()
        Dim definition As String = Path.Combine(Path.GetTempPath(), "tablessearch-kept.xml")
        ' The file only needs to exist so that file mode can keep its name.
        File.WriteAllText(definition, "<x/>")
        Dim list As frmList = program.OpenList("sales")
        list.Size = New Drawing.Size(1000, 700)
        list.grdColumn.Columns(1).Width = 150
        ' Closing the windows writes their size, widths, mode and file name to the personal
        ' settings, which the next fixture reads back.
        list.Close()
        program.Main.Width = 900
        program.Main.rdoFile.Checked = True
        program.Main.txtFileName.Text = definition
        program.Main.Close()

        ' keepSettings skips deleting the personal settings file, so the values written above are
        ' read again.
        Using again As New ListWindowFixture(keepSettings:=True)
            again.Main.Show()
            Assert.True(again.Main.rdoFile.Checked)
            Assert.Equal(definition, again.Main.txtFileName.Text)
            Assert.Equal(900, again.Main.Width)
            again.Main.rdoTable.Checked = True
            Dim reopened As frmList = again.OpenList("sales")
            Assert.Equal(New Drawing.Size(1000, 700), reopened.Size)
            Assert.Equal(150, reopened.grdColumn.Columns(1).Width)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        program.Dispose()
    End Sub
End Class
