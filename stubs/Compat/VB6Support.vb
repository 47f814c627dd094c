' Stands in for Microsoft.VisualBasic.Compatibility.VB6 (Support module, FormShowConstants,
' FixedLengthString), which exists for net48 only as a reference assembly. Only the members the
' program calls.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support

        ''' <summary>
        ''' VB6 Format. The program passes only numeric patterns ("00", "0.00", "#,##0", ...), which
        ''' Strings.Format reads the same way; what differs is a String argument: VB6 formats a
        ''' numeric string as its number ("12.5" with "0.00" gives "12.50", "&amp;h1F" with "" gives
        ''' "31") and returns any other string unchanged.
        ''' </summary>
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            If TypeOf Expression Is String Then
                If Not IsNumeric(Expression) Then Return CStr(Expression)
                Expression = CDbl(Expression)
            End If
            Return Strings.Format(Expression, Style)
        End Function

        ''' <summary>A shallow copy of the array, or Nothing for Nothing.</summary>
        Public Function CopyArray(ByVal SourceArray As Array) As Array
            If SourceArray Is Nothing Then Return Nothing
            Return CType(SourceArray.Clone(), Array)
        End Function

        Public Function FontChangeBold(ByVal CurrentFont As Font, ByVal Bold As Boolean) As Font
            Dim st As FontStyle = If(Bold, CurrentFont.Style Or FontStyle.Bold, CurrentFont.Style And Not FontStyle.Bold)
            Return New Font(CurrentFont, st)
        End Function

        Public Function FontChangeSize(ByVal CurrentFont As Font, ByVal Size As Single) As Font
            Return New Font(CurrentFont.FontFamily, Size, CurrentFont.Style, CurrentFont.Unit)
        End Function

        ''' <summary>Sends keystrokes to the active window; Wait waits until they are processed.</summary>
        Public Sub SendKeys(ByVal Keys As String, Optional ByVal Wait As Boolean = False)
            If Wait Then System.Windows.Forms.SendKeys.SendWait(Keys) Else System.Windows.Forms.SendKeys.Send(Keys)
        End Sub

        ''' <summary>The text shown for item Index of a ListBox or ComboBox.</summary>
        Public Function GetItemString(ByVal LB As Object, ByVal Index As Integer) As String
            Return LB.GetItemText(LB.Items(Index))
        End Function

        ''' <summary>Makes Button the default (Enter) button of its form, or stops it being that.</summary>
        Public Sub SetDefault(ByVal Button As Button, ByVal [Default] As Boolean)
            Dim f As Form = Button.FindForm()
            If [Default] Then
                f.AcceptButton = Button
            ElseIf f.AcceptButton Is Button Then
                f.AcceptButton = Nothing
            End If
        End Sub

        ''' <summary>Shows the form; Modal = FormShowConstants.Modal shows it as a dialog.</summary>
        Public Sub ShowForm(ByVal Form As Form, Optional ByVal Modal As Integer = 0, Optional ByVal OwnerForm As Form = Nothing)
            If Modal = FormShowConstants.Modal Then Form.ShowDialog(OwnerForm) Else Form.Show(OwnerForm)
        End Sub

    End Module

    Public Enum FormShowConstants
        Modeless = 0
        Modal = 1
    End Enum

    ''' <summary>A String of fixed length: Value is padded with spaces or cut to the length.</summary>
    Public Class FixedLengthString
        Private ReadOnly m_Count As Integer
        Private m_Value As String

        Public Sub New(ByVal MaxChars As Integer)
            m_Count = MaxChars
            m_Value = New String(ChrW(0), MaxChars)
        End Sub

        Public Property Value As String
            Get
                Return m_Value
            End Get
            Set(ByVal v As String)
                m_Value = Left(v & Space(m_Count), m_Count)
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return m_Value
        End Function
    End Class

End Namespace
