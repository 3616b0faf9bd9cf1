''' <summary>Issue jobs 7 and 8: the list window's display and group by.</summary>
Public Class ListDisplayTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh fixture per test, so no kept settings or open windows carry over.
    ''' </summary>
    Private ReadOnly program As New ListWindowFixture

    <Fact>
    Public Sub RefreshShowsTheCountColumnsSortAndItemNamesThatAreSet()
        ' The count is read before the refresh, so the final assertion checks for exactly one new
        ' log row.
        Dim logged As Integer = Db.LogCount("一覧再表示")
        Dim list As frmList = program.OpenList("sales")
        ListWindowFixture.Output(list, "id", "item_name", "amount")
        ' Only 5 rows are shown, sorted by amount descending and then by id.
        list.numDisplayCount.Value = 5
        list.cmbSortColumn1.SelectedItem = "amount"
        list.cmbSortDirection1.SelectedItem = Texts.FormParts.COMBO_SORT_DIRECTION_DESC
        list.cmbSortColumn2.SelectedItem = "id"
        ' This mode shows the subname followed by the column name in brackets; id has no subname
        ' and keeps its plain name.
        list.rdoItemSubnamePlus.Checked = True
        list.btnRefresh.PerformClick()
        Assert.Empty(program.Watcher.Messages)
        Assert.Equal({"id", "商品名（item_name）", "金額（amount）"}, ListWindowFixture.Headers(list))
        Assert.Equal({"8", "16", "24", "32", "7"}, ListWindowFixture.Cells(list, 0))
        Assert.Equal({"987.60", "975.20", "962.80", "950.40", "864.15"}, ListWindowFixture.Cells(list, 2))
        Assert.Equal("販売した商品の名前", list.grdOutputData.Columns(1).ToolTipText)
        ' The log is keyed by the button's text, which must match the control name counted at the
        ' start.
        Assert.Equal(logged + 1, Db.LogCount(list.btnRefresh.Text))

        list.rdoItemSubname.Checked = True
        list.cmbSortDirection1.SelectedItem = Texts.FormParts.COMBO_SORT_DIRECTION_ASC
        ' Showing all rows in ascending order gives all 36 rows, starting from the smallest
        ' amounts.
        list.rdoDisplayCountAll.Checked = True
        list.btnRefresh.PerformClick()
        Assert.Equal({"id", "商品名", "金額"}, ListWindowFixture.Headers(list))
        Assert.Equal(36, list.grdOutputData.Rows.Count)
        Assert.Equal({"9", "18", "27", "36", "33"}, ListWindowFixture.Cells(list, 0).Take(5))
    End Sub

    <Fact>
    Public Sub AllOnLeavesLockedColumnsOffAndASortColumnNameIsBracketed()
        Dim customers As frmList = program.OpenList("customers")
        ' Even after checking all columns, only three headers are expected, so some customers
        ' columns stay off.
        customers.btnColumnON.PerformClick()
        customers.btnRefresh.PerformClick()
        Assert.Equal({"customer_id", "name", "region"}, ListWindowFixture.Headers(customers))
        Dim view As frmList = program.OpenList("sales_view")
        ' The column name contains a space, so the sort works only if the name is bracketed.
        ' Success shows as no message and id 36 on top.
        view.cmbSortColumn1.SelectedItem = "sold on"
        view.cmbSortDirection1.SelectedItem = Texts.FormParts.COMBO_SORT_DIRECTION_DESC
        view.btnRefresh.PerformClick()
        Assert.Empty(program.Watcher.Messages)
        Assert.Equal("36", ListWindowFixture.Cells(view, 0)(0))
    End Sub

    <Fact>
    Public Sub NoColumnOrAClashingSortIsRefused()
        Dim list As frmList = program.OpenList("sales")
        ' With no column checked the refresh is refused, and the same column as both sort keys is
        ' refused next, in that message order.
        list.btnColumnOFF.PerformClick()
        list.btnRefresh.PerformClick()
        ListWindowFixture.Output(list, "id", "amount")
        list.cmbSortColumn1.SelectedItem = "id"
        list.cmbSortColumn2.SelectedItem = "id"
        list.btnRefresh.PerformClick()
        Assert.Equal({Texts.Message.OUTPUT_COLUMN_NOT_SET, Texts.Message.SORT12_IS_SAME}, program.Watcher.Messages)
    End Sub

    <Fact>
    Public Sub GroupByGivesOneRowPerGroupWithItsAggregates()
        Dim list As frmList = program.OpenList("sales")
        ' Each argument reads column|group. Output columns follow the column grid's order, not the
        ' argument order: cell 0 is the id count, 1 item_name, 2 the sold_at maximum and 3 the
        ' amount sum.
        ListWindowFixture.Output(list, "item_name|" & Texts.FormParts.COMBO_GROUPBY_ALL, "amount|" & Texts.FormParts.COMBO_GROUPBY_SUM,
                                 "id|" & Texts.FormParts.COMBO_GROUPBY_COUNT, "sold_at|" & Texts.FormParts.COMBO_GROUPBY_MAX)
        list.cmbSortColumn1.SelectedItem = "item_name"
        list.btnRefresh.PerformClick()
        Assert.Empty(program.Watcher.Messages)
        Assert.Equal({"なし", "ぶどう", "みかん", "もも", "りんご"}, ListWindowFixture.Cells(list, 1))
        Assert.Equal({"3307.80", "3357.40", "3826.40", "3332.60", "3283.00"}, ListWindowFixture.Cells(list, 3))
        Assert.Equal({"7", "7", "8", "7", "7"}, ListWindowFixture.Cells(list, 0))
        ' The latest sale time in the third group, みかん.
        Assert.Equal("2024/09/14 07:27:00.000", ListWindowFixture.Cells(list, 2)(2))
    End Sub

    <Fact>
    Public Sub AGroupedColumnNeedsItsGroupAndTopNeedsALength()
        Dim list As frmList = program.OpenList("sales")
        ' Grouping item_name while amount has no group is refused, and a top-characters group with
        ' no length is refused too.
        ListWindowFixture.Output(list, "item_name|" & Texts.FormParts.COMBO_GROUPBY_ALL, "amount")
        list.btnRefresh.PerformClick()
        ListWindowFixture.Output(list, "item_code|" & Texts.FormParts.COMBO_GROUPBY_TOP)
        list.btnRefresh.PerformClick()
        Assert.Equal({Texts.Message.GROUPBY_NOT_SET, Texts.Message.GROUPBY_LENGTH_NOT_SET}, program.Watcher.Messages)
    End Sub

    ''' <summary>Each date group on each kind of date column, with the closing month 3.</summary>
    <Theory>
    <InlineData("sold_at", "", "COMBO_GROUPBY_YYYYMMDD", "2023/01/27,2023/02/13", 36)>
    <InlineData("sold_at", "", "COMBO_GROUPBY_YYYYMM", "2023/01,2023/02", 21)>
    <InlineData("sold_at", "", "COMBO_GROUPBY_YYYY", "2023,2024", 2)>
    <InlineData("sold_at", "", "COMBO_GROUPBY_ACCOUNTS_YEAR", "2022,2023,2024", 3)>
    <InlineData("sold_at", "", "COMBO_GROUPBY_ACCOUNTS_HALF", "2022/2H,2023/1H,2023/2H,2024/1H", 4)>
    <InlineData("sold_at", "", "COMBO_GROUPBY_ACCOUNTS_QUARTER", "2022/4Q,2023/1Q,2023/2Q", 7)>
    <InlineData("ship_ymd", "MARK_YYYYMMDD", "COMBO_GROUPBY_YYYYMM", "202301,202302", 21)>
    <InlineData("ship_ymd", "MARK_YYYYMMDD", "COMBO_GROUPBY_ACCOUNTS_QUARTER", "2022/4Q,2023/1Q,2023/2Q", 7)>
    <InlineData("due_date", "MARK_YYYY_MM_DD", "COMBO_GROUPBY_ACCOUNTS_YEAR", "2022,2023,2024", 3)>
    <InlineData("order_ymd", "MARK_YYMMDD", "COMBO_GROUPBY_YYYY", "23,24", 2)>
    <InlineData("order_ymd", "MARK_YYMMDD", "COMBO_GROUPBY_ACCOUNTS_HALF", "22/2H,23/1H,23/2H,24/1H", 4)>
    <InlineData("bill_ymd", "MARK_YY_MM_DD", "COMBO_GROUPBY_YYYYMMDD", "23/02/04,23/02/21", 36)>
    <InlineData("bill_ymd", "MARK_YY_MM_DD", "COMBO_GROUPBY_ACCOUNTS_QUARTER", "22/4Q,23/1Q,23/2Q", 7)>
    Public Sub DateGroups(ByVal column As String, ByVal userType As String, ByVal group As String, ByVal first As String, ByVal count As Integer)
        Dim list As frmList = program.OpenList("sales")
        ' The group and user type arrive as resource keys, and their displayed texts are what the
        ' column grid accepts.
        Dim groupText As String = Texts.FormParts.ResourceManager.GetString(group)
        Dim userTypeText As String = If(userType = "", "", Texts.FormParts.ResourceManager.GetString(userType))
        ' The length part is left empty, so the user type lands in the fourth part.
        ListWindowFixture.Output(list, column & "|" & groupText & "||" & userTypeText)
        ' Confirms that the grid kept the group text for this column before refreshing.
        Assert.Equal(groupText, CStr(ListWindowFixture.Row(list.grdColumn, column).Cells(2).Value))
        list.cmbSortColumn1.SelectedItem = column
        list.btnRefresh.PerformClick()
        Assert.Empty(program.Watcher.Messages)
        Dim values As String() = ListWindowFixture.Cells(list, 0)
        ' Only the first groups are compared, while count is the total number of groups. With
        ' closing month 3, a date in January 2023 falls in accounting year 2022, quarter 4Q and
        ' half 2H.
        Assert.Equal(first.Split(","c), values.Take(first.Split(","c).Length))
        Assert.Equal(count, values.Length)
    End Sub

    <Fact>
    Public Sub TopCharactersAndTimeGroups()
        Dim list As frmList = program.OpenList("sales")
        ' TOP with length 4 groups item_code by its first four characters, giving 0000 to 0003.
        ListWindowFixture.Output(list, "item_code|" & Texts.FormParts.COMBO_GROUPBY_TOP & "|4", "sold_time|" & Texts.FormParts.COMBO_GROUPBY_MIN)
        list.cmbSortColumn1.SelectedItem = "item_code"
        list.btnRefresh.PerformClick()
        Assert.Empty(program.Watcher.Messages)
        Assert.Equal({"0000", "0001", "0002", "0003"}, ListWindowFixture.Cells(list, 0))
        ' The minimum time is shown with seven fractional digits.
        Assert.Equal("08:13:00.0000000", ListWindowFixture.Cells(list, 1)(0))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        program.Dispose()
    End Sub
End Class
