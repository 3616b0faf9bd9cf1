''' <summary>Job 9: conditions added, used by refresh, edited and deleted through frmCondition.</summary>
Public Class ConditionTests
    Implements IDisposable

    ''' <summary>
    ''' Owns the application under test; xUnit builds a new instance for each test, so every test
    ''' starts from a freshly opened list of the sales table.
    ''' </summary>
    Private ReadOnly program As New ListWindowFixture
    Private list As frmList

    Public Sub New()
        list = program.OpenList("sales")
        ' Every row count asserted below is taken with this display option chosen.
        list.rdoDisplayCountAll.Checked = True
    End Sub

    ''' <summary>
    ''' The dialog handler is registered before Add is clicked, since the click is what shows
    ''' frmCondition; it picks the column, lets the caller set the condition, then confirms. The new
    ''' condition is expected as the grid's last row, whose second cell holds the text the list
    ''' shows for it.
    ''' </summary>
    Private Function Add(ByVal column As String, ByVal setup As Action(Of frmCondition)) As String
        program.Watcher.OnForm(Of frmCondition)(Sub(dialog)
                                                    dialog.cmbColumn.SelectedItem = column
                                                    setup(dialog)
                                                    dialog.btnOK.PerformClick()
                                                End Sub)
        list.btnConditionAdd.PerformClick()
        Return CStr(list.grdCondition.Rows(list.grdCondition.Rows.Count - 1).Cells(1).Value)
    End Function

    ''' <summary>
    ''' The output grid changes only on refresh, so each condition change is followed by this call
    ''' before its count is asserted.
    ''' </summary>
    Private Function Rows() As Integer
        list.btnRefresh.PerformClick()
        Return list.grdOutputData.Rows.Count
    End Function

    ''' <summary>Opens the last condition for editing and reads back what the editor restored.</summary>
    Private Function Reopen(ByVal restored As Func(Of frmCondition, String)) As String
        ' The handler only reads the restored controls and cancels, so reopening leaves the
        ' condition unchanged; making the last row's cell current is what makes Update open that
        ' condition.
        Dim state As String = Nothing
        program.Watcher.OnForm(Of frmCondition)(Sub(dialog)
                                                    state = restored(dialog)
                                                    dialog.btnCancel.PerformClick()
                                                End Sub)
        list.grdCondition.CurrentCell = list.grdCondition(1, list.grdCondition.Rows.Count - 1)
        list.btnConditionUpdate.PerformClick()
        Return state
    End Function

    ''' <summary>
    ''' Each case removes its condition this way, so the next one is counted without it.
    ''' </summary>
    Private Sub DeleteLast()
        list.grdCondition.CurrentCell = list.grdCondition(1, list.grdCondition.Rows.Count - 1)
        list.btnConditionDelete.PerformClick()
    End Sub

    <Fact>
    Public Sub NumericConditions()
        Assert.Equal("5≦[id]≦10", Add("id", Sub(d)
                                                 d.rdoNumericRange.Checked = True
                                                 d.numRangeLower.Value = 5
                                                 d.numRangeUpper.Value = 10
                                             End Sub))
        ' The counts imply ids 1 to 36, one per row: 5 through 10 inclusive is 6 rows, and once
        ' the condition is deleted the refresh gives all 36.
        Assert.Equal(6, Rows())
        Assert.Equal("True 5 10", Reopen(Function(d) d.rdoNumericRange.Checked & " " & d.numRangeLower.Value & " " & d.numRangeUpper.Value))
        DeleteLast()
        Assert.Empty(list.grdCondition.Rows)
        Assert.Equal(36, Rows())

        ' (radio button, its value box, value, rows)
        Dim cases As New List(Of Tuple(Of String, String, Integer, Integer)) From {
            Tuple.Create("rdoNumericLower", "numLower", 30, 7), Tuple.Create("rdoNumericOver", "numOver", 30, 6),
            Tuple.Create("rdoNumericUpper", "numUpper", 3, 3), Tuple.Create("rdoNumericUnder", "numUnder", 3, 2),
            Tuple.Create("rdoNumericAgreement", "numAgreement", 7, 1), Tuple.Create("rdoNumericDisagreement", "numDisagreement", 7, 35)}
        ' With ids 1 to 36: at least 30 is 30..36 = 7, over 30 is 6, at most 3 is 3, under 3 is 2,
        ' equal to 7 is 1 and not 7 is 35.
        For Each item In cases
            Add("id", Sub(d)
                          ' Find with searchAllChildren True looks through nested containers,
                          ' since each case names a different radio button and value box.
                          CType(d.Controls.Find(item.Item1, True)(0), RadioButton).Checked = True
                          CType(d.Controls.Find(item.Item2, True)(0), NumericUpDown).Value = item.Item3
                      End Sub)
            Assert.Equal(item.Item4, Rows())
            Assert.Equal("True " & item.Item3, Reopen(Function(d) CType(d.Controls.Find(item.Item1, True)(0), RadioButton).Checked & " " & CType(d.Controls.Find(item.Item2, True)(0), NumericUpDown).Value))
            DeleteLast()
        Next

        Assert.Equal("[amount]＝NULL", Add("amount", Sub(d) d.rdoNumericNULL.Checked = True))
        Assert.Equal(4, Rows())
        Assert.Equal("True", Reopen(Function(d) d.rdoNumericNULL.Checked.ToString()))
        ' No step of the test raised a message.
        Assert.Empty(program.Watcher.Messages)
    End Sub

    <Fact>
    Public Sub DateConditionsOnDatetimeIntAndCharDates()
        Add("sold_at", Sub(d)
                           d.rdoDateRange.Checked = True
                           d.dtpRangeLower.Value = New DateTime(2023, 4, 1)
                           d.dtpRangeUpper.Value = New DateTime(2024, 3, 31)
                       End Sub)
        Assert.Equal("2023/04/01≦[sold_at]≦2024/03/31", list.grdCondition(1, 0).Value)
        Assert.Equal(22, Rows())
        Assert.Equal("True 2023/04/01 2024/03/31", Reopen(Function(d) d.rdoDateRange.Checked & " " & d.dtpRangeLower.Value.ToString("yyyy/MM/dd") & " " & d.dtpRangeUpper.Value.ToString("yyyy/MM/dd")))
        DeleteLast()

        ' The fifth cell of the column grid's rows for ship_ymd and due_date is set to the format
        ' their dates are stored in, before their conditions are added, so the date choices are
        ' tried on columns other than a datetime one.
        ListWindowFixture.Row(list.grdColumn, "ship_ymd").Cells(4).Value = Texts.FormParts.MARK_YYYYMMDD
        ListWindowFixture.Row(list.grdColumn, "due_date").Cells(4).Value = Texts.FormParts.MARK_YYYY_MM_DD
        Add("ship_ymd", Sub(d)
                            d.rdoDateLower.Checked = True
                            d.dtpLower.Value = New DateTime(2024, 6, 1)
                        End Sub)
        Assert.Equal(7, Rows())
        Assert.Equal("True 2024/06/01", Reopen(Function(d) d.rdoDateLower.Checked & " " & d.dtpLower.Value.ToString("yyyy/MM/dd")))
        DeleteLast()
        Add("due_date", Sub(d)
                            d.rdoDateUnder.Checked = True
                            d.dtpUnder.Value = New DateTime(2023, 3, 1)
                        End Sub)
        Assert.Equal(2, Rows())
        DeleteLast()
        Add("sold_on", Sub(d) d.rdoDateNULL.Checked = True)
        Assert.Equal(0, Rows())
        Assert.Equal("True", Reopen(Function(d) d.rdoDateNULL.Checked.ToString()))
        DeleteLast()

        ' Relative to the system date: the days from 1500 to 800 days ago.
        Add("sold_at", Sub(d)
                           d.rdoDateSystem.Checked = True
                           d.numDateLower.Value = -1500
                           d.numDateUpper.Value = -800
                       End Sub)
        ' The expected count rebuilds the sold_at values the data is assumed to hold, 17 days
        ' apart starting at 2023-01-27 for i = 1, and keeps those between today minus 1500 and
        ' today minus 800 days, so the figure follows the day the test runs.
        Dim expected As Integer = Enumerable.Range(1, 36).Count(Function(i) New DateTime(2023, 1, 10).AddDays(i * 17) >= DateTime.Today.AddDays(-1500) AndAlso New DateTime(2023, 1, 10).AddDays(i * 17) <= DateTime.Today.AddDays(-800))
        Assert.Equal(expected, Rows())
        Assert.Equal("True -1500 -800", Reopen(Function(d) d.rdoDateSystem.Checked & " " & d.numDateLower.Value & " " & d.numDateUpper.Value))
        Assert.Empty(program.Watcher.Messages)
    End Sub

    <Fact>
    Public Sub TextConditions()
        Add("item_code", Sub(d)
                             d.rdoTextRange.Checked = True
                             d.txtRangeLower.Text = "00010"
                             d.txtRangeUpper.Text = "00020"
                         End Sub)
        ' 00010 to 00020 inclusive is 11 codes; the counts here match the id cases, 7 for at least
        ' 00030 and 3 for at most 00003.
        Assert.Equal(11, Rows())
        Assert.Equal("True 00010 00020", Reopen(Function(d) d.rdoTextRange.Checked & " " & d.txtRangeLower.Text & " " & d.txtRangeUpper.Text))
        DeleteLast()
        Add("item_code", Sub(d)
                             d.rdoTextLower.Checked = True
                             d.txtLower.Text = "00030"
                         End Sub)
        Assert.Equal(7, Rows())
        DeleteLast()
        Add("item_code", Sub(d)
                             d.rdoTextUpper.Checked = True
                             d.txtUpper.Text = "00003"
                         End Sub)
        Assert.Equal(3, Rows())
        DeleteLast()

        ' Several values, one a line of Mono's text box (LF alone).
        Assert.Equal("[item_name]＝'みかん'or'なし'", Add("item_name", Sub(d)
                                                                        d.rdoTextAgreement.Checked = True
                                                                        d.txtAgreement.Text = "みかん" & vbLf & "なし"
                                                                    End Sub))
        ' A bare LF still separates the two values, as the condition text and the two lines read
        ' back show.
        Assert.Equal(15, Rows())
        Assert.Equal("True False みかん|なし", Reopen(Function(d) d.rdoTextAgreement.Checked & " " & d.chkAgreementWildcard.Checked & " " & String.Join("|", d.txtAgreement.Lines)))
        DeleteLast()
        Add("item_name", Sub(d)
                             d.rdoTextAgreement.Checked = True
                             d.chkAgreementWildcard.Checked = True
                             d.chkAgreementNULL.Checked = True
                             d.txtAgreement.Text = "*か*" & vbCrLf & "?し"
                         End Sub)
        ' With wildcards and the NULL option the count is still 15, and Reopen checks that both
        ' boxes and the CRLF-split lines come back.
        Assert.Equal(15, Rows())
        Assert.Equal("True True *か*|?し", Reopen(Function(d) d.chkAgreementNULL.Checked & " " & d.chkAgreementWildcard.Checked & " " & String.Join("|", d.txtAgreement.Lines)))
        DeleteLast()
        Add("item_name", Sub(d)
                             d.rdoTextDisagreement.Checked = True
                             d.txtDisagreement.Text = "みかん" & vbLf & "なし"
                         End Sub)
        ' Not equal to either name gives 21, which with the 15 above accounts for all 36 rows.
        Assert.Equal(21, Rows())
        Assert.Equal("True みかん|なし", Reopen(Function(d) d.rdoTextDisagreement.Checked & " " & String.Join("|", d.txtDisagreement.Lines)))
        Assert.Empty(program.Watcher.Messages)
    End Sub

    <Fact>
    Public Sub AQuoteInAValueIsRefused()
        ' OK is expected to refuse the quote with a message and leave the dialog open, so Cancel
        ' is queued with BeginInvoke to run after this handler returns and close it.
        program.Watcher.OnForm(Of frmCondition)(Sub(d)
                                                    d.cmbColumn.SelectedItem = "item_name"
                                                    d.rdoTextAgreement.Checked = True
                                                    d.txtAgreement.Text = "it's"
                                                    d.btnOK.PerformClick()
                                                    d.BeginInvoke(New MethodInvoker(AddressOf d.btnCancel.PerformClick))
                                                End Sub)
        list.btnConditionAdd.PerformClick()
        ' Exactly one message, the refusal, and no condition row added.
        Assert.Equal(Texts.Message.ILLEGAL_SEARCH_CONDITION_CHAR, program.Watcher.Messages.Single())
        Assert.Empty(list.grdCondition.Rows)
    End Sub

    <Fact>
    Public Sub BitTimeAndTheJoinOfConditions()
        Assert.Equal("[paid]＝真orNULL", Add("paid", Sub(d)
                                                        d.rdoBitTrue.Checked = True
                                                        d.chkBitNULL.Checked = True
                                                    End Sub))
        ' True or NULL gives 14 and false gives 22, together all 36 rows.
        Assert.Equal(14, Rows())
        Assert.Equal("True True", Reopen(Function(d) d.rdoBitTrue.Checked & " " & d.chkBitNULL.Checked))
        DeleteLast()
        Add("paid", Sub(d) d.rdoBitFalse.Checked = True)
        Assert.Equal(22, Rows())
        Assert.Equal("True False", Reopen(Function(d) d.rdoBitFalse.Checked & " " & d.chkBitNULL.Checked))
        DeleteLast()

        Add("sold_time", Sub(d)
                             d.rdoTimeRange.Checked = True
                             d.txtTimeRangeLower.Text = "09:00:00"
                             d.txtTimeRangeUpper.Text = "10:00:00"
                         End Sub)
        Assert.Equal(5, Rows())
        Assert.Equal("True 09:00:00 10:00:00", Reopen(Function(d) d.rdoTimeRange.Checked & " " & d.txtTimeRangeLower.Text & " " & d.txtTimeRangeUpper.Text))
        DeleteLast()

        Add("id", Sub(d)
                      d.rdoNumericUpper.Checked = True
                      d.numUpper.Value = 3
                  End Sub)
        Add("id", Sub(d)
                      d.rdoNumericLower.Checked = True
                      d.numLower.Value = 30
                  End Sub)
        ' Both conditions stay in the list: under AND no id is both at most 3 and at least 30,
        ' giving 0; under OR it is 3 + 7 = 10.
        Assert.Equal(0, Rows())
        list.rdoConditionOR.Checked = True
        Assert.Equal(10, Rows())
        ' Column 0 of row 1 is the second condition's check box; clearing it leaves only at most
        ' 3, giving 3.
        list.grdCondition(0, 1).Value = False
        Assert.Equal(3, Rows())
        Assert.Empty(program.Watcher.Messages)
    End Sub

    ''' <summary>
    ''' Disposing the fixture after each test closes what the constructor opened.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        program.Dispose()
    End Sub
End Class
