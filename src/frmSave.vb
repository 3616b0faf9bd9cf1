''' <summary>
''' データ保存画面：保存先の定義ファイルとタグ名を指定する
''' </summary>
''' <remarks>OK のときだけ ConfigFileName と ConfigTag を返す。キャンセル・画面を閉じた場合は両方とも空になる。</remarks>
Public Class frmSave

    ''' <summary>
    ''' Both values go in and come out: the caller sets them to prefill the boxes, then reads them
    ''' after the form closes.
    ''' </summary>
    Public Property ConfigFileName As String = ""
    Public Property ConfigTag As String = ""

    ''' <summary>
    ''' Only btnOK_Click sets this, and only after both boxes pass their checks. FormClosed reads it
    ''' to tell an OK close from Cancel, the close button or any other close.
    ''' </summary>
    Private glbDecided As Boolean = False

    Private Sub frmSave_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtFileName.Text = Me.ConfigFileName
        txtTag.Text = Me.ConfigTag
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' The dialog opens on the file already typed. If the user cancels the dialog, the box
        ' keeps its earlier text.
        dlgSaveFile.FileName = txtFileName.Text.Trim
        If dlgSaveFile.ShowDialog() = DialogResult.OK Then
            txtFileName.Text = dlgSaveFile.FileName
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If txtFileName.Text.Trim = "" Then
            MsgBox(My.Resources.Message.TAG_CONFIG_NOT_SELECT, MsgBoxStyle.Information, Me.Text)
            txtFileName.Focus()
            Return
        End If
        If txtTag.Text.Trim = "" Then
            MsgBox(My.Resources.Message.TAG_NAME_NOT_SELECT, MsgBoxStyle.Information, Me.Text)
            txtTag.Focus()
            Return
        End If
        ' The values are stored trimmed. glbDecided must be set before Close, because Close raises
        ' FormClosed, which would otherwise blank them.
        Me.ConfigFileName = txtFileName.Text.Trim
        Me.ConfigTag = txtTag.Text.Trim
        glbDecided = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmSave_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Not glbDecided Then
            Me.ConfigFileName = ""
            Me.ConfigTag = ""
        End If
    End Sub
End Class
