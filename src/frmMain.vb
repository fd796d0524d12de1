' Designer-generated partial form class that declares the form's controls (a text box, a timer
' combo box, three timers, print dialogs and document, two radio buttons), disposes its component
' container, and imports the ANSI ShellExecute entry point from shell32 for opening addresses.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'アドレスを開く
    Private Declare Function ShellExecute Lib "shell32.dll" Alias _
        "ShellExecuteA" (ByVal hwnd As Integer, _
        ByVal lpOperation As String, ByVal lpFile As String, _
        ByVal lpParameters As String, ByVal lpDirectory As String, _
        ByVal nShowCmd As Integer) As Integer

    ''' <summary>
    ''' Standard Win32 show-command value passed as nShowCmd so ShellExecute shows the launched
    ''' window normally.
    ''' </summary>
    Const SW_SHOWNORMAL As Short = 1

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing check keeps the finaliser path from touching managed objects, and the
        ' Nothing check covers a form with no container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths, so the base form always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls.
    ''' </summary>
    Friend WithEvents txtContents As System.Windows.Forms.TextBox
    Friend WithEvents grTimer As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmbTimer As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread, so handlers can touch controls directly.
    ''' </summary>
    Friend WithEvents tmReceive As System.Windows.Forms.Timer
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents tmSend As System.Windows.Forms.Timer
    Friend WithEvents lnBorder As System.Windows.Forms.PictureBox
    Friend WithEvents rdNonRes As System.Windows.Forms.RadioButton
    Friend WithEvents rdRes As System.Windows.Forms.RadioButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents tmSOff As System.Windows.Forms.Timer

End Class
