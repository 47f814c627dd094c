''' <summary>
''' BoxM's own message box. MyBox copies its arguments into BoxM's globals and calls
''' Logical_Form_Load, which puts them on the form; the button clicked leaves its Tag, a
''' MsgBoxResult, in retB and closes the box. A style of 0 or more sets the buttons from the
''' style's button set; a negative style (DoErrors) keeps the buttons the caller set on cmds.
''' </summary>
Friend Class frmBox
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' False for a style with three buttons (Abort/Retry/Ignore, Yes/No/Cancel), which the two
    ''' buttons cannot offer; MyBox then shows the standard message box instead.
    ''' </summary>
    Public Function Logical_Form_Load() As Boolean
        Text = gTtle
        lbl(0).Text = gLbl
        If gLft > 0 OrElse gTp > 0 Then
            StartPosition = FormStartPosition.Manual
            Location = New Point(gLft, gTp)
        End If
        If gBtn < 0 Then Return True
        Select Case gBtn And 7
            Case MsgBoxStyle.OkOnly : SetCmds("OK", MsgBoxResult.Ok)
            Case MsgBoxStyle.OkCancel : SetCmds("OK", MsgBoxResult.Ok, "Cancel", MsgBoxResult.Cancel)
            Case MsgBoxStyle.YesNo : SetCmds("Yes", MsgBoxResult.Yes, "No", MsgBoxResult.No)
            Case MsgBoxStyle.RetryCancel : SetCmds("Retry", MsgBoxResult.Retry, "Cancel", MsgBoxResult.Cancel)
            Case Else : Return False
        End Select
        Return True
    End Function

    ''' <summary>cmds(1) is hidden when no second caption is given.</summary>
    Private Sub SetCmds(ByVal pText0 As String, ByVal pRet0 As MsgBoxResult, Optional ByVal pText1 As String = "", Optional ByVal pRet1 As MsgBoxResult = MsgBoxResult.Cancel)
        cmds(0).Text = pText0 : cmds(0).Tag = pRet0
        cmds(1).Text = pText1 : cmds(1).Tag = pRet1
        cmds(1).Visible = pText1 <> ""
    End Sub

    Private Sub cmds_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmds.Click
        retB = CInt(CType(eventSender, Button).Tag)
        Close()
    End Sub
End Class
