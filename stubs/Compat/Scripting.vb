' Stands in for the Scripting runtime (scrrun.dll, "Microsoft Scripting Runtime"): FileSystemObject,
' File and TextStream with the members the program calls, over System.IO. CreateObject finds
' FileSystemObject by its ProgId. Text opened as ASCII (TristateFalse) is read and written in the
' ANSI code page 1252, as on the Windows machines the program was written for.

Namespace Scripting

    Public Enum IOMode
        ForReading = 1
        ForWriting = 2
        ForAppending = 8
    End Enum

    Public Enum Tristate
        TristateUseDefault = -2
        TristateTrue = -1
        TristateFalse = 0
    End Enum

    <System.Runtime.InteropServices.ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject

        ''' <summary>The file at FilePath; a missing file raises error 53 (file not found).</summary>
        Public Function GetFile(ByVal FilePath As String) As File
            If Not System.IO.File.Exists(FilePath) Then Throw New System.IO.FileNotFoundException("File not found", FilePath)
            Return New File(FilePath)
        End Function

        Public Function FileExists(ByVal FileSpec As String) As Boolean
            Return System.IO.File.Exists(FileSpec)
        End Function

        Public Function FolderExists(ByVal FolderSpec As String) As Boolean
            Return System.IO.Directory.Exists(FolderSpec)
        End Function

        ''' <summary>"C:" for "C:\Windows"; "" for a path that names no drive.</summary>
        Public Function GetDriveName(ByVal Path As String) As String
            If Mid(Path, 2, 1) = ":" Then Return Left(Path, 2)
            Return ""
        End Function

        ''' <summary>Moves or renames a file; an existing Destination raises an error.</summary>
        Public Sub MoveFile(ByVal Source As String, ByVal Destination As String)
            System.IO.File.Move(Source, Destination)
        End Sub

        ''' <summary>Creates the file (replacing it when Overwrite) and opens it for writing.</summary>
        Public Function CreateTextFile(ByVal FileName As String, Optional ByVal Overwrite As Boolean = True, Optional ByVal Unicode As Boolean = False) As TextStream
            Dim fs As New System.IO.FileStream(FileName, If(Overwrite, System.IO.FileMode.Create, System.IO.FileMode.CreateNew))
            Return New TextStream(New System.IO.StreamWriter(fs, TextEncoding(If(Unicode, Tristate.TristateTrue, Tristate.TristateFalse))))
        End Function

        Friend Shared Function TextEncoding(ByVal Format As Tristate) As System.Text.Encoding
            Select Case Format
                Case Tristate.TristateTrue : Return System.Text.Encoding.Unicode
                Case Tristate.TristateFalse : Return System.Text.Encoding.GetEncoding(1252)
                Case Else : Return System.Text.Encoding.Default
            End Select
        End Function
    End Class

    Public Class File
        Private ReadOnly m_Info As System.IO.FileInfo

        Friend Sub New(ByVal FilePath As String)
            m_Info = New System.IO.FileInfo(FilePath)
        End Sub

        Public ReadOnly Property DateLastModified As Date
            Get
                Return m_Info.LastWriteTime
            End Get
        End Property

        Public ReadOnly Property DateCreated As Date
            Get
                Return m_Info.CreationTime
            End Get
        End Property

        ''' <summary>The length in bytes.</summary>
        Public ReadOnly Property Size As Long
            Get
                Return m_Info.Length
            End Get
        End Property

        ''' <summary>The attribute bits (1 read-only, 2 hidden, 4 system, 32 archive); 0 when none is set.</summary>
        Public ReadOnly Property Attributes As Integer
            Get
                Return CInt(m_Info.Attributes) And Not System.IO.FileAttributes.Normal
            End Get
        End Property

        Public Function OpenAsTextStream(Optional ByVal Mode As IOMode = IOMode.ForReading, Optional ByVal Format As Tristate = Tristate.TristateFalse) As TextStream
            Dim Enc As System.Text.Encoding = FileSystemObject.TextEncoding(Format)
            If Mode = IOMode.ForReading Then Return New TextStream(New System.IO.StreamReader(m_Info.FullName, Enc, False))
            Return New TextStream(New System.IO.StreamWriter(m_Info.FullName, Mode = IOMode.ForAppending, Enc))
        End Function
    End Class

    Public Class TextStream
        Private ReadOnly m_Reader As System.IO.StreamReader
        Private ReadOnly m_Writer As System.IO.StreamWriter

        Friend Sub New(ByVal Reader As System.IO.StreamReader)
            m_Reader = Reader
        End Sub

        Friend Sub New(ByVal Writer As System.IO.StreamWriter)
            m_Writer = Writer
        End Sub

        Public ReadOnly Property AtEndOfStream As Boolean
            Get
                Return m_Reader.EndOfStream
            End Get
        End Property

        Public Function ReadAll() As String
            Return m_Reader.ReadToEnd()
        End Function

        Public Function ReadLine() As String
            Return m_Reader.ReadLine()
        End Function

        Public Sub Write(ByVal Text As String)
            m_Writer.Write(Text)
        End Sub

        Public Sub Close()
            If m_Reader IsNot Nothing Then m_Reader.Dispose()
            If m_Writer IsNot Nothing Then m_Writer.Dispose()
        End Sub
    End Class

End Namespace
