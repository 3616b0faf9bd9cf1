' Loads an XML configuration of table definitions and answers column lookups by database and table
' name. The constructor loads the file and keeps the document and its single TablesSearchRoot
' element in two fields. getItemInfoDictionary then scans that root's TableDefine children for the
' one whose Database and Table texts match, and builds a dictionary of its Column entries. A blank
' or missing file name, or malformed XML, leaves the root field Nothing, so later lookups return
' Nothing instead of failing.
Imports System.Xml

Public Class clsTableConfig
  Public Const XML_VERSION As String = "1.0"
  Public Const XML_ENCODING As String = "Shift_Jis"

  Private Const ROOT_ELEMENT As String = "TablesSearchRoot"
  Private Const DATABASE_NAME_ELEMENT As String = "Database"
  Private Const TABLE_NAME_ELEMENT As String = "Table"
  Private Const TABLE_DEFINE_ELEMENT As String = "TableDefine"
  Private Const COLUMN_ELEMENT As String = "Column"
  Private Const SUBNAME_ELEMENT As String = "Subname"
  Private Const NOTE_ELEMENT As String = "Note"
  Private Const NAME_ATTRIBUTE As String = "Name"

  Private glbXMLDocument As XmlDocument = Nothing
  Private glbRootNode As XmlNode = Nothing

  '------------------------------------------------------------------------------------------
  ' Setup関数
  ' 機能：初期設定
  ' 注意：失敗した時は例外を返すだけで、別な配置では解放するので対応しない
  '------------------------------------------------------------------------------------------
  Public Sub New(ByVal argFileName As String)
    Try
      ' 初期化
      glbXMLDocument = Nothing
      glbRootNode = Nothing

      ' ファイルが存在しないのに、ファイルを読み込もうとすると、内部がエラーを起こすので
      If argFileName.Trim = "" Then
        ' Blank and nonexistent paths skip loading, so both fields stay Nothing and no exception
        ' reaches the caller.
        Exit Try
      ElseIf System.IO.File.Exists(argFileName) = False Then
        Exit Try
      End If

      glbXMLDocument = New XmlDocument
      ' With no resolver, Load does not fetch external resources such as DTDs that the file refers
      ' to.
      glbXMLDocument.XmlResolver = Nothing
      glbXMLDocument.Load(argFileName)

      ' GetElementsByTagName searches every depth, so the document must contain exactly one
      ' TablesSearchRoot anywhere; zero or two of them raise the resource message.
      If glbXMLDocument.GetElementsByTagName(ROOT_ELEMENT).Count <> 1 Then
        Throw New System.Exception(My.Resources.Message.ILLEGAL_TAG_CONFIG)
      Else
        glbRootNode = glbXMLDocument.GetElementsByTagName(ROOT_ELEMENT).Item(0)
      End If

    Catch ex As XmlException
      ' XML上エラー
      Exit Try
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  '------------------------------------------------------------------------------------------
  ' Dispose関数
  ' 機能：終処理
  '------------------------------------------------------------------------------------------
  Public Sub Dispose()
    ' Only the document reference is cleared; because getItemInfoDictionary checks the document
    ' first, lookups after Dispose return Nothing.
    If glbXMLDocument Is Nothing = False Then
      glbXMLDocument = Nothing
    End If
  End Sub

  ''' <summary>
  ''' Returns Nothing when nothing is loaded or no TableDefine matches; otherwise it returns a
  ''' dictionary, which may be empty.
  ''' </summary>
  Public Function getItemInfoDictionary(ByVal argDatabaseName As String, ByVal argTableName As String) As Dictionary(Of String, clsTagConfig.ItemInfoStruct)
    Try
      Dim returnDictionary As Dictionary(Of String, clsTagConfig.ItemInfoStruct) = Nothing

      ' ルートノードを見つける
      If glbXMLDocument Is Nothing = True Or glbRootNode Is Nothing = True Then
        Exit Try
      End If

      ' TableDefine を見つける
      Dim targetDefineNode As XmlNode = Nothing
      ' Only direct children of the root are examined, and the first matching TableDefine wins.
      For Each definelement As Object In glbRootNode.ChildNodes
        If definelement.NodeType.Equals(XmlNodeType.Element) = True _
        AndAlso definelement.Name = TABLE_DEFINE_ELEMENT Then
          ' 各TableDefine 要素を見つけたら、
          ' データベース名とテーブル名のエレメントノードを探す
          Dim databaseName As String = "" ' データベース名は、このIFに来る前にあり得ない文字列でNullを禁止しておく
          Dim tableName As String = "" ' テーブル名は、このIFに来る前にあり得ない文字列でNullを禁止しておく
          ' If Database or Table repeats, the last text wins; if either is absent it stays "",
          ' which an empty argument would match.
          For Each infoElement As XmlNode In definelement.ChildNodes
            If infoElement.NodeType.Equals(XmlNodeType.Element) = True _
            AndAlso infoElement.Name = DATABASE_NAME_ELEMENT Then
              databaseName = infoElement.InnerText
            ElseIf infoElement.NodeType.Equals(XmlNodeType.Element) = True _
            AndAlso infoElement.Name = TABLE_NAME_ELEMENT Then
              tableName = infoElement.InnerText
            End If
          Next infoElement

          ' 見いだそうとしているデータベースとテーブルのものが目的地
          If argDatabaseName = databaseName _
          AndAlso argTableName = tableName Then
            targetDefineNode = definelement
            Exit For
          End If
        End If
      Next definelement

      If targetDefineNode Is Nothing = False Then
        ' ディクショナリができる
        returnDictionary = New Dictionary(Of String, clsTagConfig.ItemInfoStruct)

        For Each columnelement As XmlNode In targetDefineNode.ChildNodes
          ' A Column needs a Name attribute that is not blank after trimming, or it is skipped.
          If columnelement.NodeType.Equals(XmlNodeType.Element) = True _
          AndAlso columnelement.Name = COLUMN_ELEMENT _
          AndAlso columnelement.Attributes.GetNamedItem(NAME_ATTRIBUTE) Is Nothing = False _
          AndAlso columnelement.Attributes.GetNamedItem(NAME_ATTRIBUTE).Value.Trim <> "" Then

            Dim tagInfo As clsTagConfig.ItemInfoStruct
            tagInfo.Name = columnelement.Attributes.GetNamedItem(NAME_ATTRIBUTE).Value.Trim
            tagInfo.Subname = ""
            tagInfo.Note = ""

            For Each microelement As XmlNode In columnelement.ChildNodes
              ' sub名は必須ではない
              If microelement.NodeType.Equals(XmlNodeType.Element) = True _
              AndAlso microelement.Name = SUBNAME_ELEMENT Then
                tagInfo.Subname = microelement.InnerText
              ElseIf microelement.NodeType.Equals(XmlNodeType.Element) = True _
              AndAlso microelement.Name = NOTE_ELEMENT Then
                tagInfo.Note = microelement.InnerText
              End If
            Next microelement

            ' 必須不足でなければ、ディクショナリに登録する
            If tagInfo.Subname <> "" _
            OrElse tagInfo.Note <> "" Then
              ' Keys are trimmed names, so Name=" ID" and Name="ID" collide, and the second Add
              ' throws ArgumentException, which the general Catch rethrows.
              returnDictionary.Add(tagInfo.Name, tagInfo)
            End If

          End If
        Next columnelement

        ' Set only inside this branch; when no definition matched, the function returns its
        ' default Nothing.
        getItemInfoDictionary = returnDictionary

      End If


    Catch ex As XmlException
      getItemInfoDictionary = Nothing
      Exit Try
    Catch ex As Exception
      Throw ex
    End Try
  End Function

End Class
