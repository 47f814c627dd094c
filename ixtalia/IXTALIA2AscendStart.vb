Namespace My
    ''' <summary>
    ''' Start of the second program: the application framework runs aIXTALIA2Ascend's
    ''' IXTALIA2AscendMain, which sets up and shows frmIXTALIA2AscendMain.
    ''' </summary>
    Partial Friend Class MyApplication
        Protected Overrides Sub OnRun()
            IXTALIA2AscendMain()
        End Sub
    End Class
End Namespace
