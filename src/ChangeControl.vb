''' <summary>
''' Members of a module are shared, so one copy serves the whole program.
''' </summary>
Module ChangeControl

    ''' <summary>
    ''' Starts True, so such lines are accepted unless changed at runtime.
    ''' </summary>
    Public BlankItemWithNoAmtOk As Boolean = True
    Public Const BetaSpecial = ""    ' TEMPORARY! to determine whether additional code must execute that should not persist in product

    ''' <summary>
    ''' Unlike the constant BetaSpecial, this can be reassigned at runtime.
    ''' </summary>
    Public Beta As String = ""

End Module
