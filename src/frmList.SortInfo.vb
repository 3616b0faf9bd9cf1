Partial Public Class frmList
    Inherits System.Windows.Forms.Form

#Region "プロパティ"

    ''' <summary>
    ''' ソート条件の取得/設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SortInfo As clsTagConfig.SortInfoStruct

#End Region

End Class
