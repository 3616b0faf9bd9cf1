''' <summary>Job 1: start and log in.</summary>
Public Class LoginTests
    ''' <summary>
    ''' The settings file sits next to the program, and the fixture reads it from there as well.
    ''' </summary>
    Private ReadOnly SettingsFile As String = Path.Combine(Application.StartupPath, "TablesSearch_AppConfig.xml")

    <Fact>
    Public Sub RightPasswordOpensTheMainWindowWithTheSettingsDatabases()
        Dim databases As String() = Nothing
        Using watcher As New ModalWatcher, login As New frmLogin
            ' frmMain opens once the login succeeds; the handler reads its database list and
            ' closes it so the test can finish.
            watcher.OnForm(Of frmMain)(Sub(main)
                                           databases = main.cmbDatabase.Items.Cast(Of String)().ToArray()
                                           main.Close()
                                       End Sub)
            login.Show()
            login.txtPassword.Text = "tablessearch"
            login.btnOK.PerformClick()
            Assert.True(login.IsDisposed)
            Assert.Empty(watcher.Messages)
        End Using
        Assert.Equal({Texts.FormParts.COMBO_DATABASE_UNKNOWN, "販売", "販売（売上のみ）"}, databases)
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefusedUntilRetryCountThenTheProgramCloses()
        Using watcher As New ModalWatcher, login As New frmLogin
            login.Show()
            ' Each of the first three wrong passwords shows one refusal, clears the box and keeps
            ' the window open.
            For attempt As Integer = 1 To 3
                login.txtPassword.Text = "wrong"
                login.btnOK.PerformClick()
                Assert.False(login.IsDisposed)
                Assert.Equal("", login.txtPassword.Text)
            Next
            Assert.Equal(Enumerable.Repeat(Of String)(Texts.Message.ILLEGAL_PASSWORD, 3), watcher.Messages)
            login.txtPassword.Text = "wrong"
            ' The fourth try closes the login window without another message, matching a retry
            ' count of 3.
            login.btnOK.PerformClick()
            Assert.True(login.IsDisposed)
            Assert.Equal(3, watcher.Messages.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ShippedSettingsAreRead()
        mdlAppConfig.read(SettingsFile)
        Assert.Equal("tablessearch", mdlAppConfig.LoginPassword)
        Assert.Equal(3, mdlAppConfig.LoginRetryCount)
        Assert.Equal("sales", mdlAppConfig.TargetDBInfoList(1).DatabaseName)
        Assert.Equal({"sales", "sales_view"}, mdlAppConfig.TargetDBInfoList(1).TableNameList)
        Assert.Equal("operation_log", mdlAppConfig.LogTableName)
        ' Item names are looked up by section name, then table, then column.
        Assert.Equal("商品名", mdlAppConfig.TableItemInfoDictionary("販売")("sales")("item_name").Subname)
        Assert.Equal(1000, mdlAppConfig.ExcelMaxRowCount)
    End Sub

    <Theory>
    <InlineData("<LoginSettings><Password> </Password></LoginSettings>", "<TablesSearchRoot><LoginSettings><Password>")>
    <InlineData("<LoginSettings><Password>x</Password><RetryCount>-2</RetryCount></LoginSettings>", "<TablesSearchRoot><LoginSettings><RetryCount>")>
    <InlineData("<LoginSettings><Password>x</Password></LoginSettings><DatabaseSettings />", "<TablesSearchRoot><DatabaseSettings><Database>")>
    <InlineData("<LoginSettings><Password>x</Password></LoginSettings><DatabaseSettings><Database><ServerAddress>s</ServerAddress><UserName>u</UserName><DatabaseName>d</DatabaseName></Database></DatabaseSettings>", "SectionName")>
    Public Sub BrokenSettingsAreRefusedWithTheTagPath(ByVal content As String, ByVal tagPath As String)
        Dim fileName As String = Path.GetTempFileName()
        File.WriteAllText(fileName, "<TablesSearchRoot>" & content & "</TablesSearchRoot>")
        Dim failure As Exception = Assert.ThrowsAny(Of Exception)(Sub() mdlAppConfig.read(fileName))
        Assert.Contains(tagPath, failure.Message)
        File.Delete(fileName)
    End Sub

    <Fact>
    Public Sub MissingSettingsFileStopsTheStart()
        ' The settings file is moved away and restored in Finally, so later tests still find it.
        File.Move(SettingsFile, SettingsFile & ".away")
        Try
            Using watcher As New ModalWatcher, login As New frmLogin
                login.Show()
                Assert.True(login.IsDisposed)
                ' The not-found message comes first and the stop notice last.
                Assert.Equal(Texts.Message.STARTUP_STOPPED, watcher.Messages.Last())
                Assert.Contains(Texts.Message.APP_CONFIG_NOT_FOUND, watcher.Messages.First())
            End Using
        Finally
            File.Move(SettingsFile & ".away", SettingsFile)
        End Try
    End Sub
End Class
