' Declares the designer-managed state of a Windows Forms window: its control fields, a constructor
' that builds them, disposal of the component container, ANSI imports of two gdi32 font-resource
' functions, and a large set of Shared arrays, counters and option flags. Per-instance state is
' the controls, the component container, arExt, Srce, a log file number and two string
' dictionaries, while each Shared field exists once for the class. The control fields hold Nothing
' until the constructor has run InitializeComponent.
Option Explicit On
Option Strict On

Imports Microsoft.Win32
Imports System.IO
Imports IWshRuntimeLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container that Dispose releases. It may stay Nothing, which is why Dispose tests it before
    ''' calling Dispose on it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields, so assigning a different control to a
    ''' field moves its handlers to the new control.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents cboLevel4 As System.Windows.Forms.ComboBox
    Friend WithEvents cboLevel3 As System.Windows.Forms.ComboBox
    Friend WithEvents cboLevel2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboLevel1 As System.Windows.Forms.ComboBox
    Friend WithEvents btnTVClose As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents TreeView As System.Windows.Forms.TreeView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsFiles As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnBrowseSource As System.Windows.Forms.Button
    Friend WithEvents btnBrowseDestination As System.Windows.Forms.Button
    Friend WithEvents pbFiles As System.Windows.Forms.ProgressBar
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnList As System.Windows.Forms.Button
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertFoundryFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FOHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents HelpContentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboSource As System.Windows.Forms.ComboBox
    Friend WithEvents cboDestination As System.Windows.Forms.ComboBox
    Friend WithEvents SourceStatus As System.Windows.Forms.Label
    Friend WithEvents DestinationStatus As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ClearRegistryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbType1 As System.Windows.Forms.CheckBox
    Friend WithEvents cbOTF As System.Windows.Forms.CheckBox
    Friend WithEvents cbTTF As System.Windows.Forms.CheckBox
    Friend WithEvents cbRaster As System.Windows.Forms.CheckBox
    Friend WithEvents btnStart As System.Windows.Forms.Button

    Const NONE As String = "[None]"
    Const HMARGIN As Integer = 12 'form margin from edges
    ''' <summary>
    ''' Nothing until assigned, so reading its Length before assignment throws a
    ''' NullReferenceException.
    ''' </summary>
    Dim arExt As String()

    ''' <summary>
    ''' InitializeComponent must run first, because until it does every control field is Nothing.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit dispose, not on the finalizer path, where
        ' the managed objects it holds may already have been finalized.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths so the base form can release its window handle.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' The "A" alias makes VB marshal lpFileName as an ANSI string. The return value is the number
    ''' of fonts added, and zero means none were added.
    ''' </summary>
    Private Declare Function AddFontResource Lib "gdi32" Alias "AddFontResourceA" (ByVal lpFileName As String) As Int32
    Private Declare Function RemoveFontResource Lib "gdi32" Alias "RemoveFontResourceA" (ByVal lpFileName As String) As Int32
    'arrays
    Private Shared arAssumptions(,) As String
    ''' <summary>
    ''' Being Shared, these arrays and counts belong to the class rather than a form instance, so
    ''' their values outlive any single Main and start at Nothing or 0.
    ''' </summary>
    Private Shared intAssumptions As Integer
    Private Shared arDesigner(,) As String
    Private Shared intDesigner As Integer
    Private Shared arDesignerCounter() As Integer
    Private Shared arFoundry(,) As String
    Private Shared intFoundry As Integer
    Private Shared arFoundryCounter() As Integer
    Private Shared arVendor(,) As String
    Private Shared intVendor As Integer

    Private Shared intDebugLog As Integer
    ''' <summary>
    ''' Instance initializers run before the constructor body, so this is assigned before
    ''' InitializeComponent. FreeFile hands out the next unused number without reserving it, so a
    ''' second FreeFile call before this number is opened can return the same value.
    ''' </summary>
    Public intFOLog As Integer = FreeFile()  'holds log file number
    Private Shared intTempLog As Integer
    Private Shared intFilesSelected As Integer
    Private Shared intReducedWidth As Integer
    Private Shared intUnkLog As Integer
    Private Shared intInvalidDeleted As Integer
    Private Shared intDuplicateDeleted As Integer
    Private Shared intFonMoved As Integer
    Private Shared intTTCMoved As Integer
    Private Shared intTTFMoved As Integer
    Private Shared intOTFMoved As Integer
    Private Shared intT1Moved As Integer
    Private Shared intT1Unpaired As Integer
    ''' <summary>
    ''' Shared Booleans start as False until something sets them.
    ''' </summary>
    Private Shared COPY As Boolean
    Private Shared LIST As Boolean
    Private Shared optCancel As Boolean
    Private Shared optDupe As Boolean
    Private Shared optMove As Boolean
    Private Shared boResetDestination As Boolean 'if cancel in destination browser then destination list is not accurate
    Private Shared boResetSource As Boolean
    Private Shared optlink As Boolean
    Private Shared optSubdirectories As Boolean
    Private Shared optUseAssumptions As Boolean
    Private Shared optOverrideReality As Boolean
    Private Shared optlogfiles As Boolean
    Private Shared optsound As Boolean

    ' project collections
    Private SourceDict As New Dictionary(Of String, String) ' dictionary of files
    ''' <summary>
    ''' Both dictionaries use the default case-sensitive comparer, so "A.ttf" and "a.ttf" become
    ''' separate keys. Calling Add with a key that is already present throws.
    ''' </summary>
    Private DestDict As New Dictionary(Of String, String) ' dictionary of files
    ''' <summary>
    ''' Holds Nothing until assigned.
    ''' </summary>
    Dim Srce As String

End Class
