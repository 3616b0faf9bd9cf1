Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  用於查詢地本化字串等的強型別資源類別
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class Message

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  傳回這個類別使用的快取的 ResourceManager 執行個體。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TablesSearch.Message", GetType(Message).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  使用這個強型別資源類別的所有資源查閱
        '''  都覆寫目前執行緒的 CurrentUICulture 屬性。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property APP_CONFIG_NOT_FOUND() As String
            Get
                Return ResourceManager.GetString("APP_CONFIG_NOT_FOUND", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CONDITION_ITEM_NOT_FOUND() As String
            Get
                Return ResourceManager.GetString("CONDITION_ITEM_NOT_FOUND", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CUSTUM_SAVE_CONFIRM() As String
            Get
                Return ResourceManager.GetString("CUSTUM_SAVE_CONFIRM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DATABASE_ERROR() As String
            Get
                Return ResourceManager.GetString("DATABASE_ERROR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DETAIL_INFO_HEADER() As String
            Get
                Return ResourceManager.GetString("DETAIL_INFO_HEADER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXCEL_OUTPUT_FAILURE() As String
            Get
                Return ResourceManager.GetString("EXCEL_OUTPUT_FAILURE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXCEPTION_OCCURRED() As String
            Get
                Return ResourceManager.GetString("EXCEPTION_OCCURRED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EX_DATABASE_SELECTED() As String
            Get
                Return ResourceManager.GetString("EX_DATABASE_SELECTED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EX_TABLE_SELECTED() As String
            Get
                Return ResourceManager.GetString("EX_TABLE_SELECTED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FILE_OUTPUT_SUCCESS() As String
            Get
                Return ResourceManager.GetString("FILE_OUTPUT_SUCCESS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GROUPBY_LENGTH_NOT_SET() As String
            Get
                Return ResourceManager.GetString("GROUPBY_LENGTH_NOT_SET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GROUPBY_NOT_SET() As String
            Get
                Return ResourceManager.GetString("GROUPBY_NOT_SET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ILLEGAL_APP_CONFIG() As String
            Get
                Return ResourceManager.GetString("ILLEGAL_APP_CONFIG", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ILLEGAL_PASSWORD() As String
            Get
                Return ResourceManager.GetString("ILLEGAL_PASSWORD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ILLEGAL_SEARCH_CONDITION_CHAR() As String
            Get
                Return ResourceManager.GetString("ILLEGAL_SEARCH_CONDITION_CHAR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ILLEGAL_TAG_CONFIG() As String
            Get
                Return ResourceManager.GetString("ILLEGAL_TAG_CONFIG", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ILLEGAL_TIME_VALUE() As String
            Get
                Return ResourceManager.GetString("ILLEGAL_TIME_VALUE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OUTPUT_COLUMN_NOT_SET() As String
            Get
                Return ResourceManager.GetString("OUTPUT_COLUMN_NOT_SET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PASTE_RANGE_OVER() As String
            Get
                Return ResourceManager.GetString("PASTE_RANGE_OVER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SEARCH_CONDITION_DUPLICATE() As String
            Get
                Return ResourceManager.GetString("SEARCH_CONDITION_DUPLICATE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SORT12_IS_SAME() As String
            Get
                Return ResourceManager.GetString("SORT12_IS_SAME", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SORT13_IS_SAME() As String
            Get
                Return ResourceManager.GetString("SORT13_IS_SAME", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SORT1_NOT_GROUPBY() As String
            Get
                Return ResourceManager.GetString("SORT1_NOT_GROUPBY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SORT23_IS_SAME() As String
            Get
                Return ResourceManager.GetString("SORT23_IS_SAME", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SORT2_NOT_GROUPBY() As String
            Get
                Return ResourceManager.GetString("SORT2_NOT_GROUPBY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SORT3_NOT_GROUPBY() As String
            Get
                Return ResourceManager.GetString("SORT3_NOT_GROUPBY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property STARTUP_STOPPED() As String
            Get
                Return ResourceManager.GetString("STARTUP_STOPPED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TABLE_NOT_SELECT() As String
            Get
                Return ResourceManager.GetString("TABLE_NOT_SELECT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TAG_CONFIG_NOT_FOUND() As String
            Get
                Return ResourceManager.GetString("TAG_CONFIG_NOT_FOUND", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TAG_CONFIG_NOT_SELECT() As String
            Get
                Return ResourceManager.GetString("TAG_CONFIG_NOT_SELECT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TAG_CONFIG_READ_FAILURE() As String
            Get
                Return ResourceManager.GetString("TAG_CONFIG_READ_FAILURE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TAG_NAME_NOT_SELECT() As String
            Get
                Return ResourceManager.GetString("TAG_NAME_NOT_SELECT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TAG_OVERWRITE_CONFIRM() As String
            Get
                Return ResourceManager.GetString("TAG_OVERWRITE_CONFIRM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property XML_ATTRIBUTE_ILLEGAL_FORMAT() As String
            Get
                Return ResourceManager.GetString("XML_ATTRIBUTE_ILLEGAL_FORMAT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property XML_TAG_ILLEGAL_FORMAT() As String
            Get
                Return ResourceManager.GetString("XML_TAG_ILLEGAL_FORMAT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property XML_TAG_NOT_FOUND_FORMAT() As String
            Get
                Return ResourceManager.GetString("XML_TAG_NOT_FOUND_FORMAT", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
