' Partial Windows Forms class that declares the form's controls and its private working state,
' with a constructor that calls InitializeComponent and a Dispose override that releases the
' designer's component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class VoucherUpdateForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes MyBase.Dispose run even if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose, not from the finalizer, and the
            ' check skips them when no container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers for these controls bind through Handles clauses.
    ''' </summary>
    Friend WithEvents cmdView As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents docname As System.Windows.Forms.TextBox
    Friend WithEvents PickFile As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdCopy As System.Windows.Forms.ToolStripButton

    Private ActiInit As VariantType
    Private CurRec As VariantType
    Private AddMode As VariantType
    Private misErrors As VariantType
    Private mQuery As String
    Private MaxCode, CurrCode As VariantType
    Private mtranno As Integer

    Private dtFindHelpData As DataTable
    Private mFindQuery As String
    Private mFindCond As String
    Private mErrMessage As String

    Private mCurrDate As Date
    Private mCorrCode As String
    Private AlowAdd As Boolean
    Private AlowEdt As Boolean
    Private AlowDel As Boolean
    Private AlowPrnt As Boolean
    ''' <summary>
    ''' A custom format: MMM gives an abbreviated month name, so its text depends on the culture
    ''' used to format it.
    ''' </summary>
    Private mdtfmtdisp As String = "dd/MMM/yyyy"

    Private mSaveDoc As Boolean = False
    ''' <summary>
    ''' Formatting with this fixed en-US culture gives the same month abbreviations whatever the
    ''' machine's regional settings are.
    ''' </summary>
    Dim _culture As Globalization.CultureInfo = Globalization.CultureInfo.CreateSpecificCulture("en-US")

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
