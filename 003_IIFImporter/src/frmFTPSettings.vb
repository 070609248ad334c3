' Declares the designer half of a Windows Forms dialog for FTP download settings. Its group boxes
' of radio buttons choose how source files are picked (by file date, by name, from the last date
' or name, or neither) and when downloaded files are handled (after each or all downloads or
' imports). Text boxes, combo boxes, date pickers and check boxes sit alongside them. Public
' fields hold state that any code with the form instance can read or set, and the constructor
' calls InitializeComponent first.
Option Strict Off
Option Explicit On

Imports MiscSupport.Form
Imports MiscSupport.Registry
Imports MiscSupport.Strings
Imports Interop
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmFTPSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Form's Dispose still runs if disposing the
        ' components throws.
        Try
            ' Components are released only on an explicit Dispose call (disposing is True), and
            ' only if the container was ever created.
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
    ''' WithEvents lets handlers in the other half of the partial class attach through Handles
    ''' clauses, and Friend makes the controls reachable from the rest of the assembly.
    ''' </summary>
    Friend WithEvents fraFTPSourceSelectionCriteria As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents dtpFTPSourceSelectionFromDateLast As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkFTPOverwrite As System.Windows.Forms.CheckBox
    Friend WithEvents optFTPSourceSelectionFromDateLast As System.Windows.Forms.RadioButton
    Friend WithEvents txtFTPLastFn As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optFTPSourceSelectionFromNeither As System.Windows.Forms.RadioButton
    Friend WithEvents optFTPSourceSelectionFromNameLast As System.Windows.Forms.RadioButton
    Friend WithEvents optFTPSourceSelectionNameFormatDateWindows As System.Windows.Forms.RadioButton
    Friend WithEvents optFTPSourceSelectionNameFormatNone As System.Windows.Forms.RadioButton
    Friend WithEvents grpFTPSelectionRules As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtFilesToDownload As System.Windows.Forms.TextBox
    Friend WithEvents cboFTPSelectRule As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents dtpFTPLastFile As System.Windows.Forms.DateTimePicker
    Friend WithEvents optFTPSourceSelectionFromNameIsDate As System.Windows.Forms.RadioButton
    Friend WithEvents optFTPSourceSelectionFromFileDate As System.Windows.Forms.RadioButton
    Friend WithEvents optFTPSourceSelectionFromFileDateLast As System.Windows.Forms.RadioButton
    Friend WithEvents chkShowPW As System.Windows.Forms.CheckBox
    Friend WithEvents cboDispMoveFileFolder As System.Windows.Forms.ComboBox
    Friend WithEvents grpFTPDispWhen As System.Windows.Forms.GroupBox
    Friend WithEvents optFTPDispAfterDownloadAll As System.Windows.Forms.RadioButton
    Friend WithEvents optFTPDispAfterDownloadEach As System.Windows.Forms.RadioButton
    Friend WithEvents optFTPDispAfterImportAll As System.Windows.Forms.RadioButton
    Friend WithEvents optFTPDispAfterImportEach As System.Windows.Forms.RadioButton
    Friend WithEvents txtDispMoveFileFolder As System.Windows.Forms.TextBox

    ''' <summary>
    ''' These Public fields are shared state for callers that hold this form instance.
    ''' </summary>
    Public ControlCollection2Write As Collection
    Public ReturnNow As Boolean
    Public Const NIL As String = Nothing
    Public Const SP As String = " "
    ''' <summary>
    ''' Assigning Nothing to a Long gives zero, so Ern starts at 0.
    ''' </summary>
    Public Ern As Long = Nothing
    Public Erd As String = Nothing
    Public Msg As String = Nothing
    Public sAR() As String
    Public sarCnt As Integer = 0
    ''' <summary>
    ''' listOfStr is built along with the form, so it is never Nothing when first read. sAR has no
    ''' size, so it stays Nothing until it is assigned.
    ''' </summary>
    Public listOfStr As New List(Of String)
    Public FTP As MisaRel.FTPClass
    Public FTPClient As CyleTra.FTPClient
    Public iniRead As Boolean

    ''' <summary>
    ''' The three weekday names are held as one space-separated string.
    ''' </summary>
    Private Const FTPRuleMWFcon As String = "Mon Wed Fri"

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
