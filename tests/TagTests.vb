Imports System.Xml

''' <summary>Jobs 5, 6 and 13: tag definition files.</summary>
Public Class TagTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh fixture per test, disposed in Dispose.
    ''' </summary>
    Private ReadOnly program As New ListWindowFixture
    ''' <summary>
    ''' This is a fixed temp path shared by every test. The constructor overwrites it from the
    ''' shipped data file, so deletes and saves done by one test never reach the next.
    ''' </summary>
    Private ReadOnly definition As String = Path.Combine(Path.GetTempPath(), "tablessearch-tags.xml")

    Public Sub New()
        File.Copy(Path.Combine(Application.StartupPath, "data", "definition.xml"), definition, True)
    End Sub

    ''' <summary>
    ''' Switches the main window to file mode, types the path and presses Open. Any message raised
    ''' on failure is recorded by the fixture's watcher.
    ''' </summary>
    Private Sub OpenDefinition(ByVal fileName As String)
        program.Main.Show()
        program.Main.rdoFile.Checked = True
        program.Main.txtFileName.Text = fileName
        program.Main.btnOpen.PerformClick()
    End Sub

    ''' <summary>
    ''' Reads the Name attribute of every Tag element under TablesSearchRoot straight from disk.
    ''' This lets tests check the file itself, including tags the list does not show.
    ''' </summary>
    Private Function TagNames(ByVal fileName As String) As String()
        Dim document As New XmlDocument
        document.Load(fileName)
        Return document.SelectNodes("/TablesSearchRoot/Tag/@Name").Cast(Of XmlNode)().Select(Function(n) n.Value).ToArray()
    End Function

    <Fact>
    Public Sub DecideListsTheSqlServerTagsSortedAndSwitchingUnlocksTheFile()
        OpenDefinition(definition)
        ' The file holds five tags, but only these four are listed. The tag the delete test still
        ' finds in the file is missing here. The order is ordinal, so Latin letters come before
        ' the Japanese names.
        Assert.Equal({"A_顧客", "Z_ないテーブル", "Z_ない接続先", "売上の大口"}, program.Main.lstTag.Items.Cast(Of String)())
        Assert.True(program.Main.txtFileName.ReadOnly)
        Assert.True(program.Main.btnDelete.Enabled)
        ' Refresh reverses what Open set up: the file name becomes editable again and the tag list
        ' is emptied.
        program.Main.btnRefresh.PerformClick()
        Assert.False(program.Main.txtFileName.ReadOnly)
        Assert.Empty(program.Main.lstTag.Items)
        Assert.Empty(program.Watcher.Messages)
    End Sub

    <Fact>
    Public Sub AMissingOrBrokenFileShowsItsMessage()
        Dim broken As String = Path.Combine(Path.GetTempPath(), "tablessearch-broken.xml")
        ' The unclosed Tag element makes the file malformed XML.
        File.WriteAllText(broken, "<TablesSearchRoot><Tag>")
        OpenDefinition(Path.Combine(Path.GetTempPath(), "no-such-definition.xml"))
        program.Main.txtFileName.Text = broken
        program.Main.btnOpen.PerformClick()
        ' Both failed opens add one message each, in order: first the missing file, then the
        ' malformed one.
        Assert.Equal({Texts.Message.TAG_CONFIG_NOT_FOUND, Texts.Message.ILLEGAL_TAG_CONFIG}, program.Watcher.Messages)
        Assert.False(program.Main.txtFileName.ReadOnly)
    End Sub

    <Fact>
    Public Sub BrowseOrDropFillsTheFileName()
        program.Main.Show()
        program.Main.rdoFile.Checked = True
        ' The path is set before Browse is clicked, and the test expects Browse to place it in the
        ' text box.
        program.Watcher.FileName = definition
        program.Main.btnSelect.PerformClick()
        Assert.Equal(definition, program.Main.txtFileName.Text)
        ' The box is cleared so only the drop can refill it. Two paths are dropped, and just the
        ' first one is expected to land.
        program.Main.txtFileName.Text = ""
        Dim dropped As New DataObject(DataFormats.FileDrop, New String() {definition, "other.xml"})
        Raise(program.Main.txtFileName, "OnDragDrop", New DragEventArgs(dropped, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.Equal(definition, program.Main.txtFileName.Text)
    End Sub

    <Fact>
    Public Sub ATagOpensTheListWithItsSettingsAndRows()
        OpenDefinition(definition)
        program.Main.lstTag.SelectedItem = "売上の大口"
        program.Main.btnExtract.PerformClick()
        Assert.Empty(program.Watcher.Messages)
        Dim list As frmList = Application.OpenForms.OfType(Of frmList)().Single()
        Assert.Equal(Texts.FormParts.FORM_LIST_CAPTION & " - 売上の大口", list.Text)
        ' NumericUpDown.Value is a Decimal, so the expected numbers use the D suffix.
        Assert.Equal(3D, list.numDisplayCount.Value)
        Assert.Equal(20D, list.numCSVCount.Value)
        Assert.Equal(6D, list.numAccountsMonth.Value)
        Assert.True(list.rdoConditionAND.Checked)
        Assert.True(list.chkTrim.Checked)
        Assert.True(list.rdoItemSubname.Checked)
        Assert.Equal("amount", list.cmbSortColumn1.Text)
        ' Column 1 of the condition grid holds each condition as displayed text.
        Assert.Equal({"[amount]≧500", "[id]＝1"}, list.grdCondition.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value)))
        ' The third row has no value and reads as an empty string through Convert.ToString.
        Assert.Equal({"みかん", "もも", ""}, list.grdNarrowData.Rows.Cast(Of DataGridViewRow)().Select(Function(r) Convert.ToString(r.Cells(0).Value)))
        Assert.Equal({"id", "item_name", "売上金額"}, ListWindowFixture.Headers(list))
        Assert.Equal(130, list.grdOutputData.Columns(1).Width)
        Assert.Equal("税込", list.grdOutputData.Columns(2).ToolTipText)
        ' Three first-column values are expected, as many as the display count of 3 set by the
        ' tag.
        Assert.Equal({"8", "16", "23"}, ListWindowFixture.Cells(list, 0))
    End Sub

    <Fact>
    Public Sub DoubleClickAndEnterOpenTheSelectedTag()
        OpenDefinition(definition)
        program.Main.lstTag.SelectedItem = "A_顧客"
        ' The double-click and the Enter key each open their own list, so two windows result. The
        ' assertions then pick them by their index in OpenForms.
        Raise(program.Main.lstTag, "OnDoubleClick", EventArgs.Empty)
        Raise(program.Main.lstTag, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Dim lists As frmList() = Application.OpenForms.OfType(Of frmList)().ToArray()
        Assert.Equal(2, lists.Length)
        Assert.True(lists(0).rdoConditionOR.Checked)
        Assert.Equal({"customer_id", "name"}, ListWindowFixture.Headers(lists(1)))
        Assert.Equal(4, lists(1).grdOutputData.Rows.Count)
    End Sub

    ''' <summary>
    ''' The theory runs once per row. The second argument is a resource key, resolved through
    ''' ResourceManager so the expected text matches the resources.
    ''' </summary>
    <Theory>
    <InlineData("Z_ない接続先", "EX_DATABASE_SELECTED")>
    <InlineData("Z_ないテーブル", "EX_TABLE_SELECTED")>
    Public Sub ATagForAnUnknownDatabaseOrTableIsRefused(ByVal tag As String, ByVal message As String)
        OpenDefinition(definition)
        program.Main.lstTag.SelectedItem = tag
        program.Main.btnExtract.PerformClick()
        Assert.Equal(Texts.Message.ResourceManager.GetString(message), program.Watcher.Messages.Single())
        ' A refused tag opens no list window.
        Assert.Empty(Application.OpenForms.OfType(Of frmList)())
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSelectedTagFromTheFileAndTheList()
        OpenDefinition(definition)
        program.Main.lstTag.SelectedItem = "Z_ないテーブル"
        program.Main.btnDelete.PerformClick()
        Assert.Equal({"A_顧客", "Z_ない接続先", "売上の大口"}, program.Main.lstTag.Items.Cast(Of String)())
        ' The removed tag was at index 1, and the selection stays at index 1, which now holds the
        ' following tag.
        Assert.Equal("Z_ない接続先", program.Main.lstTag.SelectedItem)
        Assert.DoesNotContain("Z_ないテーブル", TagNames(definition))
        ' The file is rewritten without the deleted tag. The unlisted tag survives, so only the
        ' chosen node is removed.
        Assert.Contains("Oracleのタグ", TagNames(definition))
    End Sub

    <Fact>
    Public Sub SaveWritesANewTagAsksBeforeOverwritingAndHandsTheFileBack()
        Dim saved As String = Path.Combine(Path.GetTempPath(), "tablessearch-saved.xml")
        ' The target is removed first, so the first save creates a new file. File.Delete does not
        ' fail when the file is absent.
        File.Delete(saved)
        program.Watcher.OnForm(Of frmSave)(Sub(dialog)
                                               dialog.txtFileName.Text = saved
                                               dialog.txtTag.Text = "新しいタグ"
                                               dialog.btnOK.PerformClick()
                                           End Sub)
        Dim list As frmList = program.OpenList("sales")
        ' The save log count is taken before the click so that exactly one new entry can be
        ' checked.
        Dim logged As Integer = Db.LogCount(list.btnSave.Text)
        ListWindowFixture.Output(list, "id", "amount")
        list.cmbSortColumn1.SelectedItem = "amount"
        list.btnSave.PerformClick()
        Assert.Equal({"新しいタグ"}, TagNames(saved))
        Assert.Equal(Texts.FormParts.FORM_LIST_CAPTION & " - 新しいタグ", list.Text)
        Assert.Equal(logged + 1, Db.LogCount(list.btnSave.Text))

        ' A byte snapshot is taken so a declined overwrite can be shown to leave the file exactly
        ' as it was.
        Dim before As Byte() = File.ReadAllBytes(saved)
        program.Watcher.OnForm(Of frmSave)(Sub(dialog) dialog.btnOK.PerformClick())
        ' The dialog is confirmed as it opens, and No is queued as the answer to the overwrite
        ' question. Even after the condition mode is changed to OR, nothing may be written.
        program.Watcher.Answers.Enqueue(DialogResult.No)
        list.rdoConditionOR.Checked = True
        list.btnSave.PerformClick()
        Assert.Equal(Texts.Message.TAG_OVERWRITE_CONFIRM, program.Watcher.Messages.Single())
        Assert.Equal(before, File.ReadAllBytes(saved))

        list.Close()
        program.Main.txtFileName.Text = ""
        ' After the list closes and the file name is cleared, activating the main window is
        ' expected to bring back the saved file and list its one tag.
        Raise(program.Main, "OnActivated", EventArgs.Empty)
        Assert.Equal(saved, program.Main.txtFileName.Text)
        Assert.Equal({"新しいタグ"}, program.Main.lstTag.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub SaveDialogRefusesAnEmptyTagAndCancelSavesNothing()
        program.Watcher.OnForm(Of frmSave)(Sub(dialog)
                                               dialog.txtFileName.Text = definition
                                               ' A tag of only a space counts as empty, so OK shows
                                               ' the not-selected message. The dialog stays open,
                                               ' and Cancel then closes it.
                                               dialog.txtTag.Text = " "
                                               dialog.btnOK.PerformClick()
                                               dialog.btnCancel.PerformClick()
                                           End Sub)
        Dim list As frmList = program.OpenList("sales")
        list.btnSave.PerformClick()
        ' This waits until the message from the dialog callback has been recorded before
        ' asserting.
        ModalWatcher.WaitUntil(Function() program.Watcher.Messages.Count > 0)
        Assert.Equal({Texts.Message.TAG_NAME_NOT_SELECT}, program.Watcher.Messages)
        ' The definition still has its five tags, and the caption keeps the table name, so Cancel
        ' saved nothing.
        Assert.Equal(5, TagNames(definition).Length)
        Assert.Equal(Texts.FormParts.FORM_LIST_CAPTION & " - sales", list.Text)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        program.Dispose()
    End Sub
End Class
