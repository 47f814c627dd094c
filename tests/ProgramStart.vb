Option Strict Off
Option Explicit On
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows.Forms

''' <summary>
''' Starts the program once per test run as a user does: the data folder and the QuickBooks
''' stand-in's company point at a temporary folder, frmMain is shown (its Load runs
''' aIIFImporterM.Main), and the program's questions are answered as a user would.
''' </summary>
Friend Module ProgramStart
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "iif-tests-" & Process.GetCurrentProcess().Id)
    ''' <summary>Every question the program asked, with the button pressed.</summary>
    Public ReadOnly Asked As New List(Of String)
    ''' <summary>Answers by a part of the question's text; any other question gets its first button.</summary>
    Public ReadOnly Answers As New Dictionary(Of String, String) From {{"different edition", "No"}}
    ''' <summary>The file that the next Open file dialog is given.</summary>
    Public FileToOpen As String = ""
    Private Answerer As System.Threading.Timer
    Private LastBox As Form
    Private Answering As Integer

    Public Function Started() As frmMain
        If Answerer Is Nothing Then
            Environment.SetEnvironmentVariable("ALLUSERSPROFILE", Root)
            Environment.SetEnvironmentVariable("Public", Root)
            Environment.SetEnvironmentVariable("QBSTANDIN_COMPANY", Path.Combine(Root, "company.xml"))
            Dim Prod As String = Path.Combine(Root, "Documents", "LorveTor", "IIFImporter2")
            Directory.CreateDirectory(Prod)
            ' The update check needs the maker's server: the user's setting turns it off.
            File.WriteAllText(Path.Combine(Prod, "IIFImporter2.ini"), "[frmSettings]" & vbCrLf & "chkDontCheckUpdates=True" & vbCrLf)
            Answerer = New System.Threading.Timer(AddressOf Answer, Nothing, 300, 300)
        End If
        Dim FM As frmMain = aIIFImporterM.FormMain
        If Not CommonM.MainComplete Then
            FM.Show()
            Application.DoEvents()
        End If
        Return FM
    End Function

    ''' <summary>Writes pText ("|" stands for a tab) as pFn in a new folder and imports it with frmMain's Go button.</summary>
    Public Sub Import(ByVal pFn As String, ByVal pText As String)
        Dim FM As frmMain = Started()
        Dim Dir As String = Path.Combine(Root, "in-" & Now.Ticks)
        Directory.CreateDirectory(Dir)
        File.WriteAllText(Path.Combine(Dir, pFn), pText.Replace("|", vbTab))
        FM.filIIF.Path = Dir
        FM.filIIF.ClearSelected()
        FM.filIIF.SetSelected(FM.filIIF.Items.IndexOf(pFn), True)
        FM.cmdGO.PerformClick()
    End Sub

    ''' <summary>The QuickBooks stand-in's company file, as it stands now.</summary>
    Public Function Company() As Xml.Linq.XElement
        Return Xml.Linq.XElement.Load(Path.Combine(Root, "company.xml"))
    End Function

    ''' <summary>Presses a button of the modal box on top, as chosen by Answers.</summary>
    Private Sub Answer(ByVal pState As Object)
        ' Timer calls can run side by side; only one answers at a time, so no box is answered twice.
        If Threading.Interlocked.Exchange(Answering, 1) = 1 Then Return
        Try
            Dim Box As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
            If Box Is Nothing OrElse Box Is LastBox Then Return
            Dim Texts As String = String.Join(" ", AllControls(Box).Where(Function(c) Not TypeOf c Is Button).Select(Function(c) c.Text))
            ' Mono's message box draws its text itself and keeps it in a field.
            Dim MsgField = Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If MsgField IsNot Nothing Then Texts = MsgField.GetValue(Box) & " " & Texts
            Dim Buttons = AllControls(Box).OfType(Of Button)().Where(Function(b) b.Visible).ToList()
            If Buttons.Count = 0 Then Return
            If Box.Text = "Open" AndAlso FileToOpen <> "" Then
                Dim Fn As String = FileToOpen
                FileToOpen = ""
                LastBox = Box
                Box.BeginInvoke(New MethodInvoker(Sub()
                                                      AllControls(Box).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Fn
                                                      Buttons.First(Function(b) b.Text = "Open").PerformClick()
                                                  End Sub))
                Return
            End If
            Dim Pick As Button = Buttons(0)
            For Each kv In Answers
                If Texts.IndexOf(kv.Key, StringComparison.OrdinalIgnoreCase) >= 0 Then
                    Pick = If(Buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = kv.Value), Pick)
                End If
            Next
            LastBox = Box
            SyncLock Asked
                Asked.Add(Box.Text & ": " & Texts & " -> " & Pick.Text)
            End SyncLock
            Console.WriteLine("[question] " & Box.Text & ": " & Texts & " -> " & Pick.Text)
            Box.BeginInvoke(New MethodInvoker(AddressOf Pick.PerformClick))
        Catch ex As Exception
        Finally
            Answering = 0
        End Try
    End Sub

    Private Function AllControls(ByVal pParent As Control) As IEnumerable(Of Control)
        Return pParent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function
End Module

''' <summary>The program's own start-up.</summary>
Public Class StartUpTests
    <Fact>
    Public Sub StartUpSetsThePathsMakesTheFoldersAndStaysInTrial()
        Dim FM As frmMain = ProgramStart.Started()
        Assert.True(CommonM.MainComplete)
        Assert.StartsWith(ProgramStart.Root, OSCommon.ProdPath.Replace("\", "/"))
        Assert.True(Directory.Exists(OSCommon.ProdPath.Replace("\", "/")))
        Assert.True(Directory.Exists(OSCommon.CTLPath.Replace("\", "/")))
        Assert.True(CommonM.pvTrial)
        Assert.Contains("TRIAL", FM.Text)
        Assert.Contains(ProgramStart.Asked, Function(q) q.Contains("Trial"))
    End Sub
End Class
