' Loads, queries, edits and saves an XML file of named search tags. Each tag records which
' database and table to search, which columns to output, which SQL conditions to offer, which cell
' values narrow the display area, up to three sort columns, and per-column item labels. The
' constructor either opens the file or builds an empty document. The two fields holding the
' document and its root element are shared by every other method, and each of those methods
' returns a default result when either field is Nothing. getTagList and getTagNode locate tags,
' getTagInfo unpacks one tag node into ByRef outputs, and createTagNode writes the same values
' back as a replacement element, so those two must stay in step for a tag to survive a round trip;
' edits stay in memory until save is called.
Imports System.IO
Imports System.Xml
''' <summary>
''' タグ設定情報を管理するクラス
''' </summary>
Public Class clsTagConfig

    ''' <summary>
    ''' XML情報
    ''' </summary>
    Public Const XML_VERSION As String = "1.0"
    ''' <summary>
    ''' Written into the declaration of a newly created document only; a loaded file keeps whatever
    ''' declaration it already had, and save writes the document with that declaration.
    ''' </summary>
    Public Const XML_ENCODING As String = "Shift_Jis"

    ''' <summary>
    ''' XML要素文字列
    ''' </summary>
    Const ROOT_ELEMENT As String = "TablesSearchRoot"
    ''' <summary>
    ''' Element layout read and written by this class: the root holds Tag elements, and each Tag
    ''' holds Database and Table text elements plus Output, Condition, Narrow, Sort and Item
    ''' elements. Output, Narrow, Sort and Item hold Column children, Condition holds SQL children,
    ''' Narrow also holds Cell children, and each Item column holds optional Subname and Note
    ''' children.
    ''' </summary>
    Const TAG_ELEMENT As String = "Tag"
    Const DATABASE_NAME_ELEMENT As String = "Database"
    Const TABLE_NAME_ELEMENT As String = "Table"
    Const OUTPUT_ELEMENT As String = "Output"
    Const NARROW_ELEMENT As String = "Narrow"
    Const COLUMN_ELEMENT As String = "Column"
    Const CELL_ELEMENT As String = "Cell"
    Const CONDITION_ELEMENT As String = "Condition"
    Const SQL_ELEMENT As String = "SQL"
    Const SORT_ELEMENT As String = "Sort"
    Const ITEM_ELEMENT As String = "Item"
    Const SUBNAME_ELEMENT As String = "Subname"
    Const NOTE_ELEMENT As String = "Note"


    ''' <summary>
    ''' XML属性文字列
    ''' </summary>
    Const NAME_ATTRIBUTE As String = "Name"
    ''' <summary>
    ''' Tag carries Name and DatabaseKind; Output carries the three row-count attributes and
    ''' AccountsMonth; Column elements carry Index, Width, Group, Len and UserType; SQL carries
    ''' Label and Checked; Cell carries Column and Index; Narrow carries Trim; sort columns carry
    ''' Priority and Direction; Item carries the Name and Subname display flags.
    ''' </summary>
    Const DATABASE_KIND_ATTRIBUTE As String = "DatabaseKind"
    Const DISPLAY_COUNT_ATTRIBUTE As String = "DisplayCount"
    Const EXCEL_COUNT_ATTRIBUTE As String = "ExcelCount"
    Const CSV_COUNT_ATTRIBUTE As String = "CSVCount"
    Const ACCOUNTS_MONTH_ATTRIBUTE As String = "AccountsMonth"
    Const INDEX_ATTRIBUTE As String = "Index"
    Const WIDTH_ATTRIBUTE As String = "Width"
    Const GROUP_ATTRIBUTE As String = "Group"
    Const LEN_ATTRIBUTE As String = "Len"
    Const USER_TYPE_ATTRIBUTE As String = "UserType"
    Const TYPE_ATTRIBUTE As String = "Type"
    Const LABEL_ATTRIBUTE As String = "Label"
    Const CHECKED_ATTRIBUTE As String = "Checked"
    Const PRIORITY_ATTRIBUTE As String = "Priority"
    Const DIRECTION_ATTRIBUTE As String = "Direction"
    Const COLUMN_ATTRIBUTE As String = "Column"
    Const TRIM_ATTRIBUTE As String = "Trim"
    Const SUBNAME_ATTRIBUTE As String = "Subname"

    ''' <summary>
    ''' XML属性値
    ''' </summary>
    Const AND_VALUE As String = "AND"
    ''' <summary>
    ''' The condition Type is compared case-sensitively against OR only, so any other value,
    ''' including a lower-case "or", reads back as AND.
    ''' </summary>
    Const OR_VALUE As String = "OR"
    ''' <summary>
    ''' Checked, Trim and the two Item flags are written as ON or OFF. When reading, SQL Checked
    ''' counts as true unless it is exactly OFF, whereas Trim and the Item flags are trimmed,
    ''' upper-cased and count as true only when they equal ON.
    ''' </summary>
    Const CHECKED_ON_VALUE As String = "ON"
    Const CHECKED_OFF_VALUE As String = "OFF"
    ''' <summary>
    ''' A Tag whose DatabaseKind is missing or empty is treated as SQLServer by getTagList and
    ''' getTagInfo. Kinds are compared case-insensitively, so a request for "sqlserver" or "ORACLE"
    ''' matches as well.
    ''' </summary>
    Public Const DATABASE_KIND_VALUE_SQLSERVER As String = "SQLServer"
    Public Const DATABASE_KIND_VALUE_ORACLE As String = "Oracle"


    ''' <summary>
    ''' XML DOM
    ''' </summary>
    Dim glbXMLDocument As XmlDocument = Nothing
    ''' <summary>
    ''' The single root element that all tags hang from. It stays Nothing when the constructor's
    ''' Load meets malformed XML, which also makes the other methods return early.
    ''' </summary>
    Dim glbRootNode As XmlNode = Nothing

    ''' <summary>
    ''' 処理説明：コンストラクタ
    ''' </summary>
    Sub New(ByVal argFileName As String)

        ' Builds either a fresh document or the parsed file. argFileName must not be Nothing,
        ' because its Trim call would throw, and that exception is rethrown by the general catch
        ' below.
        Try

            '初期処理
            glbXMLDocument = New XmlDocument()
            ' With no resolver set, Load does not fetch external DTDs or entities that the file
            ' refers to.
            glbXMLDocument.XmlResolver = Nothing

            ' A blank name or a path that does not exist starts an empty document with a
            ' declaration and root element, so a later save creates the file rather than this
            ' constructor failing.
            If argFileName.Trim = "" OrElse File.Exists(argFileName) = False Then
                glbXMLDocument.AppendChild(glbXMLDocument.CreateXmlDeclaration(XML_VERSION, XML_ENCODING, Nothing))
                glbRootNode = glbXMLDocument.CreateElement(ROOT_ELEMENT)
                glbXMLDocument.AppendChild(glbRootNode)
            Else
                ' A file that is not well-formed raises XmlException here. The catch below returns
                ' quietly, leaving glbXMLDocument set but glbRootNode Nothing.
                glbXMLDocument.Load(argFileName)
                ' GetElementsByTagName searches the whole document, not just the top level. The
                ' check therefore fails both when no root element exists and when that name also
                ' appears nested: a root containing another TablesSearchRoot gives a count of 2,
                ' and the constructor throws with the resource message.
                If glbXMLDocument.GetElementsByTagName(ROOT_ELEMENT).Count <> 1 Then Throw New System.Exception(My.Resources.Message.ILLEGAL_TAG_CONFIG)
                glbRootNode = glbXMLDocument.GetElementsByTagName(ROOT_ELEMENT).Item(0)
            End If

        Catch ex As System.Xml.XmlException

            ' Swallowed rather than rethrown, so callers notice this state only through the
            ' Nothing, False or default results the other methods then return.
            Exit Sub

        Catch ex As System.Exception
            '例外エラー
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' 処理説明：デストラクタ
    ''' </summary>
    Public Sub Dispose()

        'XMLファイル解放
        If glbXMLDocument IsNot Nothing Then glbXMLDocument = Nothing

    End Sub

    ''' <summary>
    ''' 処理説明：タグファイルに情報を保存する
    ''' </summary>
    ''' <param name="argFileName">[IN]タグファイル</param>
    ''' <returns>[OUT]情報保存成功:True、情報保存失敗:False</returns>
    Public Function save(ByVal argFileName As String) As Boolean

        ' Stays False for the early exit when the document has been released, and for any
        ' exception caught below, including file-system errors raised by Save.
        save = False

        Try
            '初期化処理
            If glbXMLDocument Is Nothing Then Exit Function

            ' Writes the whole in-memory document to argFileName, replacing any existing file.
            ' Removals and additions made since construction reach disk only through this call.
            glbXMLDocument.Save(argFileName)

            Return True

        Catch ex As System.Xml.XmlException
            'XMLエラー
            save = False
            Exit Function
        Catch ex As System.Exception
            '例外エラー
            save = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' データベース種別ごとのタグ名一覧を取得する
    ''' </summary>
    ''' <param name="argDatabaseKind">[IN]データベース種別</param>
    ''' <returns>[OUT]タグ名一覧</returns>
    Public Function getTagList(ByVal argDatabaseKind As String) As System.Collections.Generic.List(Of System.String)

        ' Remains Nothing when the document or root is missing, so callers get Nothing rather than
        ' an empty list in that case. An empty list means a readable file that has no tags of the
        ' requested kind.
        Dim objTagList As List(Of System.String) = Nothing

        Try
            '初期処理
            If (glbXMLDocument Is Nothing) Or (glbRootNode Is Nothing) Then Exit Function

            objTagList = New List(Of System.String)

            'タグ一覧作成
            Dim objnodeRoot As XmlNode = glbRootNode
            ' Only direct children of the root are examined, in document order, so the names come
            ' back in the order the tags appear. createTagNode appends edited tags at the end,
            ' which moves them last.
            For Each objnodeTag In objnodeRoot.ChildNodes
                If objnodeTag.NodeType.Equals(XmlNodeType.Element) AndAlso (objnodeTag.Name = TAG_ELEMENT) Then
                    ' Tags with no Name attribute are skipped. A Name that is present but empty is
                    ' still added, and a duplicate name is added once for each tag that carries
                    ' it.
                    If objnodeTag.Attributes.GetNamedItem(NAME_ATTRIBUTE) IsNot Nothing Then
                        Dim strDatabaseKind As String = ""
                        If objnodeTag.Attributes.GetNamedItem(DATABASE_KIND_ATTRIBUTE) IsNot Nothing Then
                            strDatabaseKind = objnodeTag.Attributes.GetNamedItem(DATABASE_KIND_ATTRIBUTE).Value
                        End If
                        ' The default is applied before the comparison, so asking for SQLServer
                        ' also returns tags written without a kind, while asking for Oracle does
                        ' not.
                        If strDatabaseKind = "" Then strDatabaseKind = DATABASE_KIND_VALUE_SQLSERVER
                        If argDatabaseKind.ToUpper = strDatabaseKind.ToUpper Then objTagList.Add(objnodeTag.Attributes.GetNamedItem(NAME_ATTRIBUTE).Value)
                    End If
                End If
            Next objnodeTag

        Catch ex As System.Xml.XmlException
            'XMLエラー
            objTagList = Nothing
            Exit Function
        Catch ex As System.Exception
            '例外エラー
            Throw ex
        End Try

        ' Returns the list built above even when nothing matched, so the caller receives an empty
        ' list rather than Nothing in that case.
        Return objTagList

    End Function

    ''' <summary>
    ''' タグ名を基に タグ情報を保持するノードを取得する
    ''' </summary>
    ''' <param name="argTagName">[IN]取得対象のタグ名</param>
    ''' <returns>取得したタグ情報を保持するノード</returns>
    Public Function getTagNode(ByVal argTagName As String) As XmlNode

        ' Holds the first Tag element whose Name equals argTagName exactly and case-sensitively,
        ' or Nothing when none does. Unlike getTagList, this lookup ignores DatabaseKind and
        ' leaves that check to getTagInfo.
        Dim objnodeTag As XmlNode = Nothing

        Try
            '初期処理
            If (glbXMLDocument Is Nothing) Or (glbRootNode Is Nothing) Then Exit Function


            'タグ一覧作成
            Dim objnodeRoot As XmlNode = glbRootNode
            For Each objnodePtn In objnodeRoot.ChildNodes
                If objnodePtn.NodeType.Equals(XmlNodeType.Element) AndAlso (objnodePtn.Name = TAG_ELEMENT) Then
                    If objnodePtn.Attributes.GetNamedItem(NAME_ATTRIBUTE) IsNot Nothing Then
                        If objnodePtn.Attributes.GetNamedItem(NAME_ATTRIBUTE).Value = argTagName Then
                            objnodeTag = objnodePtn
                            ' Leaving at the first hit means that when several tags share a name,
                            ' the earliest one in the document is returned.
                            Exit For
                        End If
                    End If
                End If
            Next objnodePtn

        Catch ex As System.Xml.XmlException
            'XMLエラー
            objnodeTag = Nothing
            Exit Function
        Catch ex As System.Exception
            '例外エラー
            Throw ex
        End Try

        Return objnodeTag

    End Function

    ''' <summary>
    ''' 処理説明：タグノードの子ノードに保持する情報を構造体に格納する
    ''' </summary>
    ''' <param name="argTagNode">[IN]情報を保持するタグのノード</param>
    ''' <param name="argDatabaseKind">[IN]DB種別</param>
    ''' <param name="argDatabaseName">[OUT]DB名</param>
    ''' <param name="argTableName">[OUT]テーブル名</param>
    ''' <param name="argDisplayCount">[OUT]件数(画面表示)</param>
    ''' <param name="argExcelCount">[OUT]件数(Excel出力)</param>
    ''' <param name="argCSVCount">[OUT]件数(CSV出力)</param>
    ''' <param name="argAccountsMonth">[OUT]決算月</param>
    ''' <param name="argOutputColumnInfoList">[OUT]出力対象列名一覧</param>
    ''' <param name="argConditionAndFlag">[OUT]検索条件TrueAnd</param>
    ''' <param name="argConditionInfoList">[OUT]検索条件一覧</param>
    ''' <param name="argNarrowColumnInfoList">[OUT]表示エリアを絞り込む列一覧</param>
    ''' <param name="argCellDataDictionary">[OUT]表示エリアを絞り込む際に使用するデータ集合(Key=Column、Value=セルデータ)</param>
    ''' <param name="argTrimFlag">[OUT]セル単位検索 空白埋めTrueトリムする</param>
    ''' <param name="argSortInfo">[OUT]ソート情報</param>
    ''' <param name="argItemNameDisplayFlag">[OUT]項目名表示Trueする</param>
    ''' <param name="argItemSubnameDisplayFlag">[OUT]サブセット名表示Trueする</param>
    ''' <param name="argItemInfoDictionary">[OUT]項目情報 </param>
    ''' <returns>[OUT]構造体への格納が成功:True 構造体への格納に失敗:False</returns>
    Public Function getTagInfo(ByVal argTagNode As XmlNode _
                             , ByVal argDatabaseKind As String _
                             , ByRef argDatabaseName As String _
                             , ByRef argTableName As String _
                             , ByRef argDisplayCount As Integer _
                             , ByRef argExcelCount As Integer _
                             , ByRef argCSVCount As Integer _
                             , ByRef argAccountsMonth As Integer _
                             , ByRef argOutputColumnInfoList As System.Collections.Generic.List(Of ColumnOutputInfoStruct) _
                             , ByRef argConditionAndFlag As Boolean _
                             , ByRef argConditionInfoList As System.Collections.Generic.List(Of ConditionInfoStruct) _
                             , ByRef argNarrowColumnInfoList As System.Collections.Generic.List(Of ColumnNarrowInfoStruct) _
                             , ByRef argCellDataDictionary As System.Collections.Generic.Dictionary(Of String, System.Collections.Generic.List(Of System.String)) _
                             , ByRef argTrimFlag As Boolean _
                             , ByRef argSortInfo As SortInfoStruct _
                             , ByRef argItemNameDisplayFlag As Boolean _
                             , ByRef argItemSubnameDisplayFlag As Boolean _
                             , ByRef argItemInfoDictionary As Dictionary(Of String, ItemInfoStruct) _
                               ) As Boolean

        ' Becomes True only at the very end, when both Database and Table text were found. Every
        ' early exit, including a DatabaseKind mismatch, returns False with the outputs still at
        ' the defaults set below.
        Dim blnTagSetFlag As Boolean = False

        '出力情報変数初期化
        argDatabaseName = ""
        argTableName = ""
        ' Defaults that apply when the tag or its Output element lacks a value, or the value fails
        ' CInt: 100 rows for display, ExcelMaxRowCount for Excel, 0 for CSV, and 0 for the
        ' accounts month, meaning no month.
        argDisplayCount = 100
        argExcelCount = ExcelMaxRowCount
        argCSVCount = 0
        argAccountsMonth = 0
        ' The list and dictionary outputs stay Nothing unless the matching child element exists.
        ' Callers must therefore tell Nothing (element absent) apart from an empty collection
        ' (element present but no usable children).
        argOutputColumnInfoList = Nothing
        argConditionAndFlag = True
        argConditionInfoList = Nothing
        argNarrowColumnInfoList = Nothing
        argCellDataDictionary = Nothing
        argTrimFlag = False
        ' Every sort slot starts empty, so priorities missing from the file read as unused slots.
        argSortInfo.Column1 = ""
        argSortInfo.Direction1 = ""
        argSortInfo.Column2 = ""
        argSortInfo.Direction2 = ""
        argSortInfo.Column3 = ""
        argSortInfo.Direction3 = ""
        ' Item name display defaults to on and subname display to off. These values survive when
        ' the Item element or its flag attributes are absent.
        argItemNameDisplayFlag = True
        argItemSubnameDisplayFlag = False
        argItemInfoDictionary = Nothing

        ' The first pass over the tag's children only remembers these section nodes, and their
        ' contents are parsed afterwards. If a section element appears more than once, the last
        ' one found wins.
        Dim objnodeOutput As XmlNode = Nothing  '出力情報を格納するためのノードオブジェクト
        Dim objnodeSearchCondition As XmlNode = Nothing 'Ver030検索情報を格納するためのノードオブジェクト
        Dim objnodeNarrow As XmlNode = Nothing  '絞込情報を格納するためのノードオブジェクト
        Dim objnodeSort As XmlNode = Nothing
        Dim objnodeItem As XmlNode = Nothing

        Try
            ' When the document has been released, the whole body is skipped and the result stays
            ' False.
            If glbXMLDocument IsNot Nothing Then

                If glbRootNode Is Nothing Then
                    Exit Function
                ElseIf argTagNode Is Nothing Then
                    Exit Function
                End If

                'DB種別が一致するタグのみ情報収集を行う
                Dim strDatabaseKind As String = ""
                If argTagNode.Attributes.GetNamedItem(DATABASE_KIND_ATTRIBUTE) IsNot Nothing Then
                    strDatabaseKind = argTagNode.Attributes.GetNamedItem(DATABASE_KIND_ATTRIBUTE).Value
                End If
                If strDatabaseKind = "" Then strDatabaseKind = DATABASE_KIND_VALUE_SQLSERVER
                ' Compared case-insensitively after defaulting. For example, a request for
                ' "oracle" matches DatabaseKind="Oracle", while a tag with no kind matches only a
                ' request for SQLServer.
                If argDatabaseKind.ToUpper <> strDatabaseKind.ToUpper Then Exit Function

                'タグ情報収集開始
                For Each objnodeInfo In argTagNode.ChildNodes
                    ' Repeated Database or Table elements overwrite earlier ones, so the last text
                    ' wins. InnerText also includes the text of any nested elements.
                    If objnodeInfo.NodeType.Equals(XmlNodeType.Element) AndAlso objnodeInfo.Name = DATABASE_NAME_ELEMENT Then

                        'データベース名
                        argDatabaseName = objnodeInfo.InnerText

                    ElseIf objnodeInfo.NodeType.Equals(XmlNodeType.Element) AndAlso objnodeInfo.Name = TABLE_NAME_ELEMENT Then

                        'テーブル名
                        argTableName = objnodeInfo.InnerText

                    ElseIf objnodeInfo.NodeType.Equals(XmlNodeType.Element) AndAlso objnodeInfo.Name = OUTPUT_ELEMENT Then

                        '出力情報収集開始
                        objnodeOutput = objnodeInfo

                        '画面表示最大件数
                        If objnodeInfo.Attributes.GetNamedItem(DISPLAY_COUNT_ATTRIBUTE) IsNot Nothing Then
                            Try
                                ' CInt accepts numeric strings, and a value it cannot convert
                                ' raises and falls back to the default. Attributes are read
                                ' separately for each Output element, so a later Output without an
                                ' attribute keeps the value taken from an earlier one.
                                argDisplayCount = CInt(objnodeInfo.Attributes.GetNamedItem(DISPLAY_COUNT_ATTRIBUTE).Value)
                            Catch ex As Exception
                                '変換できない場合初期化？
                                argDisplayCount = 100
                            End Try
                        End If

                        'Excel最大件数
                        If objnodeInfo.Attributes.GetNamedItem(EXCEL_COUNT_ATTRIBUTE) IsNot Nothing Then
                            Try
                                argExcelCount = CInt(objnodeInfo.Attributes.GetNamedItem(EXCEL_COUNT_ATTRIBUTE).Value)
                            Catch ex As Exception
                                '変換できない場合初期化？
                                argExcelCount = ExcelMaxRowCount

                            End Try
                        End If

                        'CSV最大件数
                        If objnodeInfo.Attributes.GetNamedItem(CSV_COUNT_ATTRIBUTE) IsNot Nothing Then
                            Try
                                argCSVCount = CInt(objnodeInfo.Attributes.GetNamedItem(CSV_COUNT_ATTRIBUTE).Value)
                            Catch ex As Exception
                                '変換できない場合初期化？
                                argCSVCount = 0
                            End Try
                        End If

                        '決算月
                        If objnodeInfo.Attributes.GetNamedItem(ACCOUNTS_MONTH_ATTRIBUTE) IsNot Nothing Then
                            Try
                                ' Values outside 1 through 12 become 0: "13" or "0" both read as
                                ' 0, while "4" stays 4. createTagNode writes 0 back as "0", which
                                ' again reads as 0.
                                argAccountsMonth = CInt(objnodeInfo.Attributes.GetNamedItem(ACCOUNTS_MONTH_ATTRIBUTE).Value)
                                If (argAccountsMonth < 1) OrElse (argAccountsMonth > 12) Then argAccountsMonth = 0
                            Catch ex As Exception
                                argAccountsMonth = 0
                            End Try
                        End If

                    ElseIf objnodeInfo.NodeType.Equals(XmlNodeType.Element) AndAlso objnodeInfo.Name = CONDITION_ELEMENT Then '3.0

                        ' A Condition element without a Type attribute is ignored entirely. Its
                        ' SQL children are not read, and argConditionInfoList stays Nothing unless
                        ' another typed Condition follows.
                        If objnodeInfo.Attributes.GetNamedItem(TYPE_ATTRIBUTE) IsNot Nothing Then
                            If objnodeInfo.Attributes.GetNamedItem(TYPE_ATTRIBUTE).Value = OR_VALUE Then '3.0
                                argConditionAndFlag = False
                            Else
                                argConditionAndFlag = True
                            End If

                            '検索条件収集開始 3.0
                            objnodeSearchCondition = objnodeInfo

                        End If

                    ElseIf objnodeInfo.NodeType.Equals(XmlNodeType.Element) AndAlso objnodeInfo.Name = NARROW_ELEMENT Then

                        '絞込対象列収集開始
                        objnodeNarrow = objnodeInfo

                    ElseIf objnodeInfo.NodeType.Equals(XmlNodeType.Element) AndAlso objnodeInfo.Name = SORT_ELEMENT Then

                        'ソート情報収集開始
                        objnodeSort = objnodeInfo

                    ElseIf objnodeInfo.NodeType.Equals(XmlNodeType.Element) AndAlso objnodeInfo.Name = ITEM_ELEMENT Then

                        '項目情報収集開始
                        objnodeItem = objnodeInfo

                    End If
                Next objnodeInfo

                'Ver023　追加 出力情報に格納  +++++++++
                '出力情報に格納
                If objnodeOutput IsNot Nothing Then

                    '出力対象列名一覧を返すため、インスタンスを生成する
                    argOutputColumnInfoList = New List(Of ColumnOutputInfoStruct)
                    'タグ設定からカラム情報を取得し、ColumnInfoStruct構造体に格納後argColumnInfoListへ格納する
                    For Each objnodeColumn In objnodeOutput.ChildNodes
                        ' Column children are kept only when their text is non-empty. Any
                        ' attribute that is missing or fails CInt keeps the defaults set just
                        ' below: Index -1, Width and Len 0, Group and UserType empty.
                        If objnodeColumn.NodeType.Equals(XmlNodeType.Element) AndAlso _
                            (objnodeColumn.Name = "Column") AndAlso _
                            (objnodeColumn.InnerText <> "") Then

                            '格納する構造体を宣言
                            Dim result As ColumnOutputInfoStruct

                            '出力対象列名
                            result.Name = objnodeColumn.InnerText
                            'ノード内のデフォルト表示列位置・幅があれば指定する(3.1)
                            result.Index = -1 '追加
                            result.Width = 0
                            result.Group = "" '追加
                            result.Len = 0
                            result.UserType = ""

                            If objnodeColumn.Attributes.GetNamedItem(INDEX_ATTRIBUTE) IsNot Nothing Then
                                Try
                                    result.Index = CInt(objnodeColumn.Attributes.GetNamedItem(INDEX_ATTRIBUTE).Value)
                                Catch ex As Exception
                                    result.Index = -1 '追加
                                End Try
                            End If
                            If objnodeColumn.Attributes.GetNamedItem(WIDTH_ATTRIBUTE) IsNot Nothing Then
                                Try
                                    result.Width = CInt(objnodeColumn.Attributes.GetNamedItem(WIDTH_ATTRIBUTE).Value)
                                Catch ex As Exception
                                    result.Width = 0
                                End Try
                            End If
                            If objnodeColumn.Attributes.GetNamedItem(GROUP_ATTRIBUTE) IsNot Nothing Then
                                Try
                                    result.Group = objnodeColumn.Attributes.GetNamedItem(GROUP_ATTRIBUTE).Value
                                Catch ex As Exception
                                    result.Group = ""
                                End Try
                            End If

                            'ノード内のデフォルト列長があればまた、利用者区分があれば設定する
                            If objnodeColumn.Attributes.GetNamedItem(LEN_ATTRIBUTE) IsNot Nothing Then
                                Try
                                    result.Len = CInt(objnodeColumn.Attributes.GetNamedItem(LEN_ATTRIBUTE).Value)
                                Catch ex As Exception
                                    '変換できない場合初期化？
                                    result.Len = 0
                                End Try
                            End If

                            If objnodeColumn.Attributes.GetNamedItem(USER_TYPE_ATTRIBUTE) IsNot Nothing Then
                                Try
                                    result.UserType = objnodeColumn.Attributes.GetNamedItem(USER_TYPE_ATTRIBUTE).Value
                                Catch ex As Exception
                                    '変換できない場合初期化？
                                    result.UserType = ""
                                End Try
                            End If

                            'この処理は最後にする
                            argOutputColumnInfoList.Add(result)

                        End If
                    Next objnodeColumn

                End If


                '検索条件情報を格納 'Ver030
                If objnodeSearchCondition IsNot Nothing Then
                    ' Created whenever a typed Condition element exists, so the list may be empty
                    ' when none of its SQL children qualify.
                    argConditionInfoList = New List(Of ConditionInfoStruct)
                    For Each objnodeCondition In objnodeSearchCondition.ChildNodes
                        If objnodeCondition.NodeType.Equals(XmlNodeType.Element) AndAlso _
                            (objnodeCondition.Name = "SQL") AndAlso _
                            (objnodeCondition.InnerText <> "") Then

                            'ラベル名設定あり場合のみRemove対象かも知れないため、格納する
                            If objnodeCondition.Attributes.GetNamedItem(LABEL_ATTRIBUTE) IsNot Nothing Then
                                ' A condition is kept only when its SQL text is non-empty, its
                                ' Label is non-empty and a Checked attribute is present. An SQL
                                ' element without Checked is dropped even if it has a label.
                                If objnodeCondition.Attributes.GetNamedItem(LABEL_ATTRIBUTE).Value <> "" Then
                                    '格納する構造体を宣言
                                    Dim result As ConditionInfoStruct

                                    If objnodeCondition.Attributes.GetNamedItem(CHECKED_ATTRIBUTE) IsNot Nothing Then
                                        'ラベル名称
                                        result.Label = objnodeCondition.Attributes.GetNamedItem(LABEL_ATTRIBUTE).Value
                                        '条件
                                        result.SQL = objnodeCondition.InnerText
                                        'チェック状態
                                        If objnodeCondition.Attributes.GetNamedItem(CHECKED_ATTRIBUTE).Value = CHECKED_OFF_VALUE Then
                                            ' Checked counts as true for every value except
                                            ' exactly OFF, so a lower-case "off" or an empty
                                            ' string is treated as checked.
                                            result.CheckedFlag = False
                                        Else
                                            result.CheckedFlag = True
                                        End If

                                        argConditionInfoList.Add(result)
                                    End If

                                End If
                            End If

                        End If
                    Next objnodeCondition

                End If


                '絞込列 データ格納変数
                '新追加
                If objnodeNarrow IsNot Nothing Then
                    ' Both outputs are created together when a Narrow element exists. Column
                    ' children fill the list and Cell children fill the dictionary, and the two
                    ' kinds may be interleaved in any order.
                    argNarrowColumnInfoList = New List(Of ColumnNarrowInfoStruct)
                    argCellDataDictionary = New Dictionary(Of String, List(Of System.String))
                    For Each objnodeNarrowInfo In objnodeNarrow.ChildNodes
                        If objnodeNarrowInfo.NodeType.Equals(XmlNodeType.Element) AndAlso _
                            (objnodeNarrowInfo.Name = "Column") AndAlso _
                            (objnodeNarrowInfo.InnerText <> "") Then

                            '格納する構造体を宣言
                            Dim result As ColumnNarrowInfoStruct

                            '絞り込み対象列名
                            result.Name = objnodeNarrowInfo.InnerText
                            'ノード内のデフォルト表示列位置・幅があれば指定する(3.1)
                            result.Index = -1 '追加
                            result.Width = 0
                            If objnodeNarrowInfo.Attributes.GetNamedItem(INDEX_ATTRIBUTE) IsNot Nothing Then
                                Try
                                    result.Index = CInt(objnodeNarrowInfo.Attributes.GetNamedItem(INDEX_ATTRIBUTE).Value)
                                Catch ex As Exception
                                    result.Index = -1 '追加
                                End Try

                            End If
                            If objnodeNarrowInfo.Attributes.GetNamedItem(WIDTH_ATTRIBUTE) IsNot Nothing Then
                                Try
                                    result.Width = CInt(objnodeNarrowInfo.Attributes.GetNamedItem(WIDTH_ATTRIBUTE).Value)
                                Catch ex As Exception
                                    result.Width = 0
                                End Try
                            End If

                            'この処理は最後にする
                            argNarrowColumnInfoList.Add(result)
                        ElseIf objnodeNarrowInfo.NodeType.Equals(XmlNodeType.Element) AndAlso _
                               (objnodeNarrowInfo.Name = CELL_ELEMENT) AndAlso _
                               (objnodeNarrowInfo.InnerText <> "") Then

                            'セルデータ取得
                            Dim strCellData As String = objnodeNarrowInfo.InnerText

                            'Column、Index取得
                            Dim strColumn As String = ""
                            ' -1 marks a missing or unconvertible Index. Such cells, and cells
                            ' without a non-empty Column attribute, are skipped by the check
                            ' below.
                            Dim intIndex As Integer = -1
                            If objnodeNarrowInfo.Attributes.GetNamedItem(COLUMN_ATTRIBUTE) IsNot Nothing Then
                                strColumn = objnodeNarrowInfo.Attributes.GetNamedItem(COLUMN_ATTRIBUTE).Value
                            End If
                            If objnodeNarrowInfo.Attributes.GetNamedItem(INDEX_ATTRIBUTE) IsNot Nothing Then
                                Try
                                    intIndex = CInt(objnodeNarrowInfo.Attributes.GetNamedItem(INDEX_ATTRIBUTE).Value)
                                Catch ex As Exception
                                    intIndex = -1
                                End Try
                            End If

                            ' Each dictionary entry maps a column name to a list of cell values
                            ' indexed by the Cell's Index attribute, so one column can collect
                            ' values at several positions.
                            If strColumn <> "" AndAlso intIndex >= 0 Then
                                '辞書が既に作成されていれば取得、なければインスタンスを生成する
                                Dim datalistCell As List(Of System.String) = Nothing
                                ' Removing and then re-adding under the same key leaves the column
                                ' mapped to the updated list. A Cell that repeats an existing
                                ' Index for the same column overwrites the earlier value.
                                If argCellDataDictionary.ContainsKey(strColumn) = False Then
                                    '存在しない場合
                                    datalistCell = New List(Of System.String)
                                Else
                                    '存在する場合
                                    datalistCell = argCellDataDictionary.Item(strColumn)
                                    argCellDataDictionary.Remove(strColumn)
                                End If

                                '列に格納するIndexに空データが入っている場合、空データを作る
                                If datalistCell.Count > intIndex Then
                                    datalistCell.Item(intIndex) = strCellData
                                Else
                                    For intCount As Integer = datalistCell.Count To intIndex - 1
                                        datalistCell.Add("")
                                    Next intCount
                                    datalistCell.Add(strCellData)
                                End If
                                '最後にDictionaryに格納
                                argCellDataDictionary.Add(strColumn, datalistCell)
                            End If
                        End If
                    Next objnodeNarrowInfo

                    '空白埋めフラグ取得
                    If objnodeNarrow.Attributes.GetNamedItem(TRIM_ATTRIBUTE) IsNot Nothing Then
                        ' Trimmed and upper-cased, so " on " or "On" turn trimming on. Any other
                        ' value, or a missing attribute, leaves the default False.
                        Dim strTrimFlag As String = objnodeNarrow.Attributes.GetNamedItem(TRIM_ATTRIBUTE).Value.Trim
                        If strTrimFlag.ToUpper = CHECKED_ON_VALUE Then
                            argTrimFlag = True
                        End If
                    End If
                End If

                ' ソート情報格納
                If objnodeSort IsNot Nothing Then
                    ' Only Column children that carry both Priority and Direction are used.
                    ' Direction is copied exactly as written, without checking its value.
                    For Each node As XmlNode In objnodeSort.ChildNodes
                        If node.NodeType.Equals(XmlNodeType.Element) AndAlso node.Name = "Column" Then
                            If node.Attributes.GetNamedItem(PRIORITY_ATTRIBUTE) IsNot Nothing AndAlso _
                               node.Attributes.GetNamedItem(DIRECTION_ATTRIBUTE) IsNot Nothing Then

                                ' 順位
                                Dim objPriority As Object = node.Attributes.GetNamedItem(PRIORITY_ATTRIBUTE).Value
                                Dim priority As Integer = 0
                                Try
                                    ' A priority that cannot be converted becomes 0, which matches
                                    ' no slot below, so that column is ignored.
                                    priority = CInt(objPriority)
                                Catch ex As Exception
                                    priority = 0
                                End Try

                                ' 順序
                                Dim direction As String = node.Attributes.GetNamedItem(DIRECTION_ATTRIBUTE).Value

                                ' ソート情報に格納
                                If priority = 1 Then
                                    argSortInfo.Column1 = node.InnerText
                                    argSortInfo.Direction1 = direction
                                ElseIf priority = 2 Then
                                    argSortInfo.Column2 = node.InnerText
                                    argSortInfo.Direction2 = direction
                                ElseIf priority = 3 Then
                                    argSortInfo.Column3 = node.InnerText
                                    argSortInfo.Direction3 = direction
                                End If

                            End If

                        End If

                    Next node
                End If

                '項目情報格納 -----
                If objnodeItem IsNot Nothing Then
                    ' When the Name flag attribute is present, any value other than ON (after
                    ' trimming and upper-casing) turns name display off, overriding the True
                    ' default.
                    If objnodeItem.Attributes.GetNamedItem(NAME_ATTRIBUTE) IsNot Nothing Then
                        Dim strItemFlag As String = objnodeItem.Attributes.GetNamedItem(NAME_ATTRIBUTE).Value.Trim
                        If strItemFlag.ToUpper = CHECKED_ON_VALUE Then
                            argItemNameDisplayFlag = True
                        Else
                            argItemNameDisplayFlag = False
                        End If
                    End If
                    If objnodeItem.Attributes.GetNamedItem(SUBNAME_ATTRIBUTE) IsNot Nothing Then
                        Dim strSubnameFlag As String = objnodeItem.Attributes.GetNamedItem(SUBNAME_ATTRIBUTE).Value.Trim
                        If strSubnameFlag.ToUpper = CHECKED_ON_VALUE Then
                            argItemSubnameDisplayFlag = True
                        Else
                            argItemSubnameDisplayFlag = False
                        End If
                    End If
                    ' Created whenever an Item element exists, even if none of its columns
                    ' qualify, so it can be empty.
                    argItemInfoDictionary = New Dictionary(Of String, ItemInfoStruct)
                    For Each node As XmlNode In objnodeItem.ChildNodes
                        ' A column needs a Name that is non-blank after trimming, and the trimmed
                        ' name becomes its dictionary key.
                        If node.NodeType.Equals(XmlNodeType.Element) AndAlso node.Name = "Column" AndAlso node.Attributes.GetNamedItem(NAME_ATTRIBUTE) IsNot Nothing AndAlso node.Attributes.GetNamedItem(NAME_ATTRIBUTE).Value.Trim <> "" Then
                            Dim itemInfoTmp As ItemInfoStruct
                            itemInfoTmp.Name = node.Attributes.GetNamedItem(NAME_ATTRIBUTE).Value.Trim
                            itemInfoTmp.Subname = ""
                            itemInfoTmp.Note = ""
                            For Each nodeSub As XmlNode In node.ChildNodes
                                ' Repeated Subname or Note children overwrite earlier ones, so the
                                ' last one wins.
                                If nodeSub.NodeType.Equals(XmlNodeType.Element) AndAlso nodeSub.Name = "Subname" Then
                                    itemInfoTmp.Subname = nodeSub.InnerText
                                ElseIf nodeSub.NodeType.Equals(XmlNodeType.Element) AndAlso nodeSub.Name = NOTE_ELEMENT Then
                                    itemInfoTmp.Note = nodeSub.InnerText
                                End If
                            Next nodeSub
                            ' Columns with neither a subname nor a note are left out, so the
                            ' dictionary lists only columns with extra display text. Two
                            ' qualifying columns with the same trimmed name make Add throw
                            ' ArgumentException, which the general catch rethrows.
                            If itemInfoTmp.Subname <> "" OrElse itemInfoTmp.Note <> "" Then
                                argItemInfoDictionary.Add(itemInfoTmp.Name, itemInfoTmp)
                            End If
                        End If
                    Next node
                End If

                'DB名、テーブル名が共に取得できた場合、実行可
                If (argDatabaseName <> "") AndAlso (argTableName <> "") Then blnTagSetFlag = True

            End If

        Catch ex As System.Xml.XmlException
            'XMLエラー
            blnTagSetFlag = False
            ' On XmlException, the ByRef outputs keep whatever had been parsed before the failure,
            ' while the result is False.
            Exit Function
        Catch ex As System.Exception
            '例外エラー
            Throw ex
        End Try

        Return blnTagSetFlag

    End Function

    ''' <summary>
    ''' 決算月の初期値を返す
    ''' </summary>
    ''' <returns>初期値として適当な決算月</returns>
    Public Function getDefaultAccountsMonth() As Integer

        ' 3 is returned when the document is unavailable, when no tag stores a valid month, or
        ' when an XmlException occurs.
        Dim intAccountsMonth As Integer = 3

        Try
            '初期処理
            If (glbXMLDocument Is Nothing) Or (glbRootNode Is Nothing) Then Return intAccountsMonth

            ' Maps each month from 1 to 12 to the number of named tags whose Output element stores
            ' that month.
            Dim dicOutputAccountsMonth As New System.Collections.Generic.Dictionary(Of Integer, Integer)

            'タグ情報収集開始
            For Each objnodeTag As XmlNode In glbRootNode.ChildNodes
                If objnodeTag.NodeType.Equals(XmlNodeType.Element) AndAlso (objnodeTag.Name = TAG_ELEMENT) Then
                    If objnodeTag.Attributes.GetNamedItem(NAME_ATTRIBUTE) IsNot Nothing Then
                        ' Tags with a missing or empty Name are not counted.
                        If objnodeTag.Attributes.GetNamedItem(NAME_ATTRIBUTE).Value <> "" Then
                            For Each objnodeTagInfo As XmlNode In objnodeTag.ChildNodes
                                ' Every Output child of a tag is examined, so a tag that has two
                                ' Output elements with months can be counted twice.
                                If objnodeTagInfo.NodeType.Equals(XmlNodeType.Element) AndAlso (objnodeTagInfo.Name = OUTPUT_ELEMENT) Then
                                    'タグ設定に決算月が設定されているときのみ、収集する
                                    If objnodeTagInfo.Attributes.GetNamedItem(ACCOUNTS_MONTH_ATTRIBUTE) IsNot Nothing Then
                                        Dim strAccountsMonth As String = objnodeTagInfo.Attributes.GetNamedItem(ACCOUNTS_MONTH_ATTRIBUTE).Value
                                        If strAccountsMonth.Trim <> "" Then
                                            Try '決算月が設定されているとき
                                                ' Values that fail CInt are skipped silently, and 0,
                                                ' 13 and other out-of-range values are ignored. Tags
                                                ' saved with month 0 therefore do not take part in
                                                ' the vote.
                                                Dim intAccountsMonthTmp As Integer = CInt(strAccountsMonth)
                                                If 1 <= intAccountsMonthTmp AndAlso intAccountsMonthTmp <= 12 Then
                                                    ' Removing and re-adding the key raises its counter
                                                    ' by one: the first tag with month 3 stores 3→1, and
                                                    ' the next one stores 3→2.
                                                    If dicOutputAccountsMonth.ContainsKey(intAccountsMonthTmp) = False Then
                                                        dicOutputAccountsMonth.Add(intAccountsMonthTmp, 1)
                                                    Else
                                                        Dim intCount As Integer = dicOutputAccountsMonth.Item(intAccountsMonthTmp)
                                                        dicOutputAccountsMonth.Remove(intAccountsMonthTmp)
                                                        dicOutputAccountsMonth.Add(intAccountsMonthTmp, intCount + 1)
                                                    End If
                                                End If
                                            Catch ex As Exception
                                                '例外エラー
                                            End Try
                                        End If
                                    End If
                                End If
                            Next objnodeTagInfo
                        End If
                    End If
                End If
            Next objnodeTag

            'すでに決算月が設定されているタグが存在する場合、設定数最多の決算月を初期値とする
            If dicOutputAccountsMonth.Count > 0 Then
                ' Picks the month with the highest count using a strictly greater comparison, so
                ' on a tie the month reached first in the enumeration is kept. For counts {3:2,
                ' 12:1}, the result is 3.
                Dim intAccountsMonthCount As Integer = 0
                For Each pairAccountMonth As KeyValuePair(Of Integer, Integer) In dicOutputAccountsMonth
                    If pairAccountMonth.Value > intAccountsMonthCount Then
                        intAccountsMonth = pairAccountMonth.Key
                        intAccountsMonthCount = pairAccountMonth.Value
                    End If
                Next pairAccountMonth
            End If

        Catch ex As System.Xml.XmlException
            'XMLエラー
            intAccountsMonth = 3
            Return intAccountsMonth
        Catch ex As System.Exception
            '例外エラー
            Throw ex
        End Try

        Return intAccountsMonth

    End Function

    ''' <summary>
    ''' タグ名を基に タグ情報を保持するノードを削除する
    ''' </summary>
    ''' <param name="argTagName">[IN]削除対象のタグ名</param>
    Public Sub removeTagNode(ByVal argTagName As String)
        ' Removes only the first direct child Tag whose Name matches exactly, case-sensitively and
        ' regardless of DatabaseKind; nothing happens when no tag matches. The removal stays in
        ' memory until save is called.
        Try
            '初期処理
            If (glbXMLDocument Is Nothing) Or (glbRootNode Is Nothing) Then Exit Sub

            'タグ一覧作成
            For Each objnodeTag In glbRootNode.ChildNodes
                If objnodeTag.NodeType.Equals(XmlNodeType.Element) AndAlso (objnodeTag.Name = TAG_ELEMENT) Then
                    If objnodeTag.Attributes.GetNamedItem(NAME_ATTRIBUTE) IsNot Nothing Then
                        If objnodeTag.Attributes.GetNamedItem(NAME_ATTRIBUTE).Value = argTagName Then
                            ' Leaving the loop right after RemoveChild stops the For Each from
                            ' continuing over the child list that was just changed.
                            glbRootNode.RemoveChild(objnodeTag)
                            Exit For
                        End If
                    End If
                End If
            Next objnodeTag

        Catch ex As System.Xml.XmlException
            'XMLエラー
            Exit Sub
        Catch ex As System.Exception
            '例外エラー
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' 処理説明：タグノードを生成し タグファイルに情報を保持する
    ''' </summary>
    ''' <param name="argOriginalNode">[IN]変更元のタグ格納ノード</param>
    ''' <param name="argTagName">[IN]タグ名</param>
    ''' <param name="argDatabaseKind">[IN]DB種別</param>
    ''' <param name="argDatabaseName">[IN]DB名</param>
    ''' <param name="argTableName">[IN]テーブル名</param>
    ''' <param name="argDisplayCount">[IN]件数(画面表示)</param>
    ''' <param name="argExcelCount">[IN]件数(Excel出力)</param>
    ''' <param name="argCSVCount">[IN]件数(CSV出力)</param>
    ''' <param name="argAccountsMonth">[IN]決算月</param>
    ''' <param name="argOutputColumnInfoList">[IN]出力対象列情報一覧</param>
    ''' <param name="argConditionAndFlag">[IN]検索条件TrueがAnd</param>
    ''' <param name="argConditionInfoList">[IN]検索条件一覧</param>
    ''' <param name="argNarrowColumnInfoList">[IN]表示エリアを絞り込む列一覧</param>
    ''' <param name="argCellDataDictionary">[IN]表示エリアを絞り込む際に使用するデータ集合(Key=Col、Value=セルデータ)</param>
    ''' <param name="argTrimFlag">[IN]セル単位検索 空白埋めTrueトリムする</param>
    ''' <param name="argSortInfo">[IN]ソート情報</param>
    ''' <returns>情報格納が成功:True 情報格納に失敗:False</returns>
    Public Function createTagNode(ByVal argOriginalNode As XmlNode _
                                , ByVal argTagName As String _
                                , ByVal argDatabaseKind As String _
                                , ByVal argDatabaseName As String _
                                , ByVal argTableName As String _
                                , ByVal argDisplayCount As Integer _
                                , ByVal argExcelCount As Integer _
                                , ByVal argCSVCount As Integer _
                                , ByVal argAccountsMonth As Integer _
                                , ByVal argOutputColumnInfoList As System.Collections.Generic.List(Of ColumnOutputInfoStruct) _
                                , ByVal argConditionAndFlag As Boolean _
                                , ByVal argConditionInfoList As System.Collections.Generic.List(Of ConditionInfoStruct) _
                                , ByVal argNarrowColumnInfoList As System.Collections.Generic.List(Of ColumnNarrowInfoStruct) _
                                , ByVal argCellDataDictionary As System.Collections.Generic.Dictionary(Of String, System.Collections.Generic.List(Of System.String)) _
                                , ByVal argTrimFlag As Boolean _
                                , ByVal argSortInfo As SortInfoStruct _
                                , ByVal argItemNameDisplayFlag As Boolean _
                                , ByVal argItemSubnameDisplayFlag As Boolean _
                                , ByVal argItemInfoDictionary As Dictionary(Of String, ItemInfoStruct) _
                                  ) As Boolean

        ' Builds a complete new Tag element from the arguments and appends it to the root, first
        ' removing argOriginalNode when one is given. Passing the node from getTagNode replaces
        ' that tag, while passing Nothing adds another. The element layout matches what getTagInfo
        ' reads.
        Dim objnodeTag As XmlNode = Nothing             'タグノード

        Dim objxmlatrDatabaseKind As XmlAttribute = Nothing '属性：データベース種別格納用オブジェクト
        Dim objxmlatrName As XmlAttribute = Nothing     '属性：名称格納用オブジェクト

        Dim objnodeDatabaseName As XmlNode = Nothing     'DB名格納用オブジェクト
        Dim objnodeTableName As XmlNode = Nothing       'テーブル名格納用オブジェクト
        Dim objnodeOutput As XmlNode = Nothing          '出力情報格納用オブジェクト

        Dim objnodeCondition As XmlNode = Nothing       '検索条件格納用オブジェクト　Ver030

        Dim objxmlatrDisplayCount As XmlAttribute = Nothing  '属性：件数(画面表示)
        Dim objxmlatrExcelCount As XmlAttribute = Nothing  '属性：件数(Excel出力)
        Dim objxmlatrCSVCount As XmlAttribute = Nothing  '属性：件数(CSV出力)
        Dim objxmlatrAccountsMonth As XmlAttribute = Nothing  '属性：決算月

        Dim objnodeNarrow As XmlNode = Nothing  '絞込格納用オブジェクト

        Dim objnodeSort As XmlNode = Nothing  'ソート情報格納用オブジェクト

        Dim objnodeItem As XmlNode = Nothing  '項目格納用オブジェクト

        Dim blnRet As Boolean = False

        Try
            '初期処理
            If (glbXMLDocument Is Nothing) Or (glbRootNode Is Nothing) Then Exit Function

            ' argOriginalNode must be a direct child of the root, because RemoveChild throws
            ' ArgumentException otherwise and that exception is rethrown. argTagName is not
            ' compared with existing names, so passing Nothing with a name already in use yields
            ' two tags of that name, and getTagNode returns the earlier one.
            If argOriginalNode IsNot Nothing Then glbRootNode.RemoveChild(argOriginalNode)

            'タグ要素生成
            objxmlatrName = glbXMLDocument.CreateAttribute(NAME_ATTRIBUTE)
            objxmlatrName.Value = argTagName

            objxmlatrDatabaseKind = glbXMLDocument.CreateAttribute(DATABASE_KIND_ATTRIBUTE)
            ' DatabaseKind is written even when empty, and an empty kind reads back as SQLServer.
            objxmlatrDatabaseKind.Value = argDatabaseKind

            objnodeTag = glbXMLDocument.CreateElement(TAG_ELEMENT)
            objnodeTag.Attributes.Append(objxmlatrName)
            objnodeTag.Attributes.Append(objxmlatrDatabaseKind)

            objnodeDatabaseName = glbXMLDocument.CreateElement(DATABASE_NAME_ELEMENT)
            objnodeDatabaseName.InnerText = argDatabaseName
            objnodeTag.AppendChild(objnodeDatabaseName)

            objnodeTableName = glbXMLDocument.CreateElement(TABLE_NAME_ELEMENT)
            objnodeTableName.InnerText = argTableName
            objnodeTag.AppendChild(objnodeTableName)

            '出力エリア生成
            objnodeOutput = glbXMLDocument.CreateElement(OUTPUT_ELEMENT)

            ' The Output attributes are written every time, so defaults such as AccountsMonth 0
            ' are stored as "0" rather than omitted.
            objxmlatrDisplayCount = glbXMLDocument.CreateAttribute(DISPLAY_COUNT_ATTRIBUTE)
            objxmlatrDisplayCount.Value = CStr(argDisplayCount)
            objnodeOutput.Attributes.Append(objxmlatrDisplayCount)

            objxmlatrExcelCount = glbXMLDocument.CreateAttribute(EXCEL_COUNT_ATTRIBUTE)
            objxmlatrExcelCount.Value = CStr(argExcelCount)
            objnodeOutput.Attributes.Append(objxmlatrExcelCount)

            objxmlatrCSVCount = glbXMLDocument.CreateAttribute(CSV_COUNT_ATTRIBUTE)
            objxmlatrCSVCount.Value = CStr(argCSVCount)
            objnodeOutput.Attributes.Append(objxmlatrCSVCount)

            objxmlatrAccountsMonth = glbXMLDocument.CreateAttribute(ACCOUNTS_MONTH_ATTRIBUTE)
            objxmlatrAccountsMonth.Value = CStr(argAccountsMonth)
            objnodeOutput.Attributes.Append(objxmlatrAccountsMonth)

            'カラム情報生成
            If (argOutputColumnInfoList IsNot Nothing) AndAlso (argOutputColumnInfoList.Count > 0) Then
                '辞書にデータが格納されていれば格納する
                For Each outputColumnInfo In argOutputColumnInfoList
                    'タグおよび属性を生成
                    Dim objnodeColumn As XmlNode = glbXMLDocument.CreateElement("Column")
                    ' Columns are written in list order. A column with an empty Name is still
                    ' written, but getTagInfo skips it on the next read.
                    objnodeColumn.InnerText = outputColumnInfo.Name '出力対象列名

                    'ノード内のデフォルト表示列位置・幅があれば指定する(3.1)
                    If outputColumnInfo.Index >= 0 Then ' -1以外の場合

                        ' Index is written only when it is 0 or greater, and Width and Len only
                        ' when above 0. This mirrors getTagInfo's defaults of -1 and 0, so unset
                        ' values become absent attributes.
                        Dim objxmlatrColumnIndex As XmlAttribute = glbXMLDocument.CreateAttribute(INDEX_ATTRIBUTE)
                        objxmlatrColumnIndex.Value = CStr(outputColumnInfo.Index)
                        objnodeColumn.Attributes.Append(objxmlatrColumnIndex)

                    End If

                    If outputColumnInfo.Width > 0 Then '0より大きい場合

                        Dim objxmlatrColumnWidth As XmlAttribute = glbXMLDocument.CreateAttribute(WIDTH_ATTRIBUTE)
                        objxmlatrColumnWidth.Value = CStr(outputColumnInfo.Width)
                        objnodeColumn.Attributes.Append(objxmlatrColumnWidth)

                    End If

                    ' Group and UserType are written only when non-empty. Their absence reads back
                    ' as empty strings, matching getTagInfo's defaults.
                    If outputColumnInfo.Group <> "" Then ' 空文字でない場合

                        Dim objxmlatrGroup As XmlAttribute = glbXMLDocument.CreateAttribute(GROUP_ATTRIBUTE)
                        objxmlatrGroup.Value = outputColumnInfo.Group
                        objnodeColumn.Attributes.Append(objxmlatrGroup)

                    End If

                    ' デフォルト列長があれば指定する
                    If outputColumnInfo.Len > 0 Then

                        Dim objxmlatrDefaultLen As XmlAttribute = glbXMLDocument.CreateAttribute(LEN_ATTRIBUTE)
                        objxmlatrDefaultLen.Value = CStr(outputColumnInfo.Len)
                        objnodeColumn.Attributes.Append(objxmlatrDefaultLen)

                    End If

                    ' 利用者区分名があれば指定する
                    If outputColumnInfo.UserType <> "" Then ' 空文字でない場合

                        Dim objxmlatrUserType As XmlAttribute = glbXMLDocument.CreateAttribute(USER_TYPE_ATTRIBUTE)
                        objxmlatrUserType.Value = outputColumnInfo.UserType
                        objnodeColumn.Attributes.Append(objxmlatrUserType)

                    End If

                    '出力エリア要素に追加
                    objnodeOutput.AppendChild(objnodeColumn)

                Next outputColumnInfo
            End If


            '出力エリア要素に追加
            objnodeTag.AppendChild(objnodeOutput)

            '検索条件生成 'Ver030

            objnodeCondition = glbXMLDocument.CreateElement(CONDITION_ELEMENT)

            ' Type becomes AND when argConditionAndFlag is True and OR otherwise. The Condition
            ' element is created for every tag, so a saved tag has a Type and its condition list
            ' reads back as a list, possibly empty.
            Dim objxmlatrConditionType As XmlAttribute = glbXMLDocument.CreateAttribute(TYPE_ATTRIBUTE)
            If argConditionAndFlag = True Then
                objxmlatrConditionType.Value = AND_VALUE
            Else
                objxmlatrConditionType.Value = OR_VALUE
            End If
            objnodeCondition.Attributes.Append(objxmlatrConditionType)

            If (argConditionInfoList IsNot Nothing) AndAlso (argConditionInfoList.Count > 0) Then
                For Each condition In argConditionInfoList
                    ' Each condition receives both Checked and Label. On reload, getTagInfo drops
                    ' any entry whose Label or SQL text is empty.
                    Dim objxmlatrChecked As XmlAttribute = glbXMLDocument.CreateAttribute(CHECKED_ATTRIBUTE)
                    If condition.CheckedFlag = True Then
                        objxmlatrChecked.Value = CHECKED_ON_VALUE
                    Else
                        objxmlatrChecked.Value = CHECKED_OFF_VALUE
                    End If
                    Dim objxmlatrLabel As XmlAttribute = glbXMLDocument.CreateAttribute(LABEL_ATTRIBUTE)
                    objxmlatrLabel.Value = condition.Label
                    Dim objnodeSql As XmlNode = glbXMLDocument.CreateElement(SQL_ELEMENT)
                    objnodeSql.Attributes.Append(objxmlatrChecked)
                    objnodeSql.Attributes.Append(objxmlatrLabel)
                    objnodeSql.InnerText = condition.SQL

                    '検索条件情報を生成
                    objnodeCondition.AppendChild(objnodeSql)
                Next condition
            End If

            'SearchConditionInfoListを検索条件情報一覧につなげる
            objnodeTag.AppendChild(objnodeCondition)

            '絞り込み要素生成
            objnodeNarrow = glbXMLDocument.CreateElement(NARROW_ELEMENT)
            ' Narrow Column children follow the same Index and Width rules as output columns.
            If (argNarrowColumnInfoList IsNot Nothing) AndAlso (argNarrowColumnInfoList.Count > 0) Then
                For Each columnInfo In argNarrowColumnInfoList
                    'タグおよび属性を生成
                    Dim objnodeColumn As XmlNode = glbXMLDocument.CreateElement("Column")
                    objnodeColumn.InnerText = columnInfo.Name

                    'ノード内のデフォルト表示列位置・幅があれば指定する(3.1)
                    If columnInfo.Index >= 0 Then ' -1以外の場合
                        Dim objxmlatrColumnIndex As XmlAttribute = glbXMLDocument.CreateAttribute(INDEX_ATTRIBUTE)
                        objxmlatrColumnIndex.Value = CStr(columnInfo.Index)
                        objnodeColumn.Attributes.Append(objxmlatrColumnIndex)
                    End If

                    If columnInfo.Width > 0 Then '0以外の場合
                        Dim objxmlatrColumnWidth As XmlAttribute = glbXMLDocument.CreateAttribute(WIDTH_ATTRIBUTE)
                        objxmlatrColumnWidth.Value = CStr(columnInfo.Width)
                        objnodeColumn.Attributes.Append(objxmlatrColumnWidth)
                    End If

                    objnodeNarrow.AppendChild(objnodeColumn)
                Next columnInfo
            End If
            ' Each non-empty cell value becomes a Cell element holding its column name and list
            ' position, and Nothing or empty entries are skipped. ["a", "", "c"] writes Index 0
            ' and 2 and reads back as the same three entries, but a trailing empty entry is not
            ' restored.
            If argCellDataDictionary IsNot Nothing AndAlso argCellDataDictionary.Count > 0 Then
                '辞書にデータが格納されていれば格納する
                For Each pairCellData In argCellDataDictionary
                    '列取得
                    Dim strColumn As String = pairCellData.Key

                    'データ一覧取得
                    Dim datalist As List(Of System.String) = pairCellData.Value

                    If datalist IsNot Nothing Then
                        For intCount As Integer = 0 To datalist.Count - 1
                            If (datalist.Item(intCount) IsNot Nothing) AndAlso (datalist.Item(intCount) <> "") Then
                                'タグおよび属生性を生成
                                Dim objnodeCell As XmlNode = glbXMLDocument.CreateElement(CELL_ELEMENT)

                                Dim objxmlatrColumn As XmlAttribute = glbXMLDocument.CreateAttribute(COLUMN_ATTRIBUTE)
                                objxmlatrColumn.Value = strColumn
                                objnodeCell.Attributes.Append(objxmlatrColumn)

                                Dim objxmlatrIndex As XmlAttribute = glbXMLDocument.CreateAttribute(INDEX_ATTRIBUTE)
                                objxmlatrIndex.Value = CStr(intCount)
                                objnodeCell.Attributes.Append(objxmlatrIndex)

                                objnodeCell.InnerText = datalist.Item(intCount)
                                objnodeNarrow.AppendChild(objnodeCell)
                            End If
                        Next intCount
                    End If
                Next pairCellData
            End If

            '空白埋めフラグ設定
            Dim objxmlatrTrim As XmlAttribute = glbXMLDocument.CreateAttribute(TRIM_ATTRIBUTE)
            ' Trim is written as ON or OFF on a Narrow element that is created for every tag. A
            ' tag written here therefore reads back with a non-Nothing narrow list and cell
            ' dictionary.
            If argTrimFlag = True Then
                objxmlatrTrim.Value = CHECKED_ON_VALUE
            Else
                objxmlatrTrim.Value = CHECKED_OFF_VALUE
            End If
            objnodeNarrow.Attributes.Append(objxmlatrTrim)

            '絞り込み要素を出力情報要素に追加
            objnodeTag.AppendChild(objnodeNarrow)

            ' ソート情報生成
            objnodeSort = glbXMLDocument.CreateElement(SORT_ELEMENT)
            ' Each slot is written only when its column is non-empty, with its fixed priority, so
            ' getTagInfo restores it to the same slot. A direction given without a column is
            ' dropped.
            If argSortInfo.Column1 <> "" Then
                Dim objxmlatrPriority1 As XmlAttribute = glbXMLDocument.CreateAttribute(PRIORITY_ATTRIBUTE)
                objxmlatrPriority1.Value = "1"
                Dim objxmlatrDirection1 As XmlAttribute = glbXMLDocument.CreateAttribute(DIRECTION_ATTRIBUTE)
                objxmlatrDirection1.Value = argSortInfo.Direction1

                Dim objnodeColumn1 As XmlNode = glbXMLDocument.CreateElement("Column")
                objnodeColumn1.InnerText = argSortInfo.Column1
                objnodeColumn1.Attributes.Append(objxmlatrPriority1)
                objnodeColumn1.Attributes.Append(objxmlatrDirection1)
                objnodeSort.AppendChild(objnodeColumn1)
            End If
            If argSortInfo.Column2 <> "" Then
                Dim objxmlatrPriority2 As XmlAttribute = glbXMLDocument.CreateAttribute(PRIORITY_ATTRIBUTE)
                objxmlatrPriority2.Value = "2"
                Dim objxmlatrDirection2 As XmlAttribute = glbXMLDocument.CreateAttribute(DIRECTION_ATTRIBUTE)
                objxmlatrDirection2.Value = argSortInfo.Direction2

                Dim objnodeColumn2 As XmlNode = glbXMLDocument.CreateElement("Column")
                objnodeColumn2.InnerText = argSortInfo.Column2
                objnodeColumn2.Attributes.Append(objxmlatrPriority2)
                objnodeColumn2.Attributes.Append(objxmlatrDirection2)
                objnodeSort.AppendChild(objnodeColumn2)
            End If
            If argSortInfo.Column3 <> "" Then
                Dim objxmlatrPriority3 As XmlAttribute = glbXMLDocument.CreateAttribute(PRIORITY_ATTRIBUTE)
                objxmlatrPriority3.Value = "3"
                Dim objxmlatrDirection3 As XmlAttribute = glbXMLDocument.CreateAttribute(DIRECTION_ATTRIBUTE)
                objxmlatrDirection3.Value = argSortInfo.Direction3

                Dim objnodeColumn3 As XmlNode = glbXMLDocument.CreateElement("Column")
                objnodeColumn3.InnerText = argSortInfo.Column3
                objnodeColumn3.Attributes.Append(objxmlatrPriority3)
                objnodeColumn3.Attributes.Append(objxmlatrDirection3)
                objnodeSort.AppendChild(objnodeColumn3)
            End If
            objnodeTag.AppendChild(objnodeSort)

            ' 項目表示情報生成 -----
            objnodeItem = glbXMLDocument.CreateElement(ITEM_ELEMENT)
            ' The Item element and both of its flags are written for every tag, as ON or OFF.
            Dim objxmlatrNameFlag As XmlAttribute = glbXMLDocument.CreateAttribute(NAME_ATTRIBUTE)
            If argItemNameDisplayFlag = True Then
                objxmlatrNameFlag.Value = CHECKED_ON_VALUE
            Else
                objxmlatrNameFlag.Value = CHECKED_OFF_VALUE
            End If
            objnodeItem.Attributes.Append(objxmlatrNameFlag)
            ' Created with the Subname element constant. getTagInfo reads this flag through
            ' SUBNAME_ATTRIBUTE, so the flag round-trips only while both constants hold the same
            ' text.
            Dim objxmlatrSubnameFlag As XmlAttribute = glbXMLDocument.CreateAttribute(SUBNAME_ELEMENT)
            If argItemSubnameDisplayFlag = True Then
                objxmlatrSubnameFlag.Value = CHECKED_ON_VALUE
            Else
                objxmlatrSubnameFlag.Value = CHECKED_OFF_VALUE
            End If
            objnodeItem.Attributes.Append(objxmlatrSubnameFlag)
            If argItemInfoDictionary IsNot Nothing AndAlso argItemInfoDictionary.Count > 0 Then
                ' Each entry is written under its stored Name, with Subname and Note children
                ' added only when non-empty; the dictionary keys themselves are not written. An
                ' entry whose subname and note are both empty is written but not read back.
                For Each itemInfo As ItemInfoStruct In argItemInfoDictionary.Values
                    Dim objnodeColumn As XmlNode = glbXMLDocument.CreateElement("Column")
                    Dim objxmlatr As XmlAttribute = glbXMLDocument.CreateAttribute(NAME_ATTRIBUTE)
                    objxmlatr.Value = itemInfo.Name
                    objnodeColumn.Attributes.Append(objxmlatr)
                    If itemInfo.Subname <> "" Then
                        Dim objnodeSubname As XmlNode = glbXMLDocument.CreateElement(SUBNAME_ELEMENT)
                        objnodeSubname.InnerText = itemInfo.Subname
                        objnodeColumn.AppendChild(objnodeSubname)
                    End If
                    If itemInfo.Note <> "" Then
                        Dim objnodeNote As XmlNode = glbXMLDocument.CreateElement(NOTE_ELEMENT)
                        objnodeNote.InnerText = itemInfo.Note
                        objnodeColumn.AppendChild(objnodeNote)
                    End If
                    objnodeItem.AppendChild(objnodeColumn)
                Next itemInfo
            End If
            objnodeTag.AppendChild(objnodeItem)

            'タグ要素を追加
            glbRootNode.AppendChild(objnodeTag)

            ' Because the new tag is appended at the end, an edited tag moves to the last position
            ' in getTagList's order.
            blnRet = True

            Return blnRet

        Catch ex As System.Xml.XmlException
            'XMLエラー
            blnRet = False
            Exit Function
        Catch ex As System.Exception
            '例外エラー
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' 絞込対象列情報
    ''' </summary>
    Public Structure ColumnNarrowInfoStruct
        Public Name As String
        ''' <summary>
        ''' Index -1 and Width 0 mean unset, and createTagNode leaves those attributes out of the
        ''' file.
        ''' </summary>
        Public Index As Integer
        Public Width As Integer
    End Structure

    ''' <summary>
    ''' 出力対象列情報
    ''' </summary>
    Public Structure ColumnOutputInfoStruct
        Public Name As String
        ''' <summary>
        ''' Index -1, Width 0 and Len 0 mean unset. Group and UserType are omitted from the file
        ''' when empty.
        ''' </summary>
        Public Index As Integer
        Public Width As Integer
        Public Group As String
        Public Len As Integer
        Public UserType As String
    End Structure

    ''' <summary>
    ''' 検索条件情報
    ''' </summary>
    Public Structure ConditionInfoStruct
        ''' <summary>
        ''' The label must be non-empty for the condition to be read back. SQL is the element text,
        ''' and CheckedFlag is stored as ON or OFF.
        ''' </summary>
        Public Label As String
        Public SQL As String
        Public CheckedFlag As Boolean
    End Structure

    ''' <summary>
    ''' 項目情報
    ''' </summary>
    Public Structure ItemInfoStruct
        ''' <summary>
        ''' Name is the trimmed key used in getTagInfo's dictionary. Subname and Note come from
        ''' child elements, and at least one must be non-empty for the entry to be read back.
        ''' </summary>
        Public Name As String
        Public Subname As String
        Public Note As String
    End Structure

    ''' <summary>
    ''' ソート情報
    ''' </summary>
    Public Structure SortInfoStruct
        ''' <summary>
        ''' Slots 1 to 3 correspond to Priority 1 to 3 in the file. An empty column marks an unused
        ''' slot, and the direction text is stored exactly as given.
        ''' </summary>
        Public Column1 As String
        Public Direction1 As String
        Public Column2 As String
        Public Direction2 As String
        Public Column3 As String
        Public Direction3 As String
    End Structure
End Class
