Option Strict Off
Option Explicit On

''' <summary>
''' The companies known for QuickBooks Online and multi-company runs. FillQBOECompReg (frmMain)
''' fills QBOECompRegistryAR with one row per company: column 0 the company name, 1 its connection
''' ticket, 2 its installation ID, the last two read from the registry.
''' </summary>
Module QBOECommon
    Public QBOECompRegistryAR(,) As String
    ''' <summary>
    ''' The current company: its row in the table (below 0 counts as none), name and ticket.
    ''' </summary>
    Public QBOECurrentNdx As Integer
    Public QBOECurrentName As String = ""
    Public QBOECurrentConnTkt As String = ""
    ''' <summary>
    ''' The row of the company named in the company combo, set by FillQBOECompReg.
    ''' </summary>
    Public ThisQBOECompRegNdx As Integer
End Module
