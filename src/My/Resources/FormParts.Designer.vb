Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  用於查詢地本化字串等的強型別資源類別
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class FormParts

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TablesSearch.FormParts", GetType(FormParts).Assembly)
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

        Friend Shared ReadOnly Property APPLICATION_NAME() As String
            Get
                Return ResourceManager.GetString("APPLICATION_NAME", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BUTTON_GROUPBY_SET() As String
            Get
                Return ResourceManager.GetString("BUTTON_GROUPBY_SET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BUTTON_GROUPBY_UNSET() As String
            Get
                Return ResourceManager.GetString("BUTTON_GROUPBY_UNSET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COMBO_DATABASE_UNKNOWN() As String
            Get
                Return ResourceManager.GetString("COMBO_DATABASE_UNKNOWN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COMBO_GROUPBY_ACCOUNTS_HALF() As String
            Get
                Return ResourceManager.GetString("COMBO_GROUPBY_ACCOUNTS_HALF", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COMBO_GROUPBY_ACCOUNTS_QUARTER() As String
            Get
                Return ResourceManager.GetString("COMBO_GROUPBY_ACCOUNTS_QUARTER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COMBO_GROUPBY_ACCOUNTS_YEAR() As String
            Get
                Return ResourceManager.GetString("COMBO_GROUPBY_ACCOUNTS_YEAR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COMBO_GROUPBY_ALL() As String
            Get
                Return ResourceManager.GetString("COMBO_GROUPBY_ALL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COMBO_GROUPBY_AVG() As String
            Get
                Return ResourceManager.GetString("COMBO_GROUPBY_AVG", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COMBO_GROUPBY_COUNT() As String
            Get
                Return ResourceManager.GetString("COMBO_GROUPBY_COUNT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COMBO_GROUPBY_MAX() As String
            Get
                Return ResourceManager.GetString("COMBO_GROUPBY_MAX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COMBO_GROUPBY_MIN() As String
            Get
                Return ResourceManager.GetString("COMBO_GROUPBY_MIN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COMBO_GROUPBY_SUM() As String
            Get
                Return ResourceManager.GetString("COMBO_GROUPBY_SUM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COMBO_GROUPBY_TOP() As String
            Get
                Return ResourceManager.GetString("COMBO_GROUPBY_TOP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COMBO_GROUPBY_YYYY() As String
            Get
                Return ResourceManager.GetString("COMBO_GROUPBY_YYYY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COMBO_GROUPBY_YYYYMM() As String
            Get
                Return ResourceManager.GetString("COMBO_GROUPBY_YYYYMM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COMBO_GROUPBY_YYYYMMDD() As String
            Get
                Return ResourceManager.GetString("COMBO_GROUPBY_YYYYMMDD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COMBO_SORT_DIRECTION_ASC() As String
            Get
                Return ResourceManager.GetString("COMBO_SORT_DIRECTION_ASC", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COMBO_SORT_DIRECTION_DESC() As String
            Get
                Return ResourceManager.GetString("COMBO_SORT_DIRECTION_DESC", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COMBO_TABLE_UNKNOWN() As String
            Get
                Return ResourceManager.GetString("COMBO_TABLE_UNKNOWN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FORM_LIST_CAPTION() As String
            Get
                Return ResourceManager.GetString("FORM_LIST_CAPTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_DAY() As String
            Get
                Return ResourceManager.GetString("MARK_DAY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_EQ() As String
            Get
                Return ResourceManager.GetString("MARK_EQ", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_FALSE() As String
            Get
                Return ResourceManager.GetString("MARK_FALSE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_GE() As String
            Get
                Return ResourceManager.GetString("MARK_GE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_GT() As String
            Get
                Return ResourceManager.GetString("MARK_GT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_LE() As String
            Get
                Return ResourceManager.GetString("MARK_LE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_LT() As String
            Get
                Return ResourceManager.GetString("MARK_LT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_MINUS() As String
            Get
                Return ResourceManager.GetString("MARK_MINUS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_NE() As String
            Get
                Return ResourceManager.GetString("MARK_NE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_NULL() As String
            Get
                Return ResourceManager.GetString("MARK_NULL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_PLUS() As String
            Get
                Return ResourceManager.GetString("MARK_PLUS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_SYSTEM_DATE() As String
            Get
                Return ResourceManager.GetString("MARK_SYSTEM_DATE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_TRUE() As String
            Get
                Return ResourceManager.GetString("MARK_TRUE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_UNKNOWN() As String
            Get
                Return ResourceManager.GetString("MARK_UNKNOWN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_YY_MM_DD() As String
            Get
                Return ResourceManager.GetString("MARK_YY_MM_DD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_YYMMDD() As String
            Get
                Return ResourceManager.GetString("MARK_YYMMDD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_YYYY_MM_DD() As String
            Get
                Return ResourceManager.GetString("MARK_YYYY_MM_DD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MARK_YYYYMMDD() As String
            Get
                Return ResourceManager.GetString("MARK_YYYYMMDD", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
