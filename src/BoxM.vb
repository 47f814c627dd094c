Module BoxM
    Public gTtle As String
    Public gLbl As String
    Public gBtn As MsgBoxStyle
    Public gLft As Integer
    Public gTp As Integer
    Public gBoxAR() As String
    Public bolDoDontAskAgain As Boolean
    Public OnTopNow As Boolean

    Public bolDontAskAgain As Boolean

    ''' <summary>
    ''' Copies its arguments into the module fields, puts pLab on the first label of frmBox, then
    ''' shows that form. When frmBox.Logical_Form_Load returns False, it falls back to MyMsgBox. The
    ''' answer returned is whatever retB holds once the show call returns, not a value from either
    ''' call.
    ''' </summary>
    Public Function MyBox(ByRef pLab As String, ByRef pBtns As MsgBoxStyle, ByRef pTtle As String,
    ByRef pTop As Integer, ByRef pLeft As Integer, ByRef gBoxAR() As String,
    Optional ByRef pDontAskAgain As Boolean = False, Optional ByRef pModal As Compatibility.VB6.FormShowConstants = Compatibility.VB6.FormShowConstants.Modal,
    Optional ByRef pAdvanced As Boolean = False) As MsgBoxResult
        gLbl = pLab
        gBtn = pBtns
        gTtle = pTtle
        gLft = pLeft
        gTp = pTop
        bolDoDontAskAgain = pDontAskAgain
        frmBox.lbl(0).Text = pLab
        If frmBox.Logical_Form_Load() = False Then
            MyMsgBox(pLab, pBtns, pTtle)
        ElseIf (IsNothing(pModal)) Then
            frmBox.Show()
        ElseIf (pModal = Compatibility.VB6.FormShowConstants.Modal) Then
            Compatibility.VB6.Support.ShowForm(frmBox, pModal)
        Else
            frmBox.Show()
        End If
        MyBox = retB
    End Function
End Module
