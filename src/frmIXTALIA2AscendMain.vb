Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.Diagnostics
Imports System.IO
Imports System.Windows
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System.DirectoryServices
Imports Microsoft.VisualBasic.ErrObject
Imports VB = Microsoft.VisualBasic
Imports System.Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class frmIXTALIA2AscendMain
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents cmdDownloadFilesForCompany As System.Windows.Forms.Button
	Friend WithEvents chkGetFilesWhenFolderSelected As System.Windows.Forms.CheckBox
	Friend WithEvents cmdDeSelectAllFTPFiles As System.Windows.Forms.Button
	Friend WithEvents cmdSelectAllFTPFiles As System.Windows.Forms.Button
	Friend WithEvents chkFTPOverwrite As System.Windows.Forms.CheckBox
	Friend WithEvents cmdConvertDownloadedFiles As System.Windows.Forms.Button
	Friend WithEvents cmdTest3 As System.Windows.Forms.Button
	Friend WithEvents lstFilesDownloaded As System.Windows.Forms.ListBox
	Friend WithEvents cmdDeSelectAllLocalFiles As System.Windows.Forms.Button
	Friend WithEvents cmdSelectAllFLocalFiles As System.Windows.Forms.Button
	Friend WithEvents cmdDownloadAndConvert As System.Windows.Forms.Button
	Friend WithEvents cmdTest4 As System.Windows.Forms.Button
	Friend WithEvents cmdTest5 As System.Windows.Forms.Button
	Friend WithEvents chkHeaders As System.Windows.Forms.CheckBox
	Friend WithEvents cmdConvert As System.Windows.Forms.Button
	Friend WithEvents txtOutPath As System.Windows.Forms.TextBox
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents cmdBrowseOutPath As System.Windows.Forms.Button
	Friend WithEvents CDFolder As System.Windows.Forms.FolderBrowserDialog
	Friend WithEvents cmdTestDel As System.Windows.Forms.Button
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents txtOutFileSuffix As System.Windows.Forms.TextBox
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents optLocalDispNone As System.Windows.Forms.RadioButton
	Friend WithEvents optLocalDeleteConvert As System.Windows.Forms.RadioButton
	Friend WithEvents DirectorySearcher1 As System.DirectoryServices.DirectorySearcher
	Friend WithEvents DirectoryEntry2 As System.DirectoryServices.DirectoryEntry

#Region "Class Level"
	'Class Level
	Public AppFrameWorkOn As Boolean
	'define class variable for list of not iif fields from clsTable object in Table collection of class clsCompany object in Compoany collection of Configuration object
	Public listOfStr As New List(Of String)

	''' <summary>
	''' Both client fields start as Nothing and nothing in the constructor assigns them, so any code
	''' that calls through them before assigning an instance raises a NullReferenceException.
	''' </summary>
	Public FTP As DordavioTeXFTPClass.FTPClass
	Public FTPClient As DordavioTeXFTPclient.FTPClient
	''' <summary>
	''' On .NET Framework, Encoding.Default is the machine's active ANSI code page, not UTF-8, so
	''' text handled through this field can turn into different bytes on machines with different
	''' regional settings.
	''' </summary>
	Dim UseEncoding As Encoding = Encoding.Default
#End Region

	''' <summary>
	''' InitializeComponent must run before anything touches a control field, because until then
	''' every one of them is Nothing.
	''' </summary>
	Public Sub New()
		InitializeComponent()
	End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' The Finally block makes sure the base form releases its own resources even when
		' disposing the component container throws.
		Try
			' The disposing flag is False when the call comes from the finalizer; managed objects
			' must not be touched then, so the container is disposed only on an explicit Dispose.
			' The container is Nothing when no components were added to it.
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If

		Finally
			' The base call runs for both values of disposing, so the form's window handle and its
			' controls are released on either path.
			MyBase.Dispose(disposing)

		End Try
	End Sub

End Class
