Option Explicit On

Imports System.Net
Imports System.IO
Imports System.Web
''' <summary>
''' Login form: loading fetches a settings XML file and reads it into mdlAppConfig, and the typed
''' password is then checked against mdlAppConfig.LoginPassword before frmMain is opened.
''' </summary>
Public Class frmLogin
    ''' <summary>
    ''' Counts wrong passwords entered so far; checkPassword compares it with
    ''' mdlAppConfig.LoginRetryCount and nothing resets it while the form lives.
    ''' </summary>
    Private glbRetryCount As Integer = 0

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim downloadFileName As String = ""

        Try
            Me.Cursor = Cursors.WaitCursor

            'リモートフォルダからダウンロードした設定ファイルのローカル格納パスを作成
            downloadFileName = Application.StartupPath + "\TablesSearch_AppConfig.xml"

            ' Only the first decoded query value is used as the settings address and any others
            ' are ignored; with no list, no download happens and any copy already in the startup
            ' folder is used.
            Dim listURL As List(Of String) = getURLStartupInfo()
            If listURL IsNot Nothing AndAlso listURL.Count > 0 Then
                Dim objWebClient As WebClient = Nothing
                Try
                    ' Only the server (or file share) the program was deployed from may hand it
                    ' settings; a link naming another host downloads nothing.
                    If New Uri(listURL.Item(0)).Host <> System.Deployment.Application.ApplicationDeployment.CurrentDeployment.UpdateLocation.Host Then Exit Try
                    objWebClient = New WebClient
                    ' A failed download is caught right here, so control still reaches the
                    ' existence check below with whatever local file is present.
                    objWebClient.DownloadFile(listURL.Item(0), downloadFileName)
                Catch ex As Exception
                Finally
                    If objWebClient IsNot Nothing Then
                        objWebClient.Dispose()
                    End If
                End Try
            End If

            ' Reached whether the download succeeded, failed or was skipped, so the form continues
            ' only when some local copy of the settings exists.
            If Not File.Exists(downloadFileName) Then
                Throw New Exception(My.Resources.Message.APP_CONFIG_NOT_FOUND)
            End If

            'アプリ共通設定を読み込む
            mdlAppConfig.read(downloadFileName)
        Catch ex As Exception
            ' Any loading failure, including one inside mdlAppConfig.read, shows the error and a
            ' stop notice and then closes the form, so the login prompt is not left open without
            ' settings.
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & vbCrLf & vbCrLf & My.Resources.Message.DETAIL_INFO_HEADER & vbCrLf & ex.Message, MsgBoxStyle.Critical, My.Resources.FormParts.APPLICATION_NAME)
            MsgBox(My.Resources.Message.STARTUP_STOPPED, MsgBoxStyle.Exclamation, My.Resources.FormParts.APPLICATION_NAME)
            Me.Close()
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        checkPassword()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub txtPassword_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPassword.KeyPress
        ' Enter in the password box submits the same way as the OK button.
        If e.KeyChar = ChrW(Keys.Enter) Then
            checkPassword()
        End If
    End Sub

    Private Sub checkPassword()
        Try
            Me.Cursor = Cursors.WaitCursor

            ' Leading and trailing spaces are dropped from the typed text before it is compared
            ' with the configured password.
            If Me.txtPassword.Text.Trim = mdlAppConfig.LoginPassword Then
                Dim frmChild As New frmMain

                ' ShowDialog blocks until frmMain closes, and only then does the login form close
                ' itself.
                frmChild.ShowDialog()
                Me.Close()
            Else
                ' A LoginRetryCount of zero or less allows unlimited tries. Otherwise the limit is
                ' checked before the counter grows, so with a limit of 3, three wrong entries each
                ' show a message (count 0→1→2→3) and the fourth closes the form silently.
                If mdlAppConfig.LoginRetryCount > 0 AndAlso mdlAppConfig.LoginRetryCount <= Me.glbRetryCount Then
                    Me.Close()
                Else
                    MsgBox(My.Resources.Message.ILLEGAL_PASSWORD, MsgBoxStyle.Information, Me.Text)
                    Me.txtPassword.Text = ""
                    Me.txtPassword.Focus()
                    Me.glbRetryCount += 1
                End If
            End If
        Catch ex As Exception
            MsgBox(My.Resources.Message.EXCEPTION_OCCURRED & vbCrLf & vbCrLf & My.Resources.Message.DETAIL_INFO_HEADER & vbCrLf & ex.Message, MsgBoxStyle.Critical, My.Resources.FormParts.APPLICATION_NAME)
            Me.Close()
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when there is no activation data or the URL has no "?"; otherwise it returns
    ''' a list, possibly empty, of the URL-decoded non-blank pieces of the query split on "&amp;".
    ''' </summary>
    Private Function getURLStartupInfo() As List(Of String)
        Dim listRet As List(Of String) = Nothing

        Try
            Dim strParamArr() As String
            Dim strQuery As String
            Dim strURL As String
            Dim index As Integer

            ' The loop body runs once, and each Exit Do acts as an early return that leaves
            ' listRet as it is.
            Do
                '配備したアプリケーションの設定でプロトコルハンドラとしての実行でない場合(VS2008上でのデバッグ実行等)、処理を終了する
                If AppDomain.CurrentDomain.SetupInformation.ActivationArguments Is Nothing Then
                    Exit Do
                End If

                '実行時追加パラメーター(=URLパラメーター)を取得
                strParamArr = AppDomain.CurrentDomain.SetupInformation.ActivationArguments.ActivationData

                '実行時追加パラメーターが存在しない場合(VS2008上でのデバッグ実行等)、処理を終了する
                If strParamArr Is Nothing OrElse strParamArr.Length <= 0 Then
                    Exit Do
                End If

                'IEから起動時に［TablesSearchMS：］の後に記述された内容を抜き出す
                strURL = strParamArr(0)

                'IEから起動時に［TablesSearchMS：］の後に記述された内容をUri形式に変更する
                'UriのQueryプロパティに起動時スキームに設定したテキストのうち、「？」以降の内容が設定される（「TablesSearchMS:///?**&**」→「?**&**」）
                Dim objURI As New Uri(strURL)
                ' An absent query comes back as an empty string, which the "?" check below turns
                ' into an exit.
                strQuery = objURI.Query
                If strQuery Is Nothing Then
                    Exit Do
                End If

                'Uriのクエリプロパティの先頭に「？」があれば取り除く（「?**」→「**」）
                index = strQuery.IndexOf("?")
                If index < 0 Then
                    Exit Do
                End If
                ' Only the first "?" is removed; for example "?a%20b&&c" becomes "a%20b&&c", which
                ' splits into "a%20b", "" and "c", and gives the list "a b", "c".
                strQuery = strQuery.Remove(index, 1)

                '起動時スキームの「&」で分割を行い、起動時スキームの1要素ごとにURLDecodeを実施する
                strParamArr = strQuery.Split("&"c)
                listRet = New List(Of String)
                For Each strQuery In strParamArr
                    If strQuery.Trim <> "" Then
                        listRet.Add(HttpUtility.UrlDecode(strQuery.Trim))
                    End If
                Next
                Exit Do
            Loop
        Catch ex As Exception
            Throw ex
        End Try

        Return listRet
    End Function
End Class
