' Keeps per-user window and control settings in one XML file, held in memory as a single
' XmlDocument between open and close. The constructor picks the folder (the deployment data
' directory, else the startup folder) and fixes the file path. open loads the file, creating it
' first if absent, and close optionally writes it back and drops the document. Callers walk down a
' tree: the application node under the root Configuration element, a Form node under that, then
' value nodes under the form. Every node method returns Nothing or False until open has succeeded.
' The create methods append without checking for existing entries, and the get methods take the
' first match.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Public Class clsPersonalConfig

#Region "定数"
    ''' <summary>
    ''' Written into the declaration only when open creates a new file; XmlDocument.Save then uses
    ''' the encoding named in that declaration.
    ''' </summary>
    Public Const XML_VERSION As String = "1.0"
    Public Const XML_ENCODING As String = "Shift_Jis"

    ''' <summary>
    ''' Joined to the folder chosen in the constructor to form glbConfigurationFileName.
    ''' </summary>
    Private Const XML_FILE_NAME As String = "PELRELIX_TablesSearch_PersonalConfig.xml"

    ''' <summary>
    ''' The only application name getAppRootNode and createAppRootNode accept, and also the element
    ''' name they look for or create; any other name makes them throw.
    ''' </summary>
    Public Const APP_TABLES_SEARCH = "TablesSearch"

    '各アプリケーション共通要素定数
    Private Const ROOT_ELEMENT As String = "Configuration"
    ''' <summary>
    ''' Form elements are told apart by their Name attribute, which holds the form name passed by
    ''' the caller.
    ''' </summary>
    Private Const FORM_ELEMENT As String = "Form"
    ''' <summary>
    ''' A Parts element holds one value as its inner text, identified by its Type attribute and, for
    ''' per-control values, also by its Name attribute.
    ''' </summary>
    Private Const PARTS_ELEMENT As String = "Parts"
    Private Const ROW_ELEMENT As String = "Row"
    Private Const COLUMN_ELEMENT As String = "Column"
    ''' <summary>
    ''' Has no attributes, so only the first such element under a form is ever read.
    ''' </summary>
    Private Const SPLITTER_DISTANCE_ELEMENT As String = "SplitterDistance"

    '各アプリケーション固有要素定数
    Private Const APP_ROOT_ELEMENT As String = "TablesSearch"

    '各要素共通属性定数
    Private Const NAME_ATTRIBUTE As String = "Name"
    ''' <summary>
    ''' Its value says which kind of setting a Parts element holds, from the values defined below.
    ''' </summary>
    Private Const TYPE_ATTRIBUTE As String = "Type"

    '各要素共通属性値定数
    Private Const LOCATION_X_VALUE As String = "LocationX"
    ''' <summary>
    ''' Together with LocationX, these are the four Type values that createFormSizeValueNode writes
    ''' and getFormSizeValue reads back as one set.
    ''' </summary>
    Private Const LOCATION_Y_VALUE As String = "LocationY"
    Private Const FORM_WIDTH_VALUE As String = "FormWidth"
    Private Const FORM_HEIGHT_VALUE As String = "FormHeight"

    ''' <summary>
    ''' Text box and radio button values are stored and returned as raw strings, with no conversion.
    ''' </summary>
    Private Const TEXT_BOX_VALUE As String = "TextBox"
    Private Const RADIO_BUTTON_VALUE As String = "RadioButton"
    '各アプリケーション固有属性定数
    Private Const COLUMN_WIDTH_VALUE As String = "ColumnWidth"

#End Region

#Region "内部変数"
    ''' <summary>
    ''' Full path of the file once the constructor succeeds; an empty string marks a failed
    ''' construction, and open and close do nothing in that case.
    ''' </summary>
    Private glbConfigurationFileName As String = ""
    ''' <summary>
    ''' Nothing while closed; open sets it and close clears it, and every node method checks it
    ''' before touching the tree.
    ''' </summary>
    Private glbXMLDocument As XmlDocument = Nothing
    ''' <summary>
    ''' Set only when a usable folder was found; compared against APP_TABLES_SEARCH whenever the
    ''' application node is looked up or created.
    ''' </summary>
    Private glbApplicationName As String = ""
#End Region

#Region "内部メソッド"
#End Region

