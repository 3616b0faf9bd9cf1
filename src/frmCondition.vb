' Declares a Windows Forms dialog's designer-managed controls (option buttons, masked time text
' boxes, a numeric up-down, labels, a group box) and two string-to-string dictionaries; the
' constructor builds the controls and Dispose releases them.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCondition
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit dispose, not during finalization, and
            ' only when the container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Being in Finally, the base form is disposed even if releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events, and Friend exposes them to
    ''' the rest of the assembly.
    ''' </summary>
    Friend WithEvents rdoDateOver As System.Windows.Forms.RadioButton
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents numOver As System.Windows.Forms.NumericUpDown
    Friend WithEvents rdoNumericOver As System.Windows.Forms.RadioButton
    Friend WithEvents grpTime As System.Windows.Forms.GroupBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents rdoTimeUpper As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTimeAgreement As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTimeRange As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTimeLower As System.Windows.Forms.RadioButton
    Friend WithEvents txtTimeAgreement As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtTimeUpper As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtTimeRangeUpper As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtTimeRangeLower As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtTimeLower As System.Windows.Forms.MaskedTextBox
    Friend WithEvents rdoTimeNull As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Both dictionaries start as Nothing, so code reading them must check for Nothing until they
    ''' are assigned.
    ''' </summary>
    Private glbColumnDictionary As Dictionary(Of String, String) = Nothing
    Private glbUserTypeDictionary As Dictionary(Of String, String) = Nothing

    ''' <summary>
    ''' InitializeComponent must run before anything touches the controls, since it creates them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
