' Keeps an XML document of named search settings, one Tag element per setting under a single root.
' Each Tag holds a database, a table, an output row count, output columns, a Condition group of
' labelled SQL fragments with checked flags, and up to three sort columns ranked by priority. The
' constructor either builds an empty document or loads a file, and sets the document and root node
' that every other method shares. getTagList and getTagNode find Tag children of the root by their
' Name attribute, getTagInfo unpacks one into ByRef outputs, and createTagNode builds a new one,
' removing the node it replaces. removeTagNode deletes one and save writes the document to disk;
' after Dispose clears the document, each method returns its default or does nothing.
Option Explicit On
Imports System.Xml

Public Class clsTagConfigManager

    'XMLの設定
    Public Const XML_VERSION As String = "1.0"
    ''' <summary>
    ''' Goes into the declaration of a newly built document, and XmlDocument.Save writes the file in
    ''' the encoding that declaration names.
    ''' </summary>
    Public Const XML_ENCODING As String = "Shift_Jis"
    'ノード名の設定
    Private Const ROOT_ELEMENT As String = "TablesSearchRoot"
    Private Const TAG_ELEMENT As String = "Tag"
    Private Const DATABASE_ELEMENT As String = "Database"
    Private Const TABLE_ELEMENT As String = "Table"
    Private Const OUTPUT_COUNT_ELEMENT As String = "OutputCount"
    Private Const OUTPUT_COLUMN_ELEMENT As String = "OutputColumn"
    Private Const CONDITION_ELEMENT As String = "Condition"
    Private Const SQL_ELEMENT As String = "SQL"
    Private Const SORT_ELEMENT As String = "Sort"
    '属性名の設定
    Private Const NAME_ATTRIBUTE As String = "Name"
    Private Const TYPE_ATTRIBUTE As String = "Type"
    Private Const LABEL_ATTRIBUTE As String = "Label"
    Private Const CHECKED_ATTRIBUTE As String = "Checked"
    Private Const PRIORITY_ATTRIBUTE As String = "Priority"
    Private Const DIRECTION_ATTRIBUTE As String = "Direction"
    '属性値の設定(OR/ANDフラグ)
    Private Const AND_VALUE As String = "AND"
    Private Const OR_VALUE As String = "OR"
    '属性値の設定(チェックボックスON/OFFフラグ)
    Private Const CHECKED_ON_VALUE As String = "ON"
    Private Const CHECKED_OFF_VALUE As String = "OFF"
    'エラーメッセージの設定
    Private Const MESSAGE_EXCEPTION_ERROR As String = "XML例外処理異常が発生しました。" + vbCrLf + vbCrLf + "詳細情報：" + vbCrLf + "{0}"

    'XMLドキュメントオブジェクト制御用領域
    Private glbXMLDocument As XmlDocument = Nothing
    Private glbRootNode As XmlNode = Nothing

    '公開構造体の定義
    Public Structure ConditionInfoStruct
        Dim Label As String
        Dim SQL As String
        Dim CheckedFlag As Boolean
    End Structure
    ''' <summary>
    ''' Slot n holds the Sort entry with Priority n, for n from 1 to 3; an empty column means the
    ''' slot is unused and createTagNode writes nothing for it.
    ''' </summary>
    Public Structure SortInfoStruct
        Dim Column1 As String
        Dim Direction1 As String
        Dim Column2 As String
        Dim Direction2 As String
        Dim Column3 As String
        Dim Direction3 As String
    End Structure
    '公開関数の定義
    Public Sub New(ByVal argFileName As String)
        Try
            glbXMLDocument = New XmlDocument()
            ' With no resolver, Load does not fetch external DTDs or entities named in the file.
            glbXMLDocument.XmlResolver = Nothing
            ' Or evaluates both sides, and a Nothing path fails at Trim with a
            ' NullReferenceException that the outer Catch rethrows.
            If argFileName.Trim = "" Or (IO.File.Exists(argFileName) = False) Then
                'ファイル名の指定がなければドキュメント宣言を行ってルート要素を追加する
                glbXMLDocument.AppendChild(glbXMLDocument.CreateXmlDeclaration(XML_VERSION, XML_ENCODING, Nothing))
                glbRootNode = glbXMLDocument.CreateElement(ROOT_ELEMENT)
                glbXMLDocument.AppendChild(glbRootNode)
            Else
                'ファイルが指定されていればファイルを展開してルート要素の存在を確認する
                glbXMLDocument.Load(argFileName)
                ' GetElementsByTagName counts matching elements at any depth, so a second
                ' root-named element nested anywhere also fails. The thrown Exception reaches the
                ' general Catch and is rethrown to the caller.
                If glbXMLDocument.GetElementsByTagName(ROOT_ELEMENT).Count <> 1 Then
                    Throw New Exception("規定外の記述です。ファイルを間違えていないか確認してください")
                End If
                ' If Load raised an XmlException, the first Catch swallows it and this line never
                ' runs. The root node stays Nothing, so every later method takes its early exit.
                glbRootNode = glbXMLDocument.GetElementsByTagName(ROOT_ELEMENT).Item(0)
            End If
        Catch ex As XmlException
            'XML例外なので例外処理を行う
        Catch ex As Exception
            '通常の例外なのでスローする
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Only drops the document reference; glbRootNode keeps its value, but each method also checks
    ''' the document and exits early.
    ''' </summary>
    Public Sub Dispose()
        If glbXMLDocument IsNot Nothing Then
            glbXMLDocument = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when the write completed; it returns False after Dispose or on any
    ''' exception, including path and IO errors.
    ''' </summary>
    Public Function save(ByVal argFileName As String) As Boolean
        Dim result As Boolean = False
        Try
            If glbXMLDocument Is Nothing Then Exit Try
            glbXMLDocument.Save(argFileName)
            result = True
        Catch ex As XmlException
            result = False
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Returns the Name of each direct Tag child of the root in document order, skipping Tags
    ''' without a Name and keeping duplicates. The result is an empty list when there are none and
    ''' Nothing only when the document or root is unset.
    ''' </summary>
    Public Function getTagList() As List(Of String)
        Dim result As List(Of String) = Nothing
        Try
            If glbXMLDocument Is Nothing Or glbRootNode Is Nothing Then Exit Try
            result = New List(Of String)
            For Each childNode In glbRootNode.ChildNodes
                If childNode.NodeType.Equals(XmlNodeType.Element) Then
                    If childNode.Name = TAG_ELEMENT Then
                        If childNode.Attributes.GetNamedItem(NAME_ATTRIBUTE) IsNot Nothing Then
                            result.Add(childNode.Attributes.GetNamedItem(NAME_ATTRIBUTE).Value)
                        End If
                    End If
                End If
            Next
        Catch ex As XmlException
            result = Nothing
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Returns the first direct Tag child whose Name equals argTagName, or Nothing when none
    ''' matches. With duplicate names, later Tags are never returned.
    ''' </summary>
    Public Function getTagNode(ByVal argTagName As String) As XmlNode
        Dim result As XmlNode = Nothing
        Try
            If glbXMLDocument Is Nothing Or glbRootNode Is Nothing Then Exit Try
            For Each childNode In glbRootNode.ChildNodes
                If childNode.NodeType.Equals(XmlNodeType.Element) Then
                    If childNode.Name = TAG_ELEMENT Then
                        If childNode.Attributes.GetNamedItem(NAME_ATTRIBUTE) IsNot Nothing Then
                            If childNode.Attributes.GetNamedItem(NAME_ATTRIBUTE).Value = argTagName Then
                                result = childNode
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As XmlException
            result = Nothing
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function
    ''' <summary>
    ''' All outputs are reset before any check, so an early exit leaves the defaults: empty strings,
    ''' an output count of 100, AND matching, Nothing lists and empty sort slots. Returns True only
    ''' when both Database and Table end up non-empty, but the other outputs are filled in either
    ''' way.
    ''' </summary>
    Public Function getTagInfo(ByVal argTagNode As XmlNode, _
                               ByRef argDatabase As String, ByRef argTable As String, _
                               ByRef argOutputCount As Integer, ByRef argOutputColumnList As List(Of String), _
                               ByRef argConditionAndFlag As Boolean, ByRef argConditionInfoList As List(Of ConditionInfoStruct), _
                               ByRef argSortInfo As SortInfoStruct _
                               ) As Boolean
        Dim result As Boolean = False
        argDatabase = ""
        argTable = ""
        argOutputCount = 100
        argOutputColumnList = Nothing
        argConditionAndFlag = True
        argConditionInfoList = Nothing
        argSortInfo.Column1 = ""
        argSortInfo.Direction1 = ""
        argSortInfo.Column2 = ""
        argSortInfo.Direction2 = ""
        argSortInfo.Column3 = ""
        argSortInfo.Direction3 = ""
        Dim conditionNode As XmlNode = Nothing
        Try
            If glbXMLDocument Is Nothing Then Exit Try
            If glbRootNode Is Nothing Then Exit Try
            If argTagNode Is Nothing Then Exit Try
            argOutputColumnList = New List(Of String)
            argConditionInfoList = New List(Of ConditionInfoStruct)
            Dim sortPriority As Integer
            ' Children may come in any order; when Database, Table or OutputCount appears more
            ' than once, the last one wins.
            For Each childNode In argTagNode.ChildNodes
                If childNode.NodeType.Equals(XmlNodeType.Element) Then
                    If childNode.Name = DATABASE_ELEMENT Then
                        argDatabase = childNode.InnerText
                    ElseIf childNode.Name = TABLE_ELEMENT Then
                        argTable = childNode.InnerText
                    ElseIf childNode.Name = OUTPUT_COUNT_ELEMENT Then
                        Try
                            ' An implicit string to Integer conversion: text 250 gives 250, while
                            ' text abc throws and falls back to 100.
                            argOutputCount = childNode.InnerText
                        Catch ex As Exception
                            argOutputCount = 100
                        End Try
                    ElseIf childNode.Name = OUTPUT_COLUMN_ELEMENT Then
                        ' Empty column names are skipped and repeats are dropped, so Id, Name, Id
                        ' yields Id, Name.
                        If childNode.InnerText <> "" Then
                            If argOutputColumnList.Contains(childNode.InnerText) = False Then
                                argOutputColumnList.Add(childNode.InnerText)
                            End If
                        End If
                    ElseIf childNode.Name = CONDITION_ELEMENT Then
                        ' A Condition without a Type attribute is ignored entirely, including its
                        ' SQL entries. When several have a Type, the last one sets the flag and
                        ' supplies the entries.
                        If childNode.Attributes.GetNamedItem(TYPE_ATTRIBUTE) IsNot Nothing Then
                            If childNode.Attributes.GetNamedItem(TYPE_ATTRIBUTE).Value = OR_VALUE Then
                                argConditionAndFlag = False
                            Else
                                argConditionAndFlag = True
                            End If
                            conditionNode = childNode
                        End If
                    ElseIf childNode.Name = SORT_ELEMENT Then
                        ' A Sort entry is used only when it has both Priority and Direction
                        ' attributes.
                        If childNode.Attributes.GetNamedItem(PRIORITY_ATTRIBUTE) IsNot Nothing Then
                            If childNode.Attributes.GetNamedItem(DIRECTION_ATTRIBUTE) IsNot Nothing Then
                                Dim priorityValue As Object = childNode.Attributes.GetNamedItem(PRIORITY_ATTRIBUTE).Value
                                sortPriority = 0
                                Try
                                    ' A Priority of 2 fills slot 2; a non-numeric value becomes 0,
                                    ' and 0 or any value outside 1 to 3 is dropped. A repeated
                                    ' priority overwrites the slot, so the last one wins.
                                    sortPriority = CInt(priorityValue)
                                Catch ex As Exception
                                    sortPriority = 0
                                End Try
                                Dim directionValue As String = childNode.Attributes.GetNamedItem(DIRECTION_ATTRIBUTE).Value
                                If sortPriority = 1 Then
                                    argSortInfo.Column1 = childNode.InnerText
                                    argSortInfo.Direction1 = directionValue
                                ElseIf sortPriority = 2 Then
                                    argSortInfo.Column2 = childNode.InnerText
                                    argSortInfo.Direction2 = directionValue
                                ElseIf sortPriority = 3 Then
                                    argSortInfo.Column3 = childNode.InnerText
                                    argSortInfo.Direction3 = directionValue
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' The list is recreated here, so only the SQL entries of the chosen Condition are
            ' returned. With no usable Condition, the empty list from above remains.
            If conditionNode IsNot Nothing Then
                argConditionInfoList = New List(Of ConditionInfoStruct)
                For Each sqlNode In conditionNode.ChildNodes
                    If sqlNode.NodeType.Equals(XmlNodeType.Element) Then
                        If sqlNode.Name = SQL_ELEMENT Then
                            ' An entry is kept only when its text is non-empty, its Label is
                            ' non-empty and a Checked attribute is present; entries failing any
                            ' test are silently dropped.
                            If sqlNode.InnerText <> "" Then
                                If sqlNode.Attributes.GetNamedItem(LABEL_ATTRIBUTE) IsNot Nothing Then
                                    If sqlNode.Attributes.GetNamedItem(LABEL_ATTRIBUTE).Value <> "" Then
                                        Dim conditionInfo As ConditionInfoStruct
                                        If sqlNode.Attributes.GetNamedItem(CHECKED_ATTRIBUTE) IsNot Nothing Then
                                            conditionInfo.Label = sqlNode.Attributes.GetNamedItem(LABEL_ATTRIBUTE).Value
                                            conditionInfo.SQL = sqlNode.InnerText
                                            If sqlNode.Attributes.GetNamedItem(CHECKED_ATTRIBUTE).Value = CHECKED_OFF_VALUE Then
                                                conditionInfo.CheckedFlag = False
                                            Else
                                                conditionInfo.CheckedFlag = True
                                            End If
                                            argConditionInfoList.Add(conditionInfo)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            ' Both must be non-empty for success; for example, a Tag with a Database but no Table
            ' returns False with the other outputs still filled.
            If argDatabase <> "" And argTable <> "" Then
                result = True
            End If
        Catch ex As XmlException
            result = False
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Removes only the first direct Tag child with the given Name; nothing happens when no Tag
    ''' matches.
    ''' </summary>
    Public Sub removeTagNode(ByVal argTagName As String)
        Try
            If glbXMLDocument Is Nothing Or glbRootNode Is Nothing Then Exit Try
            For Each childNode In glbRootNode.ChildNodes
                If childNode.NodeType.Equals(XmlNodeType.Element) Then
                    If childNode.Name = TAG_ELEMENT Then
                        If childNode.Attributes.GetNamedItem(NAME_ATTRIBUTE) IsNot Nothing Then
                            If childNode.Attributes.GetNamedItem(NAME_ATTRIBUTE).Value = argTagName Then
                                ' The loop is left immediately after removal, so the modified
                                ' child collection is not enumerated further.
                                glbRootNode.RemoveChild(childNode)
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As XmlException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Replaces argOriginalNode, or adds a new Tag when it is Nothing, and appends the new Tag as
    ''' the last child of the root. As a result, an edited entry moves to the end of the list. Names
    ''' are not checked for uniqueness, so adding an existing name creates a second Tag that
    ''' getTagNode never returns.
    ''' </summary>
    Public Function createTagNode(ByVal argOriginalNode As XmlNode, ByVal argTagName As String, _
                                  ByVal argDatabase As String, ByVal argTable As String, _
                                  ByVal argOutputCount As Integer, ByVal argOutputColumnList As List(Of String), _
                                  ByVal argConditionAndFlag As Boolean, ByVal argConditionInfoList As List(Of ConditionInfoStruct), _
                                  ByVal argSortInfo As SortInfoStruct _
                                  ) As Boolean
        Dim result As Boolean = False
        Dim tagNode As XmlNode = Nothing
        Dim tagNameAttribute As XmlAttribute = Nothing
        Dim databaseNode As XmlNode = Nothing
        Dim tableNode As XmlNode = Nothing
        Dim outputCountNode As XmlNode = Nothing
        Dim conditionNode As XmlNode = Nothing
        Dim sqlNodeAttribute As XmlAttribute = Nothing
        Dim conditionNodeAttribute As XmlAttribute = Nothing
        Dim sortNode1 As XmlNode = Nothing
        Dim sortNode2 As XmlNode = Nothing
        Dim sortNode3 As XmlNode = Nothing
        Dim sortNodePriority1 As XmlAttribute = Nothing
        Dim sortNodeDirection1 As XmlAttribute = Nothing
        Dim sortNodePriority2 As XmlAttribute = Nothing
        Dim sortNodeDirection2 As XmlAttribute = Nothing
        Dim sortNodePriority3 As XmlAttribute = Nothing
        Dim sortNodeDirection3 As XmlAttribute = Nothing
        Try
            If glbXMLDocument Is Nothing Or glbRootNode Is Nothing Then Exit Try
            ' Removal happens before the new node is built, so an XmlException later in this
            ' method leaves the original removed and nothing added. A node that is not a direct
            ' child of the root makes RemoveChild throw, and the general Catch rethrows it.
            If argOriginalNode IsNot Nothing Then
                glbRootNode.RemoveChild(argOriginalNode)
            End If
            tagNameAttribute = glbXMLDocument.CreateAttribute(NAME_ATTRIBUTE)
            tagNameAttribute.Value = argTagName
            tagNode = glbXMLDocument.CreateElement(TAG_ELEMENT)
            tagNode.Attributes.Append(tagNameAttribute)
            databaseNode = glbXMLDocument.CreateElement(DATABASE_ELEMENT)
            databaseNode.InnerText = argDatabase
            tagNode.AppendChild(databaseNode)
            tableNode = glbXMLDocument.CreateElement(TABLE_ELEMENT)
            tableNode.InnerText = argTable
            tagNode.AppendChild(tableNode)
            outputCountNode = glbXMLDocument.CreateElement(OUTPUT_COUNT_ELEMENT)
            ' Stored as decimal text, which getTagInfo converts back to an Integer.
            outputCountNode.InnerText = CStr(argOutputCount)
            tagNode.AppendChild(outputCountNode)
            ' Columns are written as given, including empty names and repeats, which getTagInfo
            ' later drops.
            If argOutputColumnList IsNot Nothing Then
                If argOutputColumnList.Count > 0 Then
                    For Each outputColumnText In argOutputColumnList
                        Dim outputColumnNode As XmlNode = Nothing
                        outputColumnNode = glbXMLDocument.CreateElement(OUTPUT_COLUMN_ELEMENT)
                        outputColumnNode.InnerText = outputColumnText
                        tagNode.AppendChild(outputColumnNode)
                    Next
                End If
            End If
            ' Condition is always written, even with no entries, so its Type attribute keeps the
            ' AND or OR choice when read back.
            conditionNodeAttribute = glbXMLDocument.CreateAttribute(TYPE_ATTRIBUTE)
            If argConditionAndFlag = True Then
                conditionNodeAttribute.Value = AND_VALUE
            Else
                conditionNodeAttribute.Value = OR_VALUE
            End If
            conditionNode = glbXMLDocument.CreateElement(CONDITION_ELEMENT)
            conditionNode.Attributes.Append(conditionNodeAttribute)
            If argConditionInfoList IsNot Nothing Then
                If argConditionInfoList.Count > 0 Then
                    For Each conditionInfo In argConditionInfoList
                        ' Every entry is written, even one with an empty label or SQL text,
                        ' although getTagInfo skips such entries on reading.
                        sqlNodeAttribute = glbXMLDocument.CreateAttribute(CHECKED_ATTRIBUTE)
                        If conditionInfo.CheckedFlag = True Then
                            sqlNodeAttribute.Value = CHECKED_ON_VALUE
                        Else
                            sqlNodeAttribute.Value = CHECKED_OFF_VALUE
                        End If
                        Dim conditionNodeLabelAttribute As XmlAttribute = Nothing
                        conditionNodeLabelAttribute = glbXMLDocument.CreateAttribute(LABEL_ATTRIBUTE)
                        conditionNodeLabelAttribute.Value = conditionInfo.Label
                        Dim sqlNode As XmlNode = Nothing
                        sqlNode = glbXMLDocument.CreateElement(SQL_ELEMENT)
                        sqlNode.Attributes.Append(sqlNodeAttribute)
                        sqlNode.Attributes.Append(conditionNodeLabelAttribute)
                        sqlNode.InnerText = conditionInfo.SQL
                        conditionNode.AppendChild(sqlNode)
                    Next
                End If
            End If
            tagNode.AppendChild(conditionNode)
            ' Each sort slot is written only when its column is non-empty, and its direction is
            ' copied as given, even when empty. Because the Direction attribute is always present,
            ' getTagInfo accepts the entry; for example, Column2 Name with Direction2 DESC becomes
            ' a Sort with Priority 2 and Direction DESC.
            If argSortInfo.Column1 <> "" Then
                sortNodePriority1 = glbXMLDocument.CreateAttribute(PRIORITY_ATTRIBUTE)
                sortNodePriority1.Value = "1"
                sortNodeDirection1 = glbXMLDocument.CreateAttribute(DIRECTION_ATTRIBUTE)
                sortNodeDirection1.Value = argSortInfo.Direction1
                sortNode1 = glbXMLDocument.CreateElement(SORT_ELEMENT)
                sortNode1.InnerText = argSortInfo.Column1
                sortNode1.Attributes.Append(sortNodePriority1)
                sortNode1.Attributes.Append(sortNodeDirection1)
                tagNode.AppendChild(sortNode1)
            End If
            If argSortInfo.Column2 <> "" Then
                sortNodePriority2 = glbXMLDocument.CreateAttribute(PRIORITY_ATTRIBUTE)
                sortNodePriority2.Value = "2"
                sortNodeDirection2 = glbXMLDocument.CreateAttribute(DIRECTION_ATTRIBUTE)
                sortNodeDirection2.Value = argSortInfo.Direction2
                sortNode2 = glbXMLDocument.CreateElement(SORT_ELEMENT)
                sortNode2.InnerText = argSortInfo.Column2
                sortNode2.Attributes.Append(sortNodePriority2)
                sortNode2.Attributes.Append(sortNodeDirection2)
                tagNode.AppendChild(sortNode2)
            End If
            If argSortInfo.Column3 <> "" Then
                sortNodePriority3 = glbXMLDocument.CreateAttribute(PRIORITY_ATTRIBUTE)
                sortNodePriority3.Value = "3"
                sortNodeDirection3 = glbXMLDocument.CreateAttribute(DIRECTION_ATTRIBUTE)
                sortNodeDirection3.Value = argSortInfo.Direction3
                sortNode3 = glbXMLDocument.CreateElement(SORT_ELEMENT)
                sortNode3.InnerText = argSortInfo.Column3
                sortNode3.Attributes.Append(sortNodePriority3)
                sortNode3.Attributes.Append(sortNodeDirection3)
                tagNode.AppendChild(sortNode3)
            End If
            ' Attaching the node to the root only at the end means an exception while building it
            ' leaves no partial Tag in the document.
            glbRootNode.AppendChild(tagNode)
            result = True
        Catch ex As XmlException
            result = False
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function

End Class
