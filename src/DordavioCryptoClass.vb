Option Strict Off
Option Explicit On

' StringCipher is called for one thing only: the activation record CTL\ActReg.dat, which
' DoSaveRegistrationInfo (SecurityIncludeM) writes and frmProductUpdate reads to report the
' licence. Its cipher and key hide licence data, so no working cipher is written here: Encrypt
' and Decrypt refuse and say why. Saving an activation therefore fails with that reason, and the
' update check reads no activation data; the trial stays as it is. The reason never holds
' "Decrypt Err=", so the update check does not take the record for a damaged one and keeps it.

Namespace DordavioCryptoClass
    ''' <summary>
    ''' Text encryption for the activation record; it refuses (see the note at the top).
    ''' </summary>
    Public NotInheritable Class StringCipher
        Private Const NoCipher As String = "StringCipher: the activation record cipher is not part of this build"

        ''' <summary>
        ''' Refuses: raises an exception whose message says why, so the caller's handler reports
        ''' it and nothing is written.
        ''' </summary>
        Public Shared Function Encrypt(ByVal pPlainText As String, ByVal pPassPhrase As String) As String
            Throw New NotSupportedException(NoCipher)
        End Function

        ''' <summary>
        ''' Refuses: returns "" with the reason in pOutReason. pDoMsg is not used, since nothing is
        ''' decrypted.
        ''' </summary>
        Public Shared Function Decrypt(ByVal pCipherText As String, ByVal pPassPhrase As String,
                                       Optional ByVal pDoMsg As Boolean = False, Optional ByRef pOutReason As String = "") As String
            pOutReason = NoCipher
            Return ""
        End Function
    End Class
End Namespace
