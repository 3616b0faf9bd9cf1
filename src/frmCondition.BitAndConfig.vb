' Builds a filter for a bit column and saves and restores this form's window placement.
' getBitCondition turns the true/false radio buttons and the NULL checkbox into two strings: a
' display label and a bracketed-column condition. readConfig and writeConfig share one personal
' config named "TablesSearch", with one node per form keyed by the form's caption. A width and
' height of 0 marks a maximized window, so what writeConfig stores, readConfig turns back into the
' same window state.
Imports System.Xml


Partial Public Class frmCondition
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both ByRef outputs are cleared first, so a caller never sees values left from an earlier
    ''' call. Returns True once both strings are built.
    ''' </summary>
    Private Function getBitCondition( _
    ByVal argColumnName As String, _
    ByRef argLabel As String, _
    ByRef argCondition As String) As Boolean
        Dim returnValue As Boolean
        returnValue = False
        argLabel = ""
        argCondition = ""

        Try
            If rdoBitTrue.Checked = True Then
                argLabel = "[" & argColumnName & "]" & My.Resources.FormParts.MARK_EQ & My.Resources.FormParts.MARK_TRUE
                argCondition = "[" & argColumnName & "] = 1"
            Else
                argLabel = "[" & argColumnName & "]" & My.Resources.FormParts.MARK_EQ & My.Resources.FormParts.MARK_FALSE
                argCondition = "[" & argColumnName & "] = 0"
            End If
            If chkBitNULL.Checked = True Then
                argLabel = argLabel & "or" & My.Resources.FormParts.MARK_NULL
                ' For a column Flag with True and NULL checked, the condition becomes "([Flag] =
                ' 1) OR ([Flag] Is NULL)". The parentheses keep the OR grouped if the string is
                ' joined to other conditions.
                argCondition = "(" & argCondition & ") OR" & _
                " ([" & argColumnName & "] Is NULL)"
            End If

            returnValue = True
        Catch ex As Exception
            Throw ex
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Returns quietly when no config file exists, so the form keeps its designer size and
    ''' position.
    ''' </summary>
    Private Sub readConfig()
        Dim config As clsPersonalConfig = Nothing
        Dim fileExist As Boolean
        Dim formNode As XmlNode
        Dim rootNode As XmlNode = Nothing
        formNode = Nothing

        Try
            '設定クラスのインスタンス生成
            config = New clsPersonalConfig("TablesSearch")

            '設定ファイルのオープン
            fileExist = config.open()
            '設定ファイルが存在しなければ戻る
            If fileExist = False Then Exit Sub

            'ルートノードオブジェクト取得
            rootNode = config.getAppRootNode()

            If rootNode IsNot Nothing Then
                '自フォームノード取得
                formNode = config.getFormNode(rootNode, Me.Text)

                If formNode IsNot Nothing Then
                    Dim clsExist As Boolean
                    Dim intX, intY, intW, intH As Integer
                    ' -1 in every value matches neither the maximize case nor the restore case
                    ' below, so the saved placement is ignored.
                    intW = -1
                    intH = -1
                    intX = -1
                    intY = -1

                    'サイズ、位置取得
                    clsExist = config.getFormSizeValue(formNode, intX, intY, intW, intH)
                    '値が取得できなければクリア
                    If clsExist = False Then
                        intW = -1
                        intH = -1
                        intX = -1
                        intY = -1
                    End If

                    '自フォーム表示設定
                    If intW = 0 And intH = 0 Then
                        'サイズ0は最大化
                        WindowState = FormWindowState.Maximized
                    ElseIf intW > 0 And intH > 0 Then
                        '保存値を自フォームへ設定
                        WindowState = FormWindowState.Normal
                        ' The location is always applied. Each dimension is applied only if it
                        ' lies between the form's minimum size and the primary screen's size. For
                        ' example, a saved width of 5000 on a 1920-pixel screen leaves the current
                        ' width unchanged.
                        SetDesktopLocation(intX, intY)
                        If intW <= Screen.PrimaryScreen.Bounds.Width And intW >= Me.MinimumSize.Width Then
                            Me.Width = intW
                        End If
                        If intH <= Screen.PrimaryScreen.Bounds.Height And intH >= Me.MinimumSize.Height Then
                            Me.Height = intH
                        End If
                    Else
                        'その他は保存値なしとみなす
                    End If
                End If
            End If

            '設定ファイルのクローズ　※保存は行わない
            config.close(False)
        Catch ex As Exception
            '設定ファイルの読込に失敗したときは個別設定なしとする
            Me.WindowState = FormWindowState.Normal
            ' Any read failure resets the form to the screen origin at its minimum size.
            Me.SetDesktopLocation(0, 0)
            Me.Width = Me.MinimumSize.Width
            Me.Height = Me.MinimumSize.Height
        End Try

    End Sub

    ''' <summary>
    ''' The form's old node is deleted and rebuilt, so only the latest placement is kept. Write
    ''' errors are swallowed.
    ''' </summary>
    Private Sub writeConfig()
        Dim config As clsPersonalConfig = Nothing
        Dim formNode As XmlNode
        Dim rootNode As XmlNode = Nothing
        formNode = Nothing

        Try

            '設定クラスのインスタンス生成
            config = New clsPersonalConfig("TablesSearch")

            '設定ファイルのオープン
            If config.open() = False Then Exit Sub

            'ルートノードオブジェクト取得
            rootNode = config.getAppRootNode()

            ' On a first save the application root is created, so the form node always has a
            ' parent.
            If rootNode Is Nothing Then
                'ルートノードなければ生成
                rootNode = config.createAppRootNode()
            End If

            '前回の記憶を削除
            Call config.deleteFormNode(rootNode, Me.Text)
            '自フォームノード生成
            formNode = config.createFormNode(rootNode, Me.Text)

            If formNode Is Nothing Then Exit Sub

            '自フォームステータス保存
            If Me.WindowState = FormWindowState.Maximized Then
                'Maximizeならサイズ0を代入
                Call config.createFormSizeValueNode(formNode, 0, 0, 0, 0)
            Else
                ' Non-maximized windows store their real location and size, which readConfig later
                ' checks against the screen bounds.
                Call config.createFormSizeValueNode(formNode, Me.DesktopLocation.X, Me.DesktopLocation.Y, Me.Width, Me.Height)
            End If

            '設定ファイルのクローズ
            Call config.close(True)

        Catch ex As Exception
            '設定ファイル書込失敗は無視する
        End Try

    End Sub

End Class
