Option Explicit On
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.Security.Permissions
Imports Microsoft.VisualBasic.FileIO 'Used for recycle bin
Imports System.Windows.Forms.MessageBoxButtons
Imports System.Windows.Forms.MessageBoxIcon
Imports System.Windows.Forms.MessageBox
Imports SolidEdge.SolidEdgeFileProperties.Interop
Imports System.Security
Imports System.EventArgs
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Public strAppPath As String

    Public SEType As Type   'Solid edge .net type
    Public RevMgrType As Type   'Solid edge .net type
    Public ObjSEApp As SolidEdge.Framework.Interop.Application
    Public objRevMgr As SolidEdge.RevisionManager.Interop.Application
    Public LogFiletxtStream As Scripting.Interop.TextStream 'The stream that we read or write to the csv file with
    Public txtStream As Scripting.Interop.TextStream
    Public fso As Scripting.Interop.FileSystemObject
    Public intFileNameCount As Long


    ''' <summary>
    ''' None of these lists is created here. Each is Nothing until it is assigned with New, and
    ''' calling Add before then throws a NullReferenceException.
    ''' </summary>
    Public strFileNames As ArrayList
    Public strDocumentNumberDupToCheck As ArrayList  'for holing the list of docments that need to be checked for duplicates
    Public strFileNameDupToCheck As ArrayList    'for holding the filenames that need to be duplicate checked
    Public strDocumentNumberDuplicates As ArrayList
    Public strFileNameDuplicates As ArrayList
    Public strFileswithBrokenLinks As ArrayList

    Public CorruptFiles As ArrayList
    Public ExcelType As Type
    Public propertySets As SolidEdge.SolidEdgeFileProperties.Interop.PropertySetsClass
    Public objExcel As Excel.Application
    Public objActiveExcelSheet As Excel.Workbook
    Public strLogFileDirectory As String
    Public listofPossibleLogFiles As ArrayList
    Public strlogfilePath As String
    Public strLogFileName As String
    Public ColumnNames As Hashtable
    Public arrayPropertyNames As ArrayList
    Public intHeaderRow As Long 'this is the line that contains the header information.
    Public PropertyAndValue As Hashtable
    Public PropertyValuesInOrder As ArrayList
    Public lngNumberOfFilesFound As Double
    Public intNumberOfColumnsUsedInSpreadsheet As Long ' The XL file can get wider from filename, document number and revision number being added to the spreadsheet.
    Public NumberOfFilesCanNotPullProperties As Long
    Public objRevMgrApp As SolidEdge.RevisionManager.Interop.Application


    Public strFilesCheckedForLinks As ArrayList
    Public ObjectCompare As IComparer
    Public DummySpreadsheetList As ArrayList    'Created this to sort
    Public ReadOnlyList As ArrayList

    Public readonlyNaturalList As ArrayList

    Public strMajorVersion As String   'The major version of Solid Edge to use...

    Public strTCECachePath As String    'This is the path to the root of the TCE Cache   

    Public strConnectionDirectory As String 'Active Workspace connection directory path
    ''' <summary>
    ''' These are zero based, so in Excel's one-based numbering 6 is the seventh column (G) and 7 is
    ''' the eighth (H). The two indexes must stay different, or one value would overwrite the other.
    ''' </summary>
    Public iDocNoIndex As Integer = 6 'Column that Document Number goes in.  Zero based.
    Public iRevNoIndex As Integer = 7 'Column that Revision Number goes in.  Zero based.

    Public dwMode As Integer    'What mode are we in Unmanaged, Insight, or Teamcenter..
    ''' <summary>
    ''' These three values are the only modes defined here. dwMode has no initial value, so it
    ''' starts at 0 and reads as unmanaged until it is set.
    ''' </summary>
    Public dwModeUnmanaged As Integer = 0   'Unmanged mode 'in what mode ... zero for unmanaged mode, 1 for teamcenter 2 Insight
    Public dwModeTeamCenter As Integer = 1   'Teamcenter Mode
    Public dwModeInsightXT As Integer = 2   'Insight mode

    ''' <summary>
    ''' There is no input source with the value 0, so a variable of this kind that was never
    ''' assigned matches neither choice.
    ''' </summary>
    Public dwFolderInput As Integer = 1    'For user selects to input folder to start with.
    Public dwATTInput As Integer = 2     'For user selects to use file and _ that Insight saves away.
    ''' <summary>
    ''' Both arrays are Nothing until they are filled. They must be loaded before any name check
    ''' loops over them.
    ''' </summary>
    Private ListInvalidChars() As String
    Private ListInvalidEndsWith() As String
    Public ListFilesThatAreBroken As ArrayList  'This is a list of files that have broken unmanaged links

    Public strPreTC As String = "preTeamcenter"  'In Insight we save files for Teamcenter with this at the begining of file..
    Public strPreXT As String = "preInsightXT"   'In Insight we save files for XT with this at the begining of file..
    Public strPreUM As String = "preUnmanaged/Insight"  'In Insight we save files for Insight XT with this at the begining of file..
    Public strPreMsg As String 'Used to pass what to look for at the begining of filename.
    ''' <summary>
    ''' The replacement must not itself be listed in ListInvalidChars, or a repaired name would
    ''' still fail the same check.
    ''' </summary>
    Private strReplace As String = "-"   'What we will replace invalid characters with
    Public iInvalidFileNameCount As Integer = 0  'To hold the invalid file name count
    Public iInvalidDocNoCount As Integer = 0 'To hold the invalid document count
    Public iInvalidRevNoCount As Integer = 0 'To hold the invalid revision number count
    ''' <summary>
    ''' Kept as a one-element String array because String.Split takes a multi-character separator
    ''' only in that form. A GUID-shaped value is far less likely to clash with text it separates
    ''' than a comma or tab.
    ''' </summary>
    Public strSeparator() As String = {"4B592E0A-CB36-480D-884B-A4C9800CF718"}

    ''' <summary>
    ''' Assigning a new object to a WithEvents field moves its Handles-bound event handlers to that
    ''' object. Assigning Nothing leaves the handlers unattached.
    ''' </summary>
    Friend WithEvents GBNewAtT As System.Windows.Forms.GroupBox
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents TxtFolder1 As System.Windows.Forms.TextBox
    Friend WithEvents RBSpecifyFolderNewAtT As System.Windows.Forms.RadioButton
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents TxtBrokenLinkXMLFilename As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents TxtCSVFilename As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents RBDryRunNewAtT As System.Windows.Forms.RadioButton
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog3 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CHKBXBrokenLink As System.Windows.Forms.CheckBox
    Friend WithEvents CBCrawlLinks As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ModeUM As System.Windows.Forms.RadioButton
    Friend WithEvents ModeXT As System.Windows.Forms.RadioButton
    Friend WithEvents ModeTC As System.Windows.Forms.RadioButton

    Public DummyListFilesThatAreBroken As ArrayList

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents LblStatus As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TxtLogFile As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RBEntireDB As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RBManaged As System.Windows.Forms.RadioButton
    Friend WithEvents RBNonManaged As System.Windows.Forms.RadioButton
    Friend WithEvents GBInsightInformation As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtNumberOfCharactersInFilename As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtDocNumPlusRev As System.Windows.Forms.TextBox
    Friend WithEvents CBCreateSpreadsheet As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog2 As System.Windows.Forms.FolderBrowserDialog

    ''' <summary>
    ''' The WithEvents controls exist only after InitializeComponent. Any code that touches them in
    ''' the constructor has to come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When the designer adds no components, components stays Nothing. AndAlso skips the
        ' Dispose call in that case, and also when disposing is False on the finalizer path.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form must always be disposed, on both the disposing and finalizer paths, so
        ' this call stays outside the If.
        MyBase.Dispose(disposing)
    End Sub


End Class