#Region "外部公開メソッド"

    ''' <summary>
    ''' クラスのコンストラクタ
    ''' </summary>
    ''' <param name="argApplicationName">要求元アプリケーション名</param>
    ''' <remarks>クラスをインスタンス化する時に実行される処理を記述する</remarks>
    ''' <history>
    ''' Ver        : 0.0.0.1
    ''' Description: 公開初版
    ''' Date       : 2011.04.22
    ''' ----------------------------------------------------------------------------
    ''' Ver        :
    ''' Description:
    ''' Date       :
    ''' ----------------------------------------------------------------------------
    ''' </history>
    Public Sub New(ByVal argApplicationName As String)
        ' Any failure below ends in the outer catch, so the constructor never throws and reports
        ' failure only through an empty file name.
        Try
            glbConfigurationFileName = ""

            '既存ディレクトリのパスを返すコードに修正
            Try
                ' CurrentDeployment throws when the application was not network-deployed, and the
                ' catch turns that into an empty string so the fallback below runs.
                glbConfigurationFileName = System.Deployment.Application.ApplicationDeployment.CurrentDeployment.DataDirectory
            Catch ex As Exception
                glbConfigurationFileName = ""
            End Try

            ' Falls back to the folder of the running executable when there is no deployment
            ' directory, or when it does not exist.
            If glbConfigurationFileName = "" OrElse Directory.Exists(glbConfigurationFileName.Trim()) = False Then
                glbConfigurationFileName = System.Windows.Forms.Application.StartupPath
            End If

            ' If neither folder exists, the exception thrown here is caught at the end of the
            ' constructor and leaves the file name empty.
            If glbConfigurationFileName = "" OrElse Directory.Exists(glbConfigurationFileName.Trim()) = False Then
                Throw New Exception("コンフィグファイル格納ディレクトリにアクセスできません。")
            Else
                'コンフィグファイル名を生成

                If glbConfigurationFileName.Substring(glbConfigurationFileName.Length - 1, 1) <> "\" Then
                    ' Adds a separator only when one is missing, so a folder ending in "\Data"
                    ' becomes "\Data\" and then "\Data\" plus the file name, never a doubled
                    ' backslash.
                    glbConfigurationFileName = glbConfigurationFileName & "\"
                End If
                glbConfigurationFileName = glbConfigurationFileName & XML_FILE_NAME

                'アプリケーション名を格納
                glbApplicationName = argApplicationName
            End If
        Catch ex As Exception
            ' Leaves the object usable but inert: open returns False and close returns at once.
            glbConfigurationFileName = ""
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when a document is ready in memory: either it is already open, or the file is
    ''' read from disk after being created with a declaration and an empty Configuration root if it
    ''' did not exist.
    ''' </summary>
    Public Function open() As Boolean
        '返値変数を初期化
        open = False
        'コンフィグファイル名が生成されていない場合は処理を終了
        If glbConfigurationFileName = "" Then
            ' A failed constructor leaves no path, so there is nothing to open.
            Exit Function
        End If

        Dim mNodeList As XmlNodeList = Nothing
        Try
            'すでにオープンしている場合は処理を終了
            If Not (glbXMLDocument Is Nothing) Then
                ' A second open keeps the in-memory document, including any edits not yet saved,
                ' and does not reload the file.
                open = True
                Exit Try
            End If

            '本体を初期化
            glbXMLDocument = New XmlDocument()
            'XMLファイルが存在しない場合は、XMLファイルを新規作成
            If File.Exists(glbConfigurationFileName) = False Then
                '宣言要素作成
                glbXMLDocument.AppendChild(glbXMLDocument.CreateXmlDeclaration(XML_VERSION, XML_ENCODING, Nothing))
                'ノード要素作成
                glbXMLDocument.AppendChild(glbXMLDocument.CreateElement(ROOT_ELEMENT))

                ' The new skeleton is written to disk straight away, so the file exists even if
                ' close is later called without saving.
                glbXMLDocument.Save(glbConfigurationFileName)
            End If
            'XMLを読み込む
            glbXMLDocument.Load(glbConfigurationFileName)
            ' The document is marked as loaded only after Load has finished.
            open = True
        Catch ex As XmlException
            ' The unread document is dropped, so a later open reads the file again.
            glbXMLDocument = Nothing
            open = False
        Catch ex As Exception
            ' Errors other than malformed XML, such as access or I/O failures, reach the caller.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' With aSaveFlag True the document is written back first; either way the in-memory document is
    ''' then dropped, so the next open reads from disk.
    ''' </summary>
    Public Sub close(ByVal aSaveFlag As Boolean)
        'コンフィグファイル名が生成されていない場合は処理を終了
        If glbConfigurationFileName = "" Then
            Exit Sub
        End If
        '保存が指定されていれば保存
        If aSaveFlag = True Then
            ' Must run before the document is released, because save writes glbXMLDocument. Its
            ' Boolean result is not passed on, since close returns nothing.
            save()
        End If

        'クラス内部で定義するXMLオブジェクトを破棄
        If Not (glbXMLDocument Is Nothing) Then
            ' After this every node method returns Nothing or False until open is called again.
            glbXMLDocument = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Scans only the direct children of the root element and returns the first element named after
    ''' the application, or Nothing when none exists or the file is not open.
    ''' </summary>
    Public Function getAppRootNode() As XmlNode
        '返値変数を初期化
        getAppRootNode = Nothing

        Dim mNode As XmlNode
        Dim mAppRootName As String = ""

        Try
            'コンフィグファイルがオープンされていない場合
            If glbXMLDocument Is Nothing Then Exit Try

            ' Runs after the open check, so a closed document returns Nothing without raising the
            ' unknown-name exception.
            If glbApplicationName = APP_TABLES_SEARCH Then
                mAppRootName = APP_TABLES_SEARCH
            Else
                ' Not an XmlException, so it passes through the catch blocks below and reaches the
                ' caller.
                Throw New Exception("規定外のアプリケーション名が指定されています。")
            End If

            ' The comment node that createAppRootNode writes before the element is skipped by the
            ' element-type test.
            For Each mNode In glbXMLDocument.DocumentElement.ChildNodes
                'ノードが要素型であり、且つ見出しが合致した場合
                If mNode.NodeType.Equals(XmlNodeType.Element) AndAlso _
                       mNode.Name = mAppRootName Then
                    'ノードを返す
                    getAppRootNode = mNode
                    'foreach文抜ける
                    Exit Try
                End If
            Next

        Catch ex As XmlException
            getAppRootNode = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Appends a comment and then a new application element to the end of the root; it does not
    ''' look for an existing one, so calling it twice leaves two, and getAppRootNode returns the
    ''' first.
    ''' </summary>
    Public Function createAppRootNode() As XmlNode
        Dim mAppRootName As String = ""

        '返値変数を初期化
        Dim mNodeList As XmlNodeList = Nothing
        createAppRootNode = Nothing

        Try
            'XMLオブジェクトが初期化されていない場合処理を終了
            If glbXMLDocument Is Nothing Then Exit Try

            If glbApplicationName = APP_TABLES_SEARCH Then
                mAppRootName = APP_TABLES_SEARCH
            Else
                Throw New Exception("規定外のアプリケーション名が指定されています。")
            End If

            ' The comment, holding the application name, sits directly before the element it
            ' labels.
            glbXMLDocument.DocumentElement.AppendChild(glbXMLDocument.CreateComment(glbApplicationName))

            'アプリケーション名ノード作成
            createAppRootNode = glbXMLDocument.CreateElement(mAppRootName)
            ' The node is attached to the document here, so it is included in the next save.
            glbXMLDocument.DocumentElement.AppendChild(createAppRootNode)
        Catch ex As XmlException
            createAppRootNode = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the first Form child of aParentNode whose Name attribute equals aFormName, or
    ''' Nothing. Form elements without a Name attribute are skipped rather than failing.
    ''' </summary>
    Public Function getFormNode(ByVal aParentNode As XmlNode, ByVal aFormName As String) As XmlNode
        Dim mCurrentNode As XmlNode

        '返値変数を初期化
        getFormNode = Nothing

        Try
            ' Both tests are plain reference checks, so the non-short-circuit Or evaluates both
            ' without risk.
            If glbXMLDocument Is Nothing Or aParentNode Is Nothing Then Exit Try

            ' Only direct children are examined; the Name attribute is checked for presence before
            ' its value is read.
            For Each mCurrentNode In aParentNode.ChildNodes

                'ノードが要素型であり、且つ見出しが合致した場合
                If mCurrentNode.NodeType.Equals(XmlNodeType.Element) AndAlso _
                       mCurrentNode.Name = FORM_ELEMENT AndAlso _
                       Not (mCurrentNode.Attributes.GetNamedItem(NAME_ATTRIBUTE) Is Nothing) AndAlso _
                       mCurrentNode.Attributes.GetNamedItem(NAME_ATTRIBUTE).Value = aFormName Then
                    'ノードを返す
                    getFormNode = mCurrentNode
                    'foreach文抜ける
                    Exit Try
                End If
            Next

        Catch ex As XmlException
            getFormNode = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Appends a new Form element carrying the Name attribute and returns it. No duplicate check is
    ''' made, so call getFormNode first when the form may already exist.
    ''' </summary>
    Public Function createFormNode(ByVal aParentNode As XmlNode, ByVal aFormName As String) As XmlNode
        Dim mXmlAttribute As XmlAttribute = Nothing

        '返値変数を初期化
        createFormNode = Nothing

        Try
            If glbXMLDocument Is Nothing Or aParentNode Is Nothing Then Exit Try

            'Name属性を作成
            mXmlAttribute = glbXMLDocument.CreateAttribute(NAME_ATTRIBUTE)
            mXmlAttribute.Value = aFormName

            'ノードを作成
            createFormNode = glbXMLDocument.CreateElement(FORM_ELEMENT)
            'Name属性を付与
            createFormNode.Attributes.Append(mXmlAttribute)

            '親ノード直下にノードを追加
            aParentNode.AppendChild(createFormNode)

        Catch ex As XmlException
            createFormNode = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Removes the first matching Form element together with all values stored under it, and
    ''' returns True only when one was removed. Any later duplicates stay in place.
    ''' </summary>
    Public Function deleteFormNode(ByVal aParentNode As XmlNode, ByVal aFormName As String) As Boolean
        Dim mCurrentNode As XmlNode = Nothing

        '返値変数を初期化
        deleteFormNode = False

        Try
            ' A closed document or a missing parent returns False, the same as when no form
            ' matched.
            If glbXMLDocument Is Nothing Or aParentNode Is Nothing Then Exit Try

            ' Leaves the loop as soon as a node is removed, so enumeration never continues over
            ' the changed child list.
            For Each mCurrentNode In aParentNode.ChildNodes

                'ノードが要素型であり、且つ見出しが合致した場合
                If mCurrentNode.NodeType.Equals(XmlNodeType.Element) AndAlso _
                       mCurrentNode.Name = FORM_ELEMENT AndAlso _
                       Not (mCurrentNode.Attributes.GetNamedItem(NAME_ATTRIBUTE) Is Nothing) AndAlso _
                       mCurrentNode.Attributes.GetNamedItem(NAME_ATTRIBUTE).Value = aFormName Then
                    '親ノード直下からノードを削除
                    aParentNode.RemoveChild(mCurrentNode)
                    ' Set before leaving the loop; the XmlException catch is the only path that
                    ' turns it back to False.
                    deleteFormNode = True

                    'foreach文抜ける
                    Exit Try
                End If
            Next

        Catch ex As XmlException
            deleteFormNode = False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Fills four ByRef outputs from the Parts children of a form node and returns True only when
    ''' all four were found with values of 0 or more. For example, LocationX 100, LocationY 50,
    ''' FormWidth 800 and FormHeight 600 give True with those numbers.
    ''' </summary>
    Public Function getFormSizeValue(ByVal argParentNode As XmlNode, ByRef argLocationXValue As Integer, _
                                     ByRef argLocationYValue As Integer, ByRef argFormWidthValue As Integer, ByRef argFormHeightValue As Integer) As Boolean
        Dim mCurrentNode As XmlNode = Nothing

        '引数変数初期化
        argLocationXValue = -1
        argLocationYValue = -1
        argFormWidthValue = -1
        argFormHeightValue = -1

        '返値変数を初期化
        getFormSizeValue = False

        Try
            ' On early exit the outputs keep their -1 values and the result stays False.
            If glbXMLDocument Is Nothing Or argParentNode Is Nothing Then Exit Try

            ' A non-numeric InnerText makes CInt throw an InvalidCastException, which is not an
            ' XmlException and so reaches the caller. A fractional text is rounded, so "12.5"
            ' gives 12.
            For Each mCurrentNode In argParentNode.ChildNodes

                'ノードが要素型であり、且つ見出しが合致した場合
                If mCurrentNode.NodeType.Equals(XmlNodeType.Element) AndAlso _
                       mCurrentNode.Name = PARTS_ELEMENT Then
                    ' The "< 0" guards take the first non-negative value of each Type and ignore
                    ' later duplicates. The ElseIf chain lets one node fill at most one output.
                    If argLocationXValue < 0 AndAlso mCurrentNode.Attributes.Count >= 1 AndAlso _
                        Not (mCurrentNode.Attributes.GetNamedItem(TYPE_ATTRIBUTE) Is Nothing) AndAlso _
                        mCurrentNode.Attributes.GetNamedItem(TYPE_ATTRIBUTE).Value = LOCATION_X_VALUE Then

                        argLocationXValue = CInt(mCurrentNode.InnerText)

                    ElseIf argLocationYValue < 0 AndAlso mCurrentNode.Attributes.Count >= 1 AndAlso _
                            Not (mCurrentNode.Attributes.GetNamedItem(TYPE_ATTRIBUTE) Is Nothing) AndAlso _
                            mCurrentNode.Attributes.GetNamedItem(TYPE_ATTRIBUTE).Value = LOCATION_Y_VALUE Then

                        argLocationYValue = CInt(mCurrentNode.InnerText)

                    ElseIf argFormWidthValue < 0 AndAlso mCurrentNode.Attributes.Count >= 1 AndAlso _
                            Not (mCurrentNode.Attributes.GetNamedItem(TYPE_ATTRIBUTE) Is Nothing) AndAlso _
                            mCurrentNode.Attributes.GetNamedItem(TYPE_ATTRIBUTE).Value = FORM_WIDTH_VALUE Then

                        argFormWidthValue = CInt(mCurrentNode.InnerText)

                    ElseIf argFormHeightValue < 0 AndAlso mCurrentNode.Attributes.Count >= 1 AndAlso _
                            Not (mCurrentNode.Attributes.GetNamedItem(TYPE_ATTRIBUTE) Is Nothing) AndAlso _
                            mCurrentNode.Attributes.GetNamedItem(TYPE_ATTRIBUTE).Value = FORM_HEIGHT_VALUE Then

                        argFormHeightValue = CInt(mCurrentNode.InnerText)
                    End If


                End If
            Next

            ' Requires every output to be non-negative; with any one missing the caller gets
            ' False, even though the other outputs still hold the values found.
            If argLocationXValue >= 0 And argLocationYValue >= 0 And _
                argFormWidthValue >= 0 And argFormHeightValue >= 0 Then

                getFormSizeValue = True
            Else
                getFormSizeValue = False
            End If

        Catch ex As XmlException
            getFormSizeValue = False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds the four Parts elements and then appends them to the form node. Existing size entries
    ''' are not removed, so repeating the call without deleting the form leaves the older values,
    ''' which come first, winning in getFormSizeValue.
    ''' </summary>
    Public Function createFormSizeValueNode(ByVal argParentNode As XmlNode, ByVal argLocationXValue As Integer, _
                                     ByVal argLocationYValue As Integer, ByVal argFormWidthValue As Integer, ByVal argFormHeightValue As Integer) As Boolean

        '返値変数を初期化
        createFormSizeValueNode = False

        Dim mLocationXNode As XmlNode = Nothing

        Dim mLocationYNode As XmlNode = Nothing

        Dim mFormWidthNode As XmlNode = Nothing

        Dim mFormHeightNode As XmlNode = Nothing

        Dim mLocationXAttribute As XmlAttribute = Nothing
        Dim mLocationYAttribute As XmlAttribute = Nothing
        Dim mFormWidthAttribute As XmlAttribute = Nothing
        Dim mFormHeightAttribute As XmlAttribute = Nothing

        Try
            ' Returns False without writing anything when the document is closed or no parent is
            ' given.
            If glbXMLDocument Is Nothing Or argParentNode Is Nothing Then Exit Try

            'LocationX値ノードを作成
            mLocationXAttribute = glbXMLDocument.CreateAttribute(TYPE_ATTRIBUTE)
            mLocationXAttribute.Value = LOCATION_X_VALUE

            mLocationXNode = glbXMLDocument.CreateElement(PARTS_ELEMENT)
            mLocationXNode.Attributes.Append(mLocationXAttribute)
            ' Option Strict Off lets the Integer be converted to text implicitly, so 800 is stored
            ' as "800"; the same holds for the three assignments below.
            mLocationXNode.InnerText = argLocationXValue

            'LocationY値ノードを作成
            mLocationYAttribute = glbXMLDocument.CreateAttribute(TYPE_ATTRIBUTE)
            mLocationYAttribute.Value = LOCATION_Y_VALUE

            mLocationYNode = glbXMLDocument.CreateElement(PARTS_ELEMENT)
            mLocationYNode.Attributes.Append(mLocationYAttribute)
            mLocationYNode.InnerText = argLocationYValue

            'FormWidth値ノードを作成
            mFormWidthAttribute = glbXMLDocument.CreateAttribute(TYPE_ATTRIBUTE)
            mFormWidthAttribute.Value = FORM_WIDTH_VALUE

            mFormWidthNode = glbXMLDocument.CreateElement(PARTS_ELEMENT)
            mFormWidthNode.Attributes.Append(mFormWidthAttribute)
            mFormWidthNode.InnerText = argFormWidthValue

            'FormHeight値ノードを作成
            mFormHeightAttribute = glbXMLDocument.CreateAttribute(TYPE_ATTRIBUTE)
            mFormHeightAttribute.Value = FORM_HEIGHT_VALUE

            mFormHeightNode = glbXMLDocument.CreateElement(PARTS_ELEMENT)
            mFormHeightNode.Attributes.Append(mFormHeightAttribute)
            mFormHeightNode.InnerText = argFormHeightValue

            ' Nothing is attached until all four nodes are built, so a failure while building them
            ' leaves the form node unchanged.
            argParentNode.AppendChild(mLocationXNode)
            argParentNode.AppendChild(mLocationYNode)
            argParentNode.AppendChild(mFormWidthNode)
            argParentNode.AppendChild(mFormHeightNode)

            '返値を設定
            createFormSizeValueNode = True

        Catch ex As XmlException
            createFormSizeValueNode = False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads the first SplitterDistance child as an Integer. It returns True with the value, or
    ''' False with -1 when the element is missing or its text does not convert.
    ''' </summary>
    Public Function getSplitterDistanceValue(ByVal aParentNode As XmlNode, ByRef aValue As Integer) As Boolean
        Dim mCurrentNode As XmlNode

        ' -1 is the "no value" marker; a stored negative value cannot be told apart from it except
        ' through the Boolean result.
        aValue = -1

        '返値変数を初期化
        getSplitterDistanceValue = False

        Try
            If glbXMLDocument Is Nothing Or aParentNode Is Nothing Then Exit Try

            For Each mCurrentNode In aParentNode.ChildNodes

                'ノードが要素型であり、且つ見出しが合致した場合
                If mCurrentNode.NodeType.Equals(XmlNodeType.Element) AndAlso _
                       mCurrentNode.Name = SPLITTER_DISTANCE_ELEMENT Then

                    ' Unlike getFormSizeValue, conversion errors are handled here instead of
                    ' reaching the caller.
                    Try
                        aValue = CInt(mCurrentNode.InnerText)
                        '値の格納が出来た時点でループを抜ける
                        getSplitterDistanceValue = True
                        'foreach文抜ける
                        Exit For
                    Catch ex As Exception
                        '値の格納が正常に行われなかった場合の処理
                        aValue = -1
                        ' Stops at the first SplitterDistance even when it is unreadable, so a
                        ' later valid one is never tried.
                        Exit For
                    End Try

                End If
            Next

        Catch ex As XmlException
            getSplitterDistanceValue = False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Appends a new SplitterDistance element without removing any existing one;
    ''' getSplitterDistanceValue reads only the first, so earlier values take precedence.
    ''' </summary>
    Public Function createSplitterDistanceValueNode(ByVal aParentNode As XmlNode, ByVal aValue As Integer) As Boolean
        Dim mXmlNode As XmlNode

        '返値変数を初期化
        createSplitterDistanceValueNode = False

        Try
            ' Returns False without writing anything when the document is closed or no parent is
            ' given.
            If glbXMLDocument Is Nothing Or aParentNode Is Nothing Then Exit Try


            'ノードを作成
            mXmlNode = glbXMLDocument.CreateElement(SPLITTER_DISTANCE_ELEMENT)
            ' The Integer becomes text implicitly because Option Strict is Off.
            mXmlNode.InnerText = aValue
            '親ノード直下にノードを追加
            aParentNode.AppendChild(mXmlNode)

            createSplitterDistanceValueNode = True

        Catch ex As XmlException
            createSplitterDistanceValueNode = False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Finds the first Parts child whose Name equals aPartsName and whose Type is ColumnWidth, and
    ''' converts its text to an Integer. Elements with fewer than two attributes are skipped.
    ''' </summary>
    Public Function getColumnWidthValue(ByVal aParentNode As XmlNode, ByVal aPartsName As String, ByRef aValue As Integer) As Boolean
        Dim mCurrentNode As XmlNode

        ' The default here is 0 rather than -1, so callers must use the Boolean to tell a stored 0
        ' from a missing entry.
        aValue = 0

        '返値変数を初期化
        getColumnWidthValue = False

        Try
            ' Returns False with aValue 0 when the document is closed or no parent is given.
            If glbXMLDocument Is Nothing Or aParentNode Is Nothing Then Exit Try

            For Each mCurrentNode In aParentNode.ChildNodes

                'ノードが要素型であり、見出しがアプリケーションノードであり、且つ要素名が指定された参照コードだった場合
                If mCurrentNode.NodeType.Equals(XmlNodeType.Element) AndAlso _
                       mCurrentNode.Name = PARTS_ELEMENT AndAlso _
                       mCurrentNode.Attributes.Count >= 2 AndAlso _
                       Not (mCurrentNode.Attributes.GetNamedItem(NAME_ATTRIBUTE) Is Nothing) AndAlso _
                       Not (mCurrentNode.Attributes.GetNamedItem(TYPE_ATTRIBUTE) Is Nothing) AndAlso _
                       mCurrentNode.Attributes.GetNamedItem(NAME_ATTRIBUTE).Value = aPartsName AndAlso _
                       mCurrentNode.Attributes.GetNamedItem(TYPE_ATTRIBUTE).Value = COLUMN_WIDTH_VALUE Then

                    ' On unreadable text, aValue is reset to 0 and the search stops at this first
                    ' match.
                    Try
                        aValue = CInt(mCurrentNode.InnerText)
                        '値の格納が出来た時点でループを抜ける

                        getColumnWidthValue = True
                        'foreach文抜ける
                        Exit For
                    Catch ex As Exception
                        '値の格納が正常に行われなかった場合の処理
                        aValue = 0
                        Exit For
                    End Try

                End If
            Next

        Catch ex As XmlException
            getColumnWidthValue = False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Appends a Parts element with the Name and ColumnWidth Type; repeated calls for the same name
    ''' add duplicates, and the first of them is the one read back.
    ''' </summary>
    Public Function createColumnWidthValueNode(ByVal aParentNode As XmlNode, ByVal aPartsName As String, ByVal aValue As Integer) As Boolean
        Dim mXmlAttribute1 As XmlAttribute = Nothing
        Dim mXmlAttribute2 As XmlAttribute = Nothing
        Dim mXmlNode As XmlNode

        '返値変数を初期化
        createColumnWidthValueNode = False

        Try
            ' Returns False without writing anything when the document is closed or no parent is
            ' given.
            If glbXMLDocument Is Nothing Or aParentNode Is Nothing Then Exit Try


            'Name属性を作成
            mXmlAttribute1 = glbXMLDocument.CreateAttribute(NAME_ATTRIBUTE)
            mXmlAttribute1.Value = aPartsName
            'Type属性を作成
            mXmlAttribute2 = glbXMLDocument.CreateAttribute(TYPE_ATTRIBUTE)
            mXmlAttribute2.Value = COLUMN_WIDTH_VALUE


            'ノードを作成
            mXmlNode = glbXMLDocument.CreateElement(PARTS_ELEMENT)
            'Name属性を付与
            mXmlNode.Attributes.Append(mXmlAttribute1)
            'Type属性を付与
            mXmlNode.Attributes.Append(mXmlAttribute2)
            ' Stored as text through the implicit Integer conversion allowed by Option Strict Off.
            mXmlNode.InnerText = aValue
            '親ノード直下にノードを追加
            aParentNode.AppendChild(mXmlNode)

            createColumnWidthValueNode = True

        Catch ex As XmlException
            createColumnWidthValueNode = False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the unconverted inner text of the first Parts element with a matching Name and
    ''' TextBox Type. A stored empty value still gives True, which is how it differs from a missing
    ''' entry.
    ''' </summary>
    Public Function getTextBoxValue(ByVal aParentNode As XmlNode, ByVal aPartsName As String, ByRef aValue As String) As Boolean

        Dim mCurrentNode As XmlNode

        aValue = String.Empty

        '返値変数を初期化
        getTextBoxValue = False

        Try
            ' Returns False with an empty aValue when the document is closed or no parent is
            ' given.
            If glbXMLDocument Is Nothing Or aParentNode Is Nothing Then Exit Try

            For Each mCurrentNode In aParentNode.ChildNodes

                'ノードが要素型であり、見出しがアプリケーションノードであり、且つ要素名が指定された参照コードだった場合
                If mCurrentNode.NodeType.Equals(XmlNodeType.Element) AndAlso _
                       mCurrentNode.Name = PARTS_ELEMENT AndAlso _
                       mCurrentNode.Attributes.Count >= 2 AndAlso _
                       Not (mCurrentNode.Attributes.GetNamedItem(NAME_ATTRIBUTE) Is Nothing) AndAlso _
                       Not (mCurrentNode.Attributes.GetNamedItem(TYPE_ATTRIBUTE) Is Nothing) AndAlso _
                       mCurrentNode.Attributes.GetNamedItem(NAME_ATTRIBUTE).Value = aPartsName AndAlso _
                       mCurrentNode.Attributes.GetNamedItem(TYPE_ATTRIBUTE).Value = TEXT_BOX_VALUE Then

                    ' InnerText gives back the decoded text, so whatever createTextBoxValueNode
                    ' stored is returned unchanged.
                    aValue = mCurrentNode.InnerText
                    '値の格納が出来た時点でループを抜ける
                    getTextBoxValue = True
                    'foreach文抜ける
                    Exit Try
                End If
            Next

        Catch ex As XmlException
            getTextBoxValue = False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Appends a Parts element with the Name and TextBox Type. A text box and a radio button with
    ''' the same Name do not clash, because their Type values differ.
    ''' </summary>
    Public Function createTextBoxValueNode(ByVal aParentNode As XmlNode, ByVal aPartsName As String, ByVal aValue As String) As Boolean
        Dim mXmlAttribute1 As XmlAttribute = Nothing
        Dim mXmlAttribute2 As XmlAttribute = Nothing
        Dim mXmlNode As XmlNode

        '返値変数を初期化
        createTextBoxValueNode = False

        Try
            ' Returns False without writing anything when the document is closed or no parent is
            ' given.
            If glbXMLDocument Is Nothing Or aParentNode Is Nothing Then Exit Try

            'Name属性を作成
            mXmlAttribute1 = glbXMLDocument.CreateAttribute(NAME_ATTRIBUTE)
            mXmlAttribute1.Value = aPartsName
            'Type属性を作成
            mXmlAttribute2 = glbXMLDocument.CreateAttribute(TYPE_ATTRIBUTE)
            mXmlAttribute2.Value = TEXT_BOX_VALUE

            'ノードを作成
            mXmlNode = glbXMLDocument.CreateElement(PARTS_ELEMENT)
            'Name属性を付与
            mXmlNode.Attributes.Append(mXmlAttribute1)
            'Type属性を付与
            mXmlNode.Attributes.Append(mXmlAttribute2)
            ' InnerText escapes markup characters, so "a<b" is written as "a&lt;b" and read
            ' back by getTextBoxValue as "a<b".
            mXmlNode.InnerText = aValue
            '親ノード直下にノードを追加
            aParentNode.AppendChild(mXmlNode)

            ' True only after the node is attached; it still needs close(True) to reach the file.
            createTextBoxValueNode = True

        Catch ex As XmlException
            createTextBoxValueNode = False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Works like getTextBoxValue but matches the RadioButton Type; the returned string is whatever
    ''' the caller stored.
    ''' </summary>
    Public Function getRadioButtonValue(ByVal aParentNode As XmlNode, ByVal aPartsName As String, ByRef aValue As String) As Boolean

        Dim mCurrentNode As XmlNode

        aValue = String.Empty

        '返値変数を初期化
        getRadioButtonValue = False

        Try
            ' Returns False with an empty aValue when the document is closed or no parent is
            ' given.
            If glbXMLDocument Is Nothing Or aParentNode Is Nothing Then Exit Try

            For Each mCurrentNode In aParentNode.ChildNodes

                'ノードが要素型であり、見出しがアプリケーションノードであり、且つ要素名が指定された参照コードだった場合
                If mCurrentNode.NodeType.Equals(XmlNodeType.Element) AndAlso _
                       mCurrentNode.Name = PARTS_ELEMENT AndAlso _
                       mCurrentNode.Attributes.Count >= 2 AndAlso _
                       Not (mCurrentNode.Attributes.GetNamedItem(NAME_ATTRIBUTE) Is Nothing) AndAlso _
                       Not (mCurrentNode.Attributes.GetNamedItem(TYPE_ATTRIBUTE) Is Nothing) AndAlso _
                       mCurrentNode.Attributes.GetNamedItem(NAME_ATTRIBUTE).Value = aPartsName AndAlso _
                       mCurrentNode.Attributes.GetNamedItem(TYPE_ATTRIBUTE).Value = RADIO_BUTTON_VALUE Then

                    ' Only the first match is used, so duplicates added by repeated create calls
                    ' are never read.
                    aValue = mCurrentNode.InnerText
                    '値の格納が出来た時点でループを抜ける
                    getRadioButtonValue = True
                    'foreach文抜ける
                    Exit Try
                End If
            Next

        Catch ex As XmlException
            getRadioButtonValue = False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Appends a Parts element with the Name and RadioButton Type; the meaning of the stored string
    ''' is left to the caller.
    ''' </summary>
    Public Function createRadioButtonValueNode(ByVal aParentNode As XmlNode, ByVal aPartsName As String, ByVal aValue As String) As Boolean
        Dim mXmlAttribute1 As XmlAttribute = Nothing
        Dim mXmlAttribute2 As XmlAttribute = Nothing
        Dim mXmlNode As XmlNode

        '返値変数を初期化
        createRadioButtonValueNode = False

        Try
            ' Returns False without writing anything when the document is closed or no parent is
            ' given.
            If glbXMLDocument Is Nothing Or aParentNode Is Nothing Then Exit Try

            'Name属性を作成
            mXmlAttribute1 = glbXMLDocument.CreateAttribute(NAME_ATTRIBUTE)
            mXmlAttribute1.Value = aPartsName
            'Type属性を作成
            mXmlAttribute2 = glbXMLDocument.CreateAttribute(TYPE_ATTRIBUTE)
            mXmlAttribute2.Value = RADIO_BUTTON_VALUE

            'ノードを作成
            mXmlNode = glbXMLDocument.CreateElement(PARTS_ELEMENT)
            'Name属性を付与
            mXmlNode.Attributes.Append(mXmlAttribute1)
            'Type属性を付与
            mXmlNode.Attributes.Append(mXmlAttribute2)
            ' Stored exactly as given, with markup characters escaped by InnerText.
            mXmlNode.InnerText = aValue
            '親ノード直下にノードを追加
            aParentNode.AppendChild(mXmlNode)

            createRadioButtonValueNode = True

        Catch ex As XmlException
            createRadioButtonValueNode = False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reached only through close(True). Any failure yields False here instead of being thrown.
    ''' </summary>
    Private Function save() As Boolean

        '返値変数を初期化
        save = False

        Try
            If glbXMLDocument Is Nothing Then Exit Try

            ' Overwrites the whole file at the path fixed in the constructor with the current
            ' in-memory tree.
            glbXMLDocument.Save(glbConfigurationFileName)
            save = True

        Catch ex As XmlException
            save = False
        Catch ex As Exception
            save = False
        End Try
    End Function

#End Region

#Region "イベントコントロール"
#End Region

End Class
