''' <summary>
''' Wraps a key in random characters and recovers it again. makeSecurePhp scatters the key with
''' myShuffle, which places its characters in reverse order at every third position of random
''' filler. It surrounds that with "__" and five random characters in front and seven random
''' characters behind. makeInSecurePhp strips the outer fourteen characters and calls myUnShuffle,
''' which reads every third character from the end to restore the key. randstr supplies all random
''' characters, and On Error handlers record failures in Ern, Erd and Msg.
''' </summary>
Module phpSecure


    ''' <summary>
    ''' Output length is 3 × key length + 14; for key "abc" that is 2 + 5 + 9 + 7 = 23 characters.
    ''' The factor 3 and the padding lengths must match makeInSecurePhp's Substring(7, length - 14)
    ''' and its unshuffle factor.
    ''' </summary>
    Public Function makeSecurePhp(pKey As String,
    Optional pAlpha As String =
        "abcdefghijklmnopqrstuvwxyz" +
        "0123456780ABCDEFGHIJLMNOPQRSTUVWXYZ" +
        "|-_") As String

        Dim funRC As String
        Dim s As String
        Dim ShuffledKey As String
        funRC = ""
        Dim keyLen As Integer

        keyLen = Microsoft.VisualBasic.Len(pKey)
        On Error GoTo ErrorHandler
        ShuffledKey = myShuffle(pKey, 3)

        s = "__" +   '2
            randstr(5, pAlpha) +  '5
            ShuffledKey + 'keyLen
            randstr(7, pAlpha)    '7

        echo("ran funrc=" + funRC)
        Return s

' Without MyTesting the handler falls through to End Function, so the function returns Nothing.
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = Ern & " " & Erd
        If MyTesting Then Stop : Resume
    End Function

    Public Function makeInSecurePhp(pKey As String) As String

        Dim funRC As String
        Dim s As String
        Dim UnShuffledKey As String

        funRC = ""
        s = ""
        Dim keyLen As Integer

        keyLen = Microsoft.VisualBasic.Len(pKey)
        On Error GoTo ErrorHandler

        echo("MIS key=pKey<br>")
        ' Drops the first seven characters ("__" plus five random) and the last seven random ones.
        ' A key shorter than 14 characters makes Substring throw, which goes to the handler.
        s = pKey.Substring(7, pKey.Length - 14)

        UnShuffledKey = myUnShuffle(s, 3)
        echo("MIS funrc=$funRC key=$pKey use=$s<br>")
        Return UnShuffledKey

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = Ern & " " & Erd
        If MyTesting Then Stop : Resume
    End Function


    ''' <summary>
    ''' Builds len(pKey) × pX random characters and overwrites slots pX-1, 2pX-1, … with the key in
    ''' reverse. For "abc" and pX 3, inPtr runs 9, 6, 3 and gives key indexes 2, 1, 0, written to
    ''' slots 2, 5, 8, so the result is ??c??b??a.
    ''' </summary>
    Private Function myShuffle(pKey As String, pX As Integer) As String
        Dim ctr As Integer
        Dim funRC As String
        Dim outLen As Integer
        On Error GoTo ErrorHandler

        outLen = Microsoft.VisualBasic.Len(pKey) * pX
        funRC = randstr(outLen, "abcdefghijklmnopqrstuvwxyz" +
                                "0123456780ABCDEFGHIJLMNOPQRSTUVWXYZ" +
                                "|-_")
        Dim arr As String() = New String(outLen - 1) {}
        ' Fills every slot but the last from the random string. The last slot is always a key
        ' slot, which the next loop writes.
        For ctr = 1 To outLen - 1
            arr(ctr - 1) = Microsoft.VisualBasic.Mid(funRC, ctr, 1)
        Next ctr
        Dim inPtr As Integer, outPtr As Integer
        Dim outARPtr As Integer = pX - 1
        For inPtr = funRC.Length To 1 Step -pX
            ' inPtr is always a multiple of pX here, so the division is exact and outPtr steps
            ' from the last key index down to 0.
            outPtr = (inPtr / pX) - 1

            arr(outARPtr) = pKey.Substring(outPtr, 1)
            outARPtr += pX
        Next
        funRC = Microsoft.VisualBasic.Join(arr, "")

        Return funRC
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = Ern & " " & Erd
        If MyTesting Then Stop : Resume
    End Function

    ''' <summary>
    ''' Reverses myShuffle by starting at the last character and stepping back pX. ??c??b??a with pX
    ''' 3 reads indexes 8, 5, 2 and yields "abc"; the string s1 built in that loop is what is
    ''' returned.
    ''' </summary>
    Public Function myUnShuffle(pKey As String, pX As Integer) As String

        Dim ctr As Integer
        Dim funRC As String
        Dim inPtr As Integer
        Dim outPtr As Integer
        Dim outLen As Integer = pKey.Length / pX
        funRC = ""

        On Error GoTo ErrorHandler
        Dim arr(pKey.Length - 1) As String

        For ctr = 0 To pKey.Length - 1

            arr(ctr) = pKey.Substring(ctr, 1)
        Next
        'to use this, we must knowthe arrangement of keys (pre-inst substr shuff)= sqrt of us
        echo("my Un shuff key=" & pKey & " Len=" & Microsoft.VisualBasic.Len(pKey) & " outLen=" & outLen & " pX=" & pX & "<br>")
        Dim s1 As String = ""
        For inPtr = pKey.Length To 1 Step -pX
            Dim t1 As String = pKey.Substring(inPtr - 1, 1)
            arr(outPtr) = pKey.Substring(inPtr - 1, 1)
            s1 &= arr(outPtr)
            echo("my Un shuff loop s1=s1 funRC=funRC inPtr=inPtr outPtr=outPtr outARPtr=outARPtr inPtr=inPtr, ar=ar[outARPtr] <br>")
            outPtr += 1
        Next
        echo("my Un shuff ret=funRC lenfun=" & Microsoft.VisualBasic.Len(funRC) & "<br>")
ExitHere:
        Return s1
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "CustCSP Find Err=" & Ern & " " & Erd
        ' Outside testing, the error is reported and Resume ExitHere returns whatever s1 had
        ' collected.
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Each character comes from pAlfa at a Rnd-chosen position. A pLen of 0 or less returns an
    ''' empty string.
    ''' </summary>
    Public Function randstr(pLen As Integer,
    Optional pAlfa As String =
        "abcdefghijklmnopqrstuvwxyz" +
        "0123456780ABCDEFGHIJLMNOPQRSTUVWXYZ" +
        "|-_") As String
        Dim ctr As Integer
        Dim idx As Integer
        Dim s As String, retStr As String
        s = ""
        retStr = ""

        For ctr = 1 To pLen
            Randomize()
            ' Because Rnd is below 1, Int((n - 1) × Rnd + 1) yields an index from 1 to n - 1 for
            ' an alphabet of n characters.
            idx = Int((Microsoft.VisualBasic.Len(pAlfa) - 1) * Rnd() + 1)
            s = Mid(pAlfa, idx, 1)

            retStr += s
        Next ctr
        Return retStr
    End Function

    Private Sub echo(pS As String)

    End Sub

End Module
