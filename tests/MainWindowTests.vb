''' <summary>Jobs 2, 3, 4 and 15 from the main window, and its version dialog (job 17).</summary>
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for every test and calls Dispose after it, so each
    ''' test gets a fresh fixture with its own main window and watcher.
    ''' </summary>
    Private ReadOnly program As New ListWindowFixture
    ''' <summary>
    ''' Field initializers run in order, so program already exists when watcher and main are read
    ''' from it.
    ''' </summary>
    Private ReadOnly watcher As ModalWatcher = program.Watcher
    Private ReadOnly main As frmMain = program.Main

    ''' <summary>
    ''' Shows the main window in table mode, then picks a database by combo index and, when table is
    ''' not Nothing, a table by name. Passing Nothing leaves the table combo as the database choice
    ''' filled it.
    ''' </summary>
    Private Sub ShowTable(ByVal database As Integer, ByVal table As String)
        main.Show()
        main.rdoTable.Checked = True
        main.cmbDatabase.SelectedIndex = database
        If table IsNot Nothing Then main.cmbTable.SelectedItem = table
    End Sub

    <Fact>
    Public Sub ChoosingADatabaseListsItsTablesAndViewsFilteredByTheSettings()
        ShowTable(1, Nothing)
        ' The first entry is always the unknown-table placeholder, followed by the names.
        ' Switching to database 2 refills the combo, and customers is no longer listed.
        Assert.Equal({Texts.FormParts.COMBO_TABLE_UNKNOWN, "customers", "sales", "sales_view"}, main.cmbTable.Items.Cast(Of String)())
        main.cmbDatabase.SelectedIndex = 2
        Assert.Equal({Texts.FormParts.COMBO_TABLE_UNKNOWN, "sales", "sales_view"}, main.cmbTable.Items.Cast(Of String)())
        Assert.Empty(watcher.Messages)
    End Sub

    <Fact>
    Public Sub ChoosingATableShowsItsColumnsAndRowCount()
        ShowTable(1, "sales")
        ' Each grid row is flattened to its first five cell values joined by "|". For example, row
        ' 0 becomes "1|id|int|True|False".
        Dim rows = main.grdColumnList.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Take(5).Select(Function(c) c.Value))).ToList()
        Assert.Equal(14, rows.Count)
        Assert.Equal("1|id|int|True|False", rows(0))
        Assert.Equal("2|item_code|varchar(10)|False|False", rows(1))
        Assert.Equal("3|item_name|nvarchar(4000)|False|True", rows(2))
        Assert.Equal("4|sold_at|datetime|False|True", rows(3))
        ' The list index is the leading position minus one, so rows(8) holds position 9.
        Assert.Equal("9|amount|decimal(10,2)|False|True", rows(8))
        Assert.Equal("36", main.txtRecordCount.Text)
    End Sub

    <Fact>
    Public Sub AViewsRowCountIsCountedOnlyWhenTableOnlyIsUnchecked()
        ShowTable(1, Nothing)
        main.chkRecordCountTableOnly.Checked = True
        main.cmbTable.SelectedItem = "sales_view"
        ' With table-only checked, a view gets no count, and the unknown mark is shown instead.
        Assert.Equal(Texts.FormParts.MARK_UNKNOWN, main.txtRecordCount.Text)
        main.chkRecordCountTableOnly.Checked = False
        ' Another table is chosen first so that choosing the view again is a real selection
        ' change. Setting SelectedItem to the item already selected raises no change event.
        main.cmbTable.SelectedItem = "customers"
        main.cmbTable.SelectedItem = "sales_view"
        Assert.Equal("11", main.txtRecordCount.Text)
    End Sub

    <Fact>
    Public Sub ExtractOpensTheListWithTheFirstRowsAndLogsIt()
        ' The log count is keyed by the button text and read before the click, so the later check
        ' proves exactly one new entry.
        Dim logged As Integer = Db.LogCount(main.btnExtract.Text)
        ShowTable(1, "sales")
        main.btnExtract.PerformClick()
        ' Single also asserts that exactly one list window is open. It is closed at the end so no
        ' window is left behind.
        Dim list As frmList = Application.OpenForms.OfType(Of frmList)().Single()
        Assert.Equal(36, list.grdOutputData.Rows.Count)
        Dim first = list.grdOutputData.Rows(0).Cells.Cast(Of DataGridViewCell)().Select(Function(c) Convert.ToString(c.Value)).ToArray()
        Assert.Equal({"1", "00001", "みかん", "2023/01/27 09:52:00.000", "20230129", "2023/01/31", "230202", "23/02/04",
                      "123.45", "08:13:00.0000000", "False", "2023/01/27", "0.125", "備考1"}, first)
        Assert.Equal(Db.LogCount(main.btnExtract.Text), logged + 1)
        Assert.Empty(watcher.Messages)
        list.Close()
    End Sub

    <Fact>
    Public Sub DoubleClickOnTheColumnGridOpensTheList()
        ShowTable(2, "sales_view")
        ' Column 1, row 0 of the column grid is double-clicked. The test expects a list with the
        ' view's 11 rows.
        Raise(main.grdColumnList, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, 0))
        Dim list As frmList = Application.OpenForms.OfType(Of frmList)().Single()
        Assert.Equal(11, list.grdOutputData.Rows.Count)
        list.Close()
    End Sub

    <Fact>
    Public Sub AWrongDatabasePasswordShowsTheMessageAndGoesOn()
        Dim wrong As mdlAppConfig.DBInfoStruct = mdlAppConfig.TargetDBInfoList(0)
        wrong.Password = "wrong"
        ' The edited copy is stored back into the list, so the change takes effect even if the
        ' entry is a value type.
        mdlAppConfig.TargetDBInfoList(0) = wrong
        ShowTable(1, Nothing)
        Assert.Contains("password authentication failed", watcher.Messages.Single())
        ' The failed connection leaves the table combo disabled. Choosing another database enables
        ' it again, so the window stays usable.
        Assert.False(main.cmbTable.Enabled)
        main.cmbDatabase.SelectedIndex = 2
        Assert.True(main.cmbTable.Enabled)
    End Sub

    <Fact>
    Public Sub TheVersionMenuShowsTheVersionDialog()
        Dim shown As String = Nothing
        ' The callback is registered before the menu click so it is ready when the dialog opens.
        ' Pressing OK closes the dialog and lets the click return.
        watcher.OnForm(Of frmVersion)(Sub(version)
                                          shown = version.lblApplicationName.Text & " " & version.lblVersion.Text
                                          version.btnOK.PerformClick()
                                      End Sub)
        main.Show()
        main.mnuitemVersion.PerformClick()
        ' The version label must read "Version " plus the four-part entry-assembly version. The
        ' expected text is the application name, that label text, and a single joining space.
        Assert.Equal(Texts.FormParts.APPLICATION_NAME & " Version " & Reflection.Assembly.GetEntryAssembly().GetName().Version.ToString(), shown)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        program.Dispose()
    End Sub
End Class
