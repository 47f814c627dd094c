Option Strict Off
Option Explicit On

''' <summary>
''' The application's identity towards QuickBooks. QBOpen passes cAppID to OpenConnection2 (the
''' application name is qbCommon.cAppName); both are empty until the old-app-ID setting replaces them.
''' </summary>
Module QBUnique
    Public cAppID As String = ""
    Public cAppLogin As String = ""
End Module
