''' <summary>Opens list windows as a user does: main window, table mode, a table, [抽出].</summary>
Public Class ListWindowFixture
    Implements IDisposable

    ''' <summary>
    ''' The watcher is created before the main window, so its timer is already running when the
    ''' first box opens.
    ''' </summary>
    Public ReadOnly Watcher As New ModalWatcher
    Public ReadOnly Main As New frmMain

    ''' <summary>Each test starts from no kept settings, unless it keeps those of the last run.</summary>
    Public Sub New(Optional ByVal keepSettings As Boolean = False)
        ' Deleting the personal settings file first makes every test start from defaults; the
        ' shipped settings are then read again.
        If Not keepSettings Then File.Delete(Path.Combine(Application.StartupPath, "PELRELIX_TablesSearch_PersonalConfig.xml"))
        mdlAppConfig.read(Path.Combine(Application.StartupPath, "TablesSearch_AppConfig.xml"))
    End Sub

    ''' <summary>
    ''' Index 1 is the first listed database, since index 0 holds the unknown entry. The last open
    ''' frmList is the window that extraction just opened.
    ''' </summary>
    Public Function OpenList(ByVal table As String, Optional ByVal database As Integer = 1) As frmList
        Main.Show()
        Main.rdoTable.Checked = True
        Main.cmbDatabase.SelectedIndex = database
        Main.cmbTable.SelectedItem = table
        Main.btnExtract.PerformClick()
        Return Application.OpenForms.OfType(Of frmList)().Last()
    End Function

    Public Shared Function Row(ByVal grid As DataGridView, ByVal name As String) As DataGridViewRow
        ' Matches a row by its second cell, which holds the column name in both the column grid
        ' and frmItem's grid.
        Return grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(1).Value) = name)
    End Function

    ''' <summary>Checks just these columns in the column grid, each with its group and user type.</summary>
    Public Shared Sub Output(ByVal list As frmList, ByVal ParamArray columns As String())
        list.btnColumnOFF.PerformClick()
        For Each column As String In columns
            ' Appending "|||" ensures at least four parts, so "amount" becomes amount with an
            ' empty group, length and user type.
            Dim parts As String() = (column & "|||").Split("|"c)
            Dim r As DataGridViewRow = Row(list.grdColumn, parts(0))
            r.Cells(0).Value = True
            If parts(3) <> "" Then r.Cells(4).Value = parts(3)
            If parts(1) <> "" Then r.Cells(2).Value = parts(1)
            If parts(2) <> "" Then r.Cells(3).Value = parts(2)
        Next
    End Sub

    Public Shared Function Headers(ByVal list As frmList) As String()
        ' Ordering by DisplayIndex returns the headers as they appear on screen.
        Return list.grdOutputData.Columns.Cast(Of DataGridViewColumn)().OrderBy(Function(c) c.DisplayIndex).Select(Function(c) c.HeaderText).ToArray()
    End Function

    Public Shared Function Cells(ByVal list As frmList, ByVal column As Integer) As String()
        Return list.grdOutputData.Rows.Cast(Of DataGridViewRow)().Select(Function(r) Convert.ToString(r.Cells(column).Value)).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The list is copied first because closing a form removes it from OpenForms.
        For Each list In Application.OpenForms.OfType(Of frmList)().ToList()
            list.Close()
        Next
        Main.Close()
        Main.Dispose()
        Watcher.Dispose()
    End Sub
End Class
