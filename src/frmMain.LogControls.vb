Option Strict Off
Option Explicit On

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes every control of the form to the debug log, one line each, children after their
    ''' container: name, type and state (Checked for check boxes and option buttons, Text for the
    ''' rest). PreDoIt calls it before each import, so the log shows the settings the import ran
    ''' with. An error ends the listing; its text goes to pOutReason and the log.
    ''' </summary>
    Public Sub LogAllCtls(Optional ByRef pOutReason As String = "")
        Dim sb As New System.Text.StringBuilder
        pOutReason = ""
        Try
            LogCtlsAdd(Me, sb)
            fnDebug("Log All Ctls " & Name & vbCrLf & sb.ToString, 5, False, True, True)
        Catch ex As Exception
            pOutReason = "Log All Ctls Err=" & Err.Number & " " & ex.Message
            If MyTesting Then Stop
            fnDebug(pOutReason, 5, False, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a line for each control below pCtl to pSB, depth first.
    ''' </summary>
    Private Sub LogCtlsAdd(ByVal pCtl As Control, ByVal pSB As System.Text.StringBuilder)
        For Each c As Control In pCtl.Controls
            If TypeOf c Is CheckBox Then
                pSB.AppendLine(vbTab & c.Name & vbTab & c.GetType.Name & vbTab & CType(c, CheckBox).Checked)
            ElseIf TypeOf c Is RadioButton Then
                pSB.AppendLine(vbTab & c.Name & vbTab & c.GetType.Name & vbTab & CType(c, RadioButton).Checked)
            Else
                pSB.AppendLine(vbTab & c.Name & vbTab & c.GetType.Name & vbTab & c.Text)
            End If
            If c.HasChildren Then LogCtlsAdd(c, pSB)
        Next
    End Sub
End Class
