''' <summary>Job 12: item names edited in frmItem and shown by the list.</summary>
Public Class ItemTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test gets its own main window, watcher
    ''' and freshly reset personal settings.
    ''' </summary>
    Private ReadOnly program As New ListWindowFixture
    Private ReadOnly list As frmList

    Public Sub New()
        ' Every test here starts from an open sales list window, and Dispose closes it again.
        list = program.OpenList("sales")
    End Sub

    ''' <summary>
    ''' Finds the frmItem grid row whose second cell holds the column name; in these tests cell 3
    ''' becomes the list's header and cell 4 its tooltip.
    ''' </summary>
    Private Shared Function ItemRow(ByVal dialog As frmItem, ByVal column As String) As DataGridViewRow
        Return ListWindowFixture.Row(dialog.grdList, column)
    End Function

    <Fact>
    Public Sub SubnamesAndNotesAreSavedAndTheListShowsThem()
        Dim shown As String = Nothing
        ' The watcher runs this once the dialog is shown; saving raises a confirmation box that
        ' the watcher records and answers OK.
        program.Watcher.OnForm(Of frmItem)(Sub(dialog)
                                               shown = CStr(ItemRow(dialog, "amount").Cells(3).Value)
                                               ItemRow(dialog, "id").Cells(3).Value = "番号"
                                               ItemRow(dialog, "id").Cells(4).Value = "連番"
                                               dialog.btnSave.PerformClick()
                                           End Sub)
        ' The assertions below rely on this click returning only after the posted handler has
        ' saved and the dialog has closed.
        list.btnItemSet.PerformClick()
        Assert.Equal("金額", shown)
        Assert.Equal({Texts.Message.CUSTUM_SAVE_CONFIRM}, program.Watcher.Messages)
        Assert.True(list.ItemCustomFlag)
        ' After custom names are saved, the list is expected to set its custom flag and turn CSV
        ' output off.
        Assert.False(list.btnOutputCSV.Enabled)
        list.rdoItemSubname.Checked = True
        list.btnRefresh.PerformClick()
        ' In subname mode the id header now reads 番号, and the saved note becomes that column's
        ' tooltip.
        Assert.Equal({"番号", "item_code", "商品名"}, ListWindowFixture.Headers(list).Take(3))
        Assert.Equal("連番", list.grdOutputData.Columns(0).ToolTipText)
    End Sub

    <Fact>
    Public Sub ARepeatedDisplayNameIsRefused()
        ' The name 金額 already belongs to amount, so the save is refused and the dialog stays open.
        ' The close click is posted so that it runs after the refusal box has been answered.
        program.Watcher.OnForm(Of frmItem)(Sub(dialog)
                                               ItemRow(dialog, "id").Cells(3).Value = "金額"
                                               dialog.btnSave.PerformClick()
                                               dialog.BeginInvoke(New MethodInvoker(AddressOf dialog.btnClose.PerformClick))
                                           End Sub)
        list.btnItemSet.PerformClick()
        Assert.Equal({"項目名が重複して指定されています"}, program.Watcher.Messages)
        ' A refused save leaves the flag unset and the headers unchanged, with 金額 still on amount.
        Assert.False(list.ItemCustomFlag)
        list.rdoItemSubname.Checked = True
        list.btnRefresh.PerformClick()
        Assert.Equal({"id", "item_code", "商品名"}, ListWindowFixture.Headers(list).Take(3))
        Assert.Contains("金額", ListWindowFixture.Headers(list))
    End Sub

    <Fact>
    Public Sub TheGridMenuCutsCopiesPastesAndSelectsAll()
        ' Each menu state is recorded as text, so a single assertion can check the whole sequence
        ' in order.
        Dim state As New List(Of String)
        program.Watcher.OnForm(Of frmItem)(Sub(dialog)
                                               Dim grid As DataGridView = dialog.grdList
                                               grid.CurrentCell = grid(1, 0)
                                               ' With the clipboard empty, paste is expected to be
                                               ' disabled, and cut is off while the current cell is
                                               ' in the name column.
                                               Clipboard.Clear()
                                               ' Raising the menu's Opening through reflection
                                               ' makes it recompute its items' Enabled states, as a
                                               ' right-click would.
                                               Raise(dialog.mnuList, "OnOpening", New ComponentModel.CancelEventArgs())
                                               state.Add("cut on a name: " & dialog.mnuitemCut.Enabled)
                                               state.Add("paste with nothing copied: " & dialog.mnuitemPaste.Enabled)
                                               grid.ClearSelection()
                                               grid(3, 0).Value = "一"
                                               grid(3, 1).Value = "二"
                                               grid(3, 0).Selected = True
                                               grid(3, 1).Selected = True
                                               Raise(dialog.mnuList, "OnOpening", New ComponentModel.CancelEventArgs())
                                               state.Add("cut: " & dialog.mnuitemCut.Enabled)
                                               dialog.mnuitemCut.PerformClick()
                                               ' Both cut cells are now empty, so the entry is just
                                               ' "cut: ".
                                               state.Add("cut: " & Convert.ToString(grid(3, 0).Value) & Convert.ToString(grid(3, 1).Value))
                                               ' Pasting the two cut lines at row 2, column 4 fills
                                               ' downward: 一 into row 2 and 二 into row 3.
                                               grid.CurrentCell = grid(4, 2)
                                               Raise(dialog.mnuList, "OnOpening", New ComponentModel.CancelEventArgs())
                                               dialog.mnuitemPaste.PerformClick()
                                               state.Add("pasted: " & Convert.ToString(grid(4, 2).Value) & Convert.ToString(grid(4, 3).Value))
                                               ' The line starts with a tab, so its first field is
                                               ' empty. Pasted at column 3, it blanks column 3 and
                                               ' puts 三 in column 4.
                                               Clipboard.SetText(vbTab & "三" & vbCrLf)
                                               grid.CurrentCell = grid(3, 13)
                                               Raise(dialog.mnuList, "OnOpening", New ComponentModel.CancelEventArgs())
                                               dialog.mnuitemPaste.PerformClick()
                                               state.Add("pasted on the last row: " & Convert.ToString(grid(3, 13).Value) & "|" & Convert.ToString(grid(4, 13).Value))
                                               dialog.mnuitemAllSelect.PerformClick()
                                               ' 70 fits 14 rows (0 to 13) times 5 columns, meaning
                                               ' every cell is selected.
                                               state.Add("selected: " & grid.SelectedCells.Count)
                                               dialog.btnClose.PerformClick()
                                           End Sub)
        list.btnItemSet.PerformClick()
        ' No message box appears during any of these menu operations.
        Assert.Empty(program.Watcher.Messages)
        Assert.Equal({"cut on a name: False", "paste with nothing copied: False", "cut: True", "cut: ", "pasted: 一二", "pasted on the last row: |三", "selected: 70"}, state)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closes the list and main windows and stops the watcher, so the next test starts clean.
        program.Dispose()
    End Sub
End Class
