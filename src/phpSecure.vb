''' <summary>
''' Hides a key string inside random characters and recovers it again. makeSecurePhp spreads the key
''' through random filler with myShuffle, then wraps the result in "__", five random characters and
''' a seven-character random tail. makeInSecurePhp cuts that prefix and tail away and passes the
''' middle to myUnShuffle. randstr supplies all the random characters. Both directions must use the
''' same spacing, 3, for the key to come back.
''' </summary>
Module phpSecure
    Public Function makeSecurePhp(pKey As String, Optional pAlpha As String = "abcdefghijklmopqurstuvwxyz0123456780ABCDEFGHIJLMNOPQRSTUVWXYZ|-_") As String

        Dim s As String = ""
        Dim RC As String
        Dim i As Integer
        i = Len(pKey)

        On Error GoTo gotError
        RC = myShuffle(pKey, 3)
        ' The prefix is "__" plus 5 characters, 7 in all, and the tail is 7 characters;
        ' makeInSecurePhp depends on both lengths.
        s = "__" & randstr(5, pAlpha) & RC & randstr(7, pAlpha)
        echo("ran funrc=" & s)

        Return s

' Records the error in Ern, Erd and Msg. Under MyTesting it stops and retries the failing line;
' otherwise execution reaches End Function and the function returns Nothing.
gotError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If

    End Function

    Function makeInSecurePhp(pKey As String) As String

        Dim s As String = ""
        Dim funRC As String = ""
        Dim i As Integer
        i = Len(pKey)

        On Error GoTo gotError
        echo("MIS key=pKey<br>")
        ' Start 8 skips the 7-character prefix, and Len - 14 also drops the 7-character tail. A
        ' 3-character key makes a 23-character string, which leaves 9 characters.
        s = Mid(pKey, 8, Len(pKey) - 14)
        funRC = myUnShuffle(s, 3)
        echo("MIS funrc=$funRC key=$pKey use=$s<br>")
        Return funRC

gotError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If

    End Function

    Private Function myShuffle(pKey As String, pX As Integer) As String
        ' x is the distance between each letter
        On Error GoTo gotError

        Dim ar() As String
        Dim i As Integer, teti As Integer, outPtr As Integer
        Dim s As String

        ' Each key character gets a group of pX slots.
        Dim outLen As Integer = Len(pKey) * pX
        s = randstr(outLen)

        ReDim ar(outLen - 1)

        ' This fills only outLen - 1 slots; the key loop below always overwrites the last slot.
        For i = 1 To outLen - 1
            ar(i - 1) = Mid(s, i, 1)
        Next

        Dim x As Integer = pX - 1    ' start at pX - 1, add pX each loop
        ' For key "abc" and pX 3, i takes 9, 6 and 3, so 'c', 'b' and 'a' go to slots 2, 5 and 8,
        ' giving "xxcxxbxxa".
        For i = Len(s) To 1 Step -pX ' step every x spaces
            teti = CInt((i / pX) - 1)
            ar(x) = pKey.Substring(teti, 1)
            x += pX
        Next

        s = Join(ar, "")

        Return s

gotError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If

    End Function

    Function myUnShuffle(pKey As String, pX As Integer) As String
        Dim ar() As String
        Dim s As String = ""
        Dim i As Integer, teti As Integer, j As Integer, outLen As Integer
        Dim outPtr As String = ""
        Dim a As String
        Dim pKey_1 As String = ""
        a = ""
        Dim pKey_x As String
        Dim t As String

        ' outLen feeds only the echo trace.
        outLen = CInt(Len(pKey) / pX)

        On Error GoTo gotError1
        ReDim ar(Len(pKey) - 1)
        For i = 0 To pKey.Length - 1
            ar(i) = pKey.Substring(i, 1)
        Next
        echo("my Un shuff key=" & pKey & " Len=" & Len(pKey) & " outLen=" & outLen & " pX=" & pX & "<br>")

        ' Reads slots 8, 5 and 2 back to front, which turns "xxcxxbxxa" back into "abc".
        For i = Len(pKey) To 1 Step -pX
            a = pKey.Substring(i - 1, 1)
            ar(j) = pKey.Substring(i - 1, 1)
            s = s & ar(j)
            echo("my Un shuff loop s1=s1 funRC=funRC inPtr=inPtr outPtr=outPtr outARPtr=outARPtr inPtr=inPtr, ar=ar[outARPtr] <br>")
            j += 1
        Next
        echo("my Un shuff ret=funRC lenfun=" & Len(s) & "<br>")

exitHere:
        Return s

gotError1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "CustCSP Find Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        ' Returns whatever characters were collected before the error.
        Resume exitHere

    End Function

    Public Function randstr(pLen As Integer, Optional pAlfa As String = "abcdefghijklmopqurstuvwxyz0123456780ABCDEFGHIJLMNOPQRSTUVWXYZ|-_") As String
        Dim s As String = ""
        Dim s1 As String = ""
        Dim i As Integer
        Dim r As String

        For i = 1 To pLen
            ' Called with no argument, Randomize reseeds from the system timer on every pass.
            Randomize()
            ' The index runs from 1 to Len(pAlfa) - 1, so the last alphabet character is never
            ' picked.
            s = Mid(pAlfa, CInt(Int((Len(pAlfa) - 1) * Rnd() + 1)), 1)
            s1 = s1 & s
        Next

        r = s1
        Return r
    End Function

    Private Sub echo(pS As String)
        ' Returns at once, so every echo call has no effect.
        Exit Sub
    End Sub

End Module
