' Stands in for the controls of Microsoft.VisualBasic.Compatibility.VB6 that the forms use:
' FileListBox, DirListBox and the control arrays LabelArray, ButtonArray, GroupBoxArray and
' FileListBoxArray (as the designer code builds them: New(components), SetIndex, indexer, events
' re-raised with the member control as sender, GetIndex).
Option Compare Text
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>
    ''' A ListBox whose Items are the names of the files in Path that match Pattern, sorted by name.
    ''' Pattern may hold several wildcard patterns separated by ";" ("*.iif;*.csv"), matched without
    ''' regard to case; hidden and system files are left out. Setting Path to another folder, or
    ''' Pattern, or calling Refresh, reads the folder again; setting the Path it has keeps the list and
    ''' its selection. Path starts empty and nothing is read until it is set
    ''' (frmMain's Load gives an empty Path the IIF folder).
    ''' </summary>
    Public Class FileListBox
        Inherits ListBox

        Private m_Path As String = ""
        Private m_Pattern As String = "*.*"

        ''' <summary>The folder, without a trailing separator unless it is a root.</summary>
        Public Property Path As String
            Get
                Return m_Path
            End Get
            Set(ByVal value As String)
                Dim t As String = value.TrimEnd("\"c, "/"c)
                Dim Was As String = m_Path
                m_Path = If(t = "" OrElse t.EndsWith(":"), value, t)
                If Not m_Path.Equals(Was) Then Refresh()
            End Set
        End Property

        Public Property Pattern As String
            Get
                Return m_Pattern
            End Get
            Set(ByVal value As String)
                m_Pattern = value
                Refresh()
            End Set
        End Property

        ''' <summary>
        ''' The selected file name. Setting it to "folder\name" sets Path to the folder and Pattern
        ''' to the name, so the list holds only the files that name matches.
        ''' </summary>
        Public Property FileName As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Dim i As Integer = Math.Max(value.LastIndexOf("\"c), value.LastIndexOf("/"c))
                If i >= 0 Then Path = value.Substring(0, i + 1)
                Pattern = value.Substring(i + 1)
            End Set
        End Property

        ''' <summary>
        ''' Shadows rather than overrides Control.Refresh: the ListBox itself calls Refresh when its
        ''' items or colours change, and that must only repaint.
        ''' </summary>
        Public Shadows Sub Refresh()
            If m_Path = "" Then Return
            Dim Names As New List(Of String)
            Dim Masks() As String = m_Pattern.Split(";"c)
            For Each f As String In IO.Directory.GetFiles(m_Path)
                If (IO.File.GetAttributes(f) And (IO.FileAttributes.Hidden Or IO.FileAttributes.System)) <> 0 Then Continue For
                Dim Nm As String = IO.Path.GetFileName(f)
                For Each m As String In Masks
                    m = m.Trim()
                    If m = "*.*" Then m = "*"
                    If m <> "" AndAlso Nm Like m.Replace("[", "[[]").Replace("#", "[#]") Then Names.Add(Nm) : Exit For
                Next
            Next
            Names.Sort(StringComparer.OrdinalIgnoreCase)
            BeginUpdate()
            Items.Clear()
            Items.AddRange(Names.ToArray())
            EndUpdate()
            MyBase.Refresh()
        End Sub
    End Class

    ''' <summary>Only its Path is used (ReadIni); no form of the program places one.</summary>
    Public Class DirListBox
        Inherits ListBox
        Public Property Path As String
    End Class

    ''' <summary>
    ''' Holds the controls of one array by index. The Click of each member is raised again by the
    ''' array with the member as sender, so a handler finds the index with GetIndex(sender).
    ''' </summary>
    Public MustInherit Class BaseControlArray(Of T As Control)
        Inherits Component
        Implements ISupportInitialize, IEnumerable

        Private ReadOnly m_Ctls As New SortedDictionary(Of Short, T)

        Public Event Click As EventHandler

        Public Sub New(ByVal Container As IContainer)
            Container.Add(Me)
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Short) As T
            Get
                Return m_Ctls(Index)
            End Get
        End Property

        Public Sub SetIndex(ByVal o As T, ByVal Index As Short)
            m_Ctls(Index) = o
            AddHandler o.Click, Sub(s, e) RaiseEvent Click(s, e)
            HookUp(o)
        End Sub

        ''' <summary>Lets an array re-raise further events of its members.</summary>
        Protected Overridable Sub HookUp(ByVal o As T)
        End Sub

        Public Function GetIndex(ByVal o As T) As Short
            For Each kv As KeyValuePair(Of Short, T) In m_Ctls
                If kv.Value Is o Then Return kv.Key
            Next
            Return -1
        End Function

        ''' <summary>The members in index order.</summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Ctls.Values.GetEnumerator()
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class LabelArray
        Inherits BaseControlArray(Of Label)
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class ButtonArray
        Inherits BaseControlArray(Of Button)
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class GroupBoxArray
        Inherits BaseControlArray(Of GroupBox)
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class FileListBoxArray
        Inherits BaseControlArray(Of FileListBox)

        Public Event SelectedIndexChanged As EventHandler

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub

        Protected Overrides Sub HookUp(ByVal o As FileListBox)
            AddHandler o.SelectedIndexChanged, Sub(s, e) RaiseEvent SelectedIndexChanged(s, e)
        End Sub
    End Class

End Namespace
