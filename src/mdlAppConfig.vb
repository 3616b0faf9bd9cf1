' Loads an XML settings file into module-wide properties, after resetting them to their defaults,
' so the rest of the program can read configuration from one shared place. The read method walks
' the root element's sections in a fixed order: login, target databases, optional log database,
' optional per-table column annotations, then other settings. Each property is assigned as soon as
' its value is parsed. If a check fails, the exception leaves earlier properties filled and later
' ones at their defaults. Required values that are missing or invalid raise an exception whose
' message is built from a resource format and the element path.
Option Explicit On
Imports System.Xml.Linq

Friend Module mdlAppConfig

    ''' <summary>
    ''' Element and attribute names are matched exactly as written, with case counting and no XML
    ''' namespace, so a renamed or namespaced tag in the file counts as missing.
    ''' </summary>
    Private Const APP_ROOT_ELEMENT As String = "TablesSearchRoot"
    Private Const LOGIN_ROOT_ELEMENT As String = "LoginSettings"
    Private Const DATABASE_ROOT_ELEMENT As String = "DatabaseSettings"
    Private Const TABLE_ROOT_ELEMENT As String = "TableSettings"
    Private Const LOG_ROOT_ELEMENT As String = "LogSettings"
    Private Const OTHER_ROOT_ELEMENT As String = "OtherSettings"
    Private Const DATABASE_ELEMENT As String = "Database"
    Private Const TABLE_ELEMENT As String = "Table"
    Private Const COLUMN_ELEMENT As String = "Column"
    Private Const SUBNAME_ELEMENT As String = "Subname"
    Private Const NOTE_ELEMENT As String = "Note"
    Private Const PASSWORD_ELEMENT As String = "Password"
    Private Const RETRY_COUNT_ELEMENT As String = "RetryCount"
    Private Const TIMEOUT_SEC_ELEMENT As String = "TimeoutSec"
    Private Const SERVER_ADDRESS_ELEMENT As String = "ServerAddress"
    Private Const SERVER_NAME_ELEMENT As String = "ServerName"
    Private Const USER_NAME_ELEMENT As String = "UserName"
    Private Const DATABASE_NAME_ELEMENT As String = "DatabaseName"
    Private Const UNIQUE_DATABASE_NAME_ELEMENT As String = "UniqueDatabaseName"
    Private Const TABLE_NAME_ELEMENT As String = "TableName"
    Private Const EXCEL_MAX_ROW_COUNT_ELEMENT As String = "ExcelMaxRowCount"
    Private Const SECTION_NAME_ATTRIBUTE As String = "SectionName"
    Private Const NAME_ATTRIBUTE As String = "Name"

    ''' <summary>
    ''' One target database entry; UniqueDatabaseName holds the SectionName attribute and is unique
    ''' across TargetDBInfoList.
    ''' </summary>
    Public Structure DBInfoStruct
        Public ServerAddress As String
        Public UserName As String
        Public Password As String
        Public DatabaseName As String
        Public UniqueDatabaseName As String
        Public TableNameList As List(Of String)
    End Structure

    ''' <summary>
    ''' Display annotation for one column; read only stores it when Subname or Note is non-blank.
    ''' </summary>
    Public Structure ItemInfoStruct
        Public Name As String
        Public Subname As String
        Public Note As String
    End Structure

    ''' <summary>
    ''' These initializers only apply before the first read; read resets every property to the same
    ''' values before parsing.
    ''' </summary>
    Public Property LoginPassword As String = ""
    Public Property LoginRetryCount As Integer = 0
    Public Property DBTimeoutSec As Integer = 180
    ''' <summary>
    ''' Stays Nothing until read runs. After a successful read it holds at least one entry.
    ''' </summary>
    Public Property TargetDBInfoList As List(Of DBInfoStruct) = Nothing
    Public Property LogServerAddress As String = ""
    Public Property LogUserName As String = ""
    Public Property LogPassword As String = ""
    Public Property LogDatabaseName As String = ""
    Public Property LogTableName As String = ""
    ''' <summary>
    ''' Keys run section name, then table name, then column name. Each key is trimmed and non-blank,
    ''' and each inner dictionary holds at least one entry.
    ''' </summary>
    Public Property TableItemInfoDictionary As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, ItemInfoStruct))) = Nothing
    Public Property ExcelMaxRowCount As Integer = 0

    ''' <summary>
    ''' Callers must call this before using the properties. Any failure, including an unreadable
    ''' file or malformed XML from XDocument.Load, propagates as an exception.
    ''' </summary>
    Public Sub read(argFileName As String)

        Dim DBInfo As DBInfoStruct
        Dim ColumnInfoDictionary As Dictionary(Of String, ItemInfoStruct)
        Dim TableInfoDictionary As Dictionary(Of String, Dictionary(Of String, ItemInfoStruct))
        Dim aSectionName As String
        Dim aTableName As String
        Dim aColumnName As String
        Dim aNote As String
        Dim aSubname As String
        Dim aColumnInfo As ItemInfoStruct

        ' Clearing state first means a second read never mixes values from an earlier file.
        LoginPassword = ""
        LoginRetryCount = 0
        DBTimeoutSec = 180
        TargetDBInfoList = New List(Of DBInfoStruct)
        LogServerAddress = ""
        LogUserName = ""
        LogPassword = ""
        LogDatabaseName = ""
        LogTableName = ""
        TableItemInfoDictionary = New Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, ItemInfoStruct)))
        ExcelMaxRowCount = 0

        Try
            ' Elements on the document only matches the root element itself, so the check below
            ' fails unless the root is named TablesSearchRoot.
            Dim aXDoc As XDocument = XDocument.Load(argFileName)
            If aXDoc.Elements(APP_ROOT_ELEMENT).Count = 0 Then
                Throw New Exception(String.Format(My.Resources.Message.XML_TAG_NOT_FOUND_FORMAT, "<" + APP_ROOT_ELEMENT + ">"))
            End If
            Dim aAppRoot As XElement = aXDoc.Elements(APP_ROOT_ELEMENT).First

            If aAppRoot.Elements(LOGIN_ROOT_ELEMENT).Count = 0 Then
                Throw New Exception(String.Format(My.Resources.Message.XML_TAG_NOT_FOUND_FORMAT, "<" + APP_ROOT_ELEMENT + "><" + LOGIN_ROOT_ELEMENT + ">"))
            End If
            Dim aLoginRoot As XElement = aAppRoot.Elements(LOGIN_ROOT_ELEMENT).First
            If aLoginRoot.Elements(PASSWORD_ELEMENT).Count > 0 Then
                LoginPassword = aLoginRoot.Elements(PASSWORD_ELEMENT).First.Value.Trim
            End If
            ' A Password element that is missing, or whose text is only whitespace, leaves
            ' LoginPassword empty and is rejected.
            If LoginPassword = "" Then
                Throw New Exception(String.Format(My.Resources.Message.XML_TAG_ILLEGAL_FORMAT, "<" + APP_ROOT_ELEMENT + "><" + LOGIN_ROOT_ELEMENT + "><" + PASSWORD_ELEMENT + ">"))
            End If
            ' RetryCount is optional and defaults to 0. A value CInt cannot convert is mapped to
            ' -1 so that it fails the same check as an explicit negative number. For example, "3"
            ' gives 3, while "abc" or "-2" both throw.
            If aLoginRoot.Elements(RETRY_COUNT_ELEMENT).Count > 0 Then
                Try
                    LoginRetryCount = CInt(aLoginRoot.Elements(RETRY_COUNT_ELEMENT).First.Value)
                Catch ex As Exception
                    LoginRetryCount = -1
                End Try
            End If
            If LoginRetryCount < 0 Then
                Throw New Exception(String.Format(My.Resources.Message.XML_TAG_ILLEGAL_FORMAT, "<" + APP_ROOT_ELEMENT + "><" + LOGIN_ROOT_ELEMENT + "><" + RETRY_COUNT_ELEMENT + ">"))
            End If

            If aAppRoot.Elements(DATABASE_ROOT_ELEMENT).Count = 0 Then
                Throw New Exception(String.Format(My.Resources.Message.XML_TAG_NOT_FOUND_FORMAT, "<" + APP_ROOT_ELEMENT + "><" + DATABASE_ROOT_ELEMENT + ">"))
            End If
            Dim aDatabaseRoot As XElement = aAppRoot.Elements(DATABASE_ROOT_ELEMENT).First
            If Not aDatabaseRoot Is Nothing Then
                ' TimeoutSec uses the same -1 sentinel scheme as RetryCount. A missing TimeoutSec
                ' keeps 180, and 0 is accepted.
                If aDatabaseRoot.Elements(TIMEOUT_SEC_ELEMENT).Count > 0 Then
                    Try
                        DBTimeoutSec = CInt(aDatabaseRoot.Elements(TIMEOUT_SEC_ELEMENT).First.Value)
                    Catch ex As Exception
                        DBTimeoutSec = -1
                    End Try
                End If
                If DBTimeoutSec < 0 Then
                    Throw New Exception(String.Format(My.Resources.Message.XML_TAG_ILLEGAL_FORMAT, "<" + APP_ROOT_ELEMENT + "><" + DATABASE_ROOT_ELEMENT + "><" + TIMEOUT_SEC_ELEMENT + ">"))
                End If

                ' DBInfo is a single structure reused across iterations. Every field is reassigned
                ' before the Add at the end, so no value carries over from the previous database.
                ' Password is the one field allowed to stay empty.
                For Each aDBElement As XElement In aDatabaseRoot.Elements(DATABASE_ELEMENT)
                    DBInfo.ServerAddress = ""
                    If aDBElement.Elements(SERVER_ADDRESS_ELEMENT).Count > 0 Then
                        DBInfo.ServerAddress = aDBElement.Elements(SERVER_ADDRESS_ELEMENT).First.Value.Trim
                    End If
                    If DBInfo.ServerAddress = "" Then
                        Throw New Exception(String.Format(My.Resources.Message.XML_TAG_ILLEGAL_FORMAT, "<" + APP_ROOT_ELEMENT + "><" + DATABASE_ROOT_ELEMENT + "><" + DATABASE_ELEMENT + "><" + SERVER_ADDRESS_ELEMENT + ">"))
                    End If
                    DBInfo.UserName = ""
                    If aDBElement.Elements(USER_NAME_ELEMENT).Count > 0 Then
                        DBInfo.UserName = aDBElement.Elements(USER_NAME_ELEMENT).First.Value.Trim
                    End If
                    If DBInfo.UserName = "" Then
                        Throw New Exception(String.Format(My.Resources.Message.XML_TAG_ILLEGAL_FORMAT, "<" + APP_ROOT_ELEMENT + "><" + DATABASE_ROOT_ELEMENT + "><" + DATABASE_ELEMENT + "><" + USER_NAME_ELEMENT + ">"))
                    End If
                    DBInfo.Password = ""
                    If aDBElement.Elements(PASSWORD_ELEMENT).Count > 0 Then
                        DBInfo.Password = aDBElement.Elements(PASSWORD_ELEMENT).First.Value.Trim
                    End If
                    DBInfo.DatabaseName = ""
                    If aDBElement.Elements(DATABASE_NAME_ELEMENT).Count > 0 Then
                        DBInfo.DatabaseName = aDBElement.Elements(DATABASE_NAME_ELEMENT).First.Value.Trim
                    End If
                    If DBInfo.DatabaseName = "" Then
                        Throw New Exception(String.Format(My.Resources.Message.XML_TAG_ILLEGAL_FORMAT, "<" + APP_ROOT_ELEMENT + "><" + DATABASE_ROOT_ELEMENT + "><" + DATABASE_ELEMENT + "><" + DATABASE_NAME_ELEMENT + ">"))
                    End If
                    DBInfo.UniqueDatabaseName = ""
                    If Not aDBElement.Attribute(SECTION_NAME_ATTRIBUTE) Is Nothing Then
                        DBInfo.UniqueDatabaseName = aDBElement.Attribute(SECTION_NAME_ATTRIBUTE).Value.Trim
                    End If
                    If DBInfo.UniqueDatabaseName = "" Then
                        Throw New Exception(String.Format(My.Resources.Message.XML_ATTRIBUTE_ILLEGAL_FORMAT, "<" + APP_ROOT_ELEMENT + "><" + DATABASE_ROOT_ELEMENT + "><" + DATABASE_ELEMENT + ">", SECTION_NAME_ATTRIBUTE))
                    End If
                    ' A duplicate SectionName is reported with the same message as a blank one.
                    ' Comparison is exact and case-sensitive after trimming.
                    For Each aTestDB As DBInfoStruct In TargetDBInfoList
                        If aTestDB.UniqueDatabaseName = DBInfo.UniqueDatabaseName Then
                            Throw New Exception(String.Format(My.Resources.Message.XML_ATTRIBUTE_ILLEGAL_FORMAT, "<" + APP_ROOT_ELEMENT + "><" + DATABASE_ROOT_ELEMENT + "><" + DATABASE_ELEMENT + ">", SECTION_NAME_ATTRIBUTE))
                        End If
                    Next
                    ' A new list is needed for each entry because the structure copy added to
                    ' TargetDBInfoList holds only a reference. Reusing one list would make every
                    ' database share the same table names. Blank names are skipped and repeats
                    ' kept once, so "A, B, A" yields ["A", "B"].
                    DBInfo.TableNameList = New List(Of String)
                    For Each aTableElement As XElement In aDBElement.Elements(TABLE_NAME_ELEMENT)
                        If aTableElement.Value.Trim <> "" AndAlso Not DBInfo.TableNameList.Contains(aTableElement.Value.Trim) Then
                            DBInfo.TableNameList.Add(aTableElement.Value.Trim)
                        End If
                    Next
                    ' Adding copies the structure value, so later changes to DBInfo in the loop do
                    ' not affect entries already stored.
                    TargetDBInfoList.Add(DBInfo)
                Next
            End If
            ' Reached without error only when every Database element passed its checks; zero
            ' Database elements is an error.
            If TargetDBInfoList.Count = 0 Then
                Throw New Exception(String.Format(My.Resources.Message.XML_TAG_NOT_FOUND_FORMAT, "<" + APP_ROOT_ELEMENT + "><" + DATABASE_ROOT_ELEMENT + "><" + DATABASE_ELEMENT + ">"))
            End If

            ' LogSettings is optional and none of its values are validated. If the section is
            ' absent, all Log properties stay empty.
            Dim aLogRoot As XElement = Nothing
            If aAppRoot.Elements(LOG_ROOT_ELEMENT).Count > 0 Then
                aLogRoot = aAppRoot.Elements(LOG_ROOT_ELEMENT).First
            End If
            If Not aLogRoot Is Nothing Then
                LogServerAddress = ""
                If aLogRoot.Elements(SERVER_ADDRESS_ELEMENT).Count > 0 Then
                    LogServerAddress = aLogRoot.Elements(SERVER_ADDRESS_ELEMENT).First.Value.Trim
                End If
                LogUserName = ""
                If aLogRoot.Elements(USER_NAME_ELEMENT).Count > 0 Then
                    LogUserName = aLogRoot.Elements(USER_NAME_ELEMENT).First.Value.Trim
                End If
                LogPassword = ""
                If aLogRoot.Elements(PASSWORD_ELEMENT).Count > 0 Then
                    LogPassword = aLogRoot.Elements(PASSWORD_ELEMENT).First.Value.Trim
                End If
                LogDatabaseName = ""
                If aLogRoot.Elements(DATABASE_NAME_ELEMENT).Count > 0 Then
                    LogDatabaseName = aLogRoot.Elements(DATABASE_NAME_ELEMENT).First.Value.Trim
                End If
                LogTableName = ""
                If aLogRoot.Elements(TABLE_NAME_ELEMENT).Count > 0 Then
                    LogTableName = aLogRoot.Elements(TABLE_NAME_ELEMENT).First.Value.Trim
                End If
            End If

            ' TableSettings is optional, and nothing in it raises an error. Bad or blank entries
            ' are silently skipped, and SectionName values are not checked against the target
            ' database list.
            Dim aTableRoot As XElement = Nothing
            If aAppRoot.Elements(TABLE_ROOT_ELEMENT).Count > 0 Then
                aTableRoot = aAppRoot.Elements(TABLE_ROOT_ELEMENT).First
            End If
            If Not aTableRoot Is Nothing Then
                For Each aDBElement As XElement In aTableRoot.Elements(DATABASE_ELEMENT)
                    aSectionName = ""
                    If Not aDBElement.Attribute(SECTION_NAME_ATTRIBUTE) Is Nothing Then
                        aSectionName = aDBElement.Attribute(SECTION_NAME_ATTRIBUTE).Value.Trim
                    End If
                    If aSectionName = "" Then Continue For

                    ' The first section with a given name is kept. A section that ended up with no
                    ' stored tables was never added, so a later duplicate with the same name can
                    ' still be read.
                    If TableItemInfoDictionary.ContainsKey(aSectionName) Then Continue For
                    TableInfoDictionary = New Dictionary(Of String, Dictionary(Of String, ItemInfoStruct))

                    For Each aTableElement As XElement In aDBElement.Elements(TABLE_ELEMENT)
                        aTableName = ""
                        If Not aTableElement.Attribute(NAME_ATTRIBUTE) Is Nothing Then
                            aTableName = aTableElement.Attribute(NAME_ATTRIBUTE).Value.Trim
                        End If
                        If aTableName = "" Then Continue For

                        ' Tables follow the same rule as sections: the first stored occurrence of
                        ' a name wins, and a table that produced no columns does not block a later
                        ' one with the same name.
                        If TableInfoDictionary.ContainsKey(aTableName) Then Continue For
                        ColumnInfoDictionary = New Dictionary(Of String, ItemInfoStruct)

                        For Each aColumnElement As XElement In aTableElement.Elements(COLUMN_ELEMENT)
                            aColumnName = ""
                            If Not aColumnElement.Attribute(NAME_ATTRIBUTE) Is Nothing Then
                                aColumnName = aColumnElement.Attribute(NAME_ATTRIBUTE).Value.Trim
                            End If
                            If aColumnName = "" Then Continue For

                            ' Because a column is only added below when it has a Subname or Note,
                            ' an earlier bare column does not block a later annotated one with the
                            ' same name.
                            If ColumnInfoDictionary.ContainsKey(aColumnName) Then Continue For

                            aSubname = ""
                            If aColumnElement.Elements(SUBNAME_ELEMENT).Count > 0 Then
                                aSubname = aColumnElement.Elements(SUBNAME_ELEMENT).First.Value.Trim
                            End If
                            aNote = ""
                            If aColumnElement.Elements(NOTE_ELEMENT).Count > 0 Then
                                aNote = aColumnElement.Elements(NOTE_ELEMENT).First.Value.Trim
                            End If
                            ' aColumnInfo is reused, but Add stores a copy of the structure value,
                            ' so overwriting its fields on the next column does not change stored
                            ' entries.
                            If aSubname <> "" OrElse aNote <> "" Then
                                aColumnInfo.Name = aColumnName
                                aColumnInfo.Subname = aSubname
                                aColumnInfo.Note = aNote
                                ColumnInfoDictionary.Add(aColumnName, aColumnInfo)
                            End If
                        Next
                        ' Empty tables, and in turn empty sections, are dropped. This keeps every
                        ' stored dictionary non-empty, which is the invariant documented on
                        ' TableItemInfoDictionary.
                        If ColumnInfoDictionary.Count > 0 Then
                            TableInfoDictionary.Add(aTableName, ColumnInfoDictionary)
                        End If
                    Next
                    If TableInfoDictionary.Count > 0 Then
                        TableItemInfoDictionary.Add(aSectionName, TableInfoDictionary)
                    End If
                Next
            End If

            ' ExcelMaxRowCount stays 0 when OtherSettings, the element or its text is absent.
            ' Unlike the retry and timeout values, a negative number is accepted here, and only
            ' text that CInt cannot convert throws.
            Dim aOtherRoot As XElement = Nothing
            If aAppRoot.Elements(OTHER_ROOT_ELEMENT).Count > 0 Then
                aOtherRoot = aAppRoot.Elements(OTHER_ROOT_ELEMENT).First
            End If
            If Not aOtherRoot Is Nothing Then
                If aOtherRoot.Elements(EXCEL_MAX_ROW_COUNT_ELEMENT).Count > 0 AndAlso aOtherRoot.Elements(EXCEL_MAX_ROW_COUNT_ELEMENT).First.Value.Trim <> "" Then
                    Try
                        ExcelMaxRowCount = CInt(aOtherRoot.Elements(EXCEL_MAX_ROW_COUNT_ELEMENT).First.Value)
                    Catch ex As Exception
                        Throw New Exception(String.Format(My.Resources.Message.XML_TAG_ILLEGAL_FORMAT, "<" + APP_ROOT_ELEMENT + "><" + OTHER_ROOT_ELEMENT + "><" + EXCEL_MAX_ROW_COUNT_ELEMENT + ">"))
                    End Try
                End If
            End If

        Catch ex As Exception
            ' Every exception raised above, whether a validation message or a parser or conversion
            ' error, passes unchanged to the caller.
            Throw ex
        End Try

    End Sub

End Module
