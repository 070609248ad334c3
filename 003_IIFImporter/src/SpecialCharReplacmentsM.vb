Module SpecialCharReplacmentsM
    ''' <summary>
    ''' Holds the last index used in SpecCharRepAR. It is 0 until SpecCharHouseKeeping runs.
    ''' </summary>
    Public SpecCharNdx As Int16 'For reverse No Need in IIF 2 JSON
    Public SpecCharRepAR() As String 'For reverse No Need in IIF 2 JSON
    ''' <summary>
    ''' Even index is the text to find and the next odd index is its replacement.
    ''' </summary>
    Public ReplaceCharsAR() As String

	Public Function CleanURL(ByVal pURL As String) As String

		' A literal "+" in a query string is read as a space, so it is encoded.
		CleanURL = Replace(pURL, "+", "%2B")

	End Function

    Public Sub SpecCharHouseKeeping()
        'used to create reverse entities list for writing XML files for display in browser
        Dim I As Int16
        SpecCharNdx = 0
        ' The table is entity/char pairs at even/odd indices, and the Step 2 loops depend on that.
        ReDim SpecCharRepAR(SpecCharNdx + 100)  'adjust array size if need be

        I = 0
        SpecCharRepAR(I) = "&copy;"
        SpecCharRepAR(I + 1) = "©" '*** use the actual character and not the numeric value because it displays more clearly in the IE error source message
        I = I + 2
        SpecCharRepAR(I) = "&reg;"
        '*** use the actual character and not the numeric value because it displays more clearly in the IE error source message
        SpecCharRepAR(I + 1) = "®"
        I = I + 2
        SpecCharRepAR(I) = "&amp;"
        SpecCharRepAR(I + 1) = "&" ': some special char files, ® is read as &reg; in which case the & needs to be given special treatment
        I = I + 2
        SpecCharRepAR(I) = "&acute;"
        SpecCharRepAR(I + 1) = "´" '*** use the actual character and not the numeric value because it displays more clearly in the IE error source message
        I = I + 2
        SpecCharRepAR(I) = "&lt;"
        SpecCharRepAR(I + 1) = "<"
        I = I + 2
        SpecCharRepAR(I) = "&gt;"
        SpecCharRepAR(I + 1) = ">"
        I = I + 2
        SpecCharRepAR(I) = "&quot;"
        SpecCharRepAR(I + 1) = Chr(34) 'use Chr(34) else VS2010 converts it to its special chars of "
        I = I + 2
        SpecCharRepAR(I) = "&#8482;"
        SpecCharRepAR(I + 1) = "™"
        I = I + 2
        I = I - 1
        SpecCharNdx = I
        ReDim Preserve SpecCharRepAR(I)


	End Sub
    Public Function SpecCharConvert(ByRef pS As String, ByRef pConverTo As String, Optional ByRef pConvertASCIAcc As Boolean = False, Optional ByRef pConvertQ2 As String = "™", Optional ByVal pHexRemove As Boolean = False, Optional ByVal pRemoveOver127 As Boolean = False, Optional pRemoveOver127Char As String = "_") As String

        'ASC=™ VS will display but not output the char so use the numeric value
        'converting from QB's ASC to web encoding (special char entity format)
        'will sometimes have a ? replacement. If you want something else, send it in here

        'converting to QB from web special char entities

        Dim S As String
        Dim I As Int32

        S = pS
        If pHexRemove Then
            S = ReplaceHexCtls(S)
        End If


        ' 0 means the table is not built yet. A negative value skips building, and the loops below
        ' then do nothing.
        If SpecCharNdx <= 0 Then
            If SpecCharNdx = 0 Then
                SpecCharHouseKeeping()
                If SpecCharNdx < 0 Then
                    SpecCharNdx = -3
                End If
            End If
        End If

        If pConverTo = "A" Then
            If pConvertASCIAcc Then
                S = ReplaceSpecChars(S, False, "!")
            End If

            ' Entities are decoded in table order, with "&amp;" decoded last. "&amp;reg;" therefore
            ' becomes "&reg;", not ®.
            For I = 0 To SpecCharNdx Step 2
                If SpecCharRepAR(I) <> "&amp;" Then S = Replace(S, SpecCharRepAR(I), SpecCharRepAR(I + 1))
            Next I
            For I = 0 To SpecCharNdx Step 2
                If SpecCharRepAR(I) = "&amp;" Then S = Replace(S, SpecCharRepAR(I), SpecCharRepAR(I + 1))
            Next I

            ' Every "?" is replaced, including real question marks. Pass "" to keep them.
            If pConvertQ2 <> "" Then
                S = Replace(S, "?", pConvertQ2)
            End If
            If pRemoveOver127 Then
                For I = 1 To Len(S) Step 1
                    L = Asc(Mid(S, I, 1))
                    If L > 127 Then
                        ' The Mid statement overwrites one char in place, so only the first char
                        ' of pRemoveOver127Char is used.
                        Mid(S, I, 1) = pRemoveOver127Char
                    End If
                Next I
            End If

		ElseIf pConverTo = "X" Then
			For I = 0 To SpecCharNdx Step 2
				If SpecCharRepAR(I) = "&amp;" Then S = Replace(S, SpecCharRepAR(I + 1), SpecCharRepAR(I))
			Next I
			For I = 0 To SpecCharNdx Step 2
				If SpecCharRepAR(I) <> "&amp;" Then S = Replace(S, SpecCharRepAR(I + 1), SpecCharRepAR(I))
			Next I
		End If

        SpecCharConvert = S

	End Function


    Public Function MakeCleanXML(ByRef pS As String, ByRef pConverTo As String, Optional ByRef pConvertASCIAcc As Boolean = False, Optional ByRef pConvertQ2 As Object = "™") As String

        'ASC=™ VS will display but not output the char so use the numeric value
        'converting from QB's ASC to web encoding (special char entity format)
        'will sometimes have a ? replacement. If you want something else, send it in here
        'uses AC/UC 1.4,.01 special chars conversion list

        'converting to QB from web special char entities

        Dim I As Int16
        ' On any error the input is returned unchanged.
        On Error GoTo ErrHand
        MakeCleanXML = pS
        Dim C As String
        C = pS

        If SpecCharNdx <= 0 Then
            If SpecCharNdx = 0 Then
                SpecCharHouseKeeping()
                If SpecCharNdx < 0 Then
                    SpecCharNdx = -3
                End If
            End If
        End If


        If pConverTo = "A" Then
            If pConvertASCIAcc Then
                C = ReplaceSpecChars(C, False, "!")
            End If
            For I = 0 To SpecCharNdx Step 2
                C = Replace(C, SpecCharRepAR(I), SpecCharRepAR(I + 1))
            Next I
            If pConvertQ2 <> "" Then
                C = Replace(C, "?", pConvertQ2)
            End If

        ElseIf pConverTo = "X" Then
            For I = 0 To SpecCharNdx Step 2
                C = Replace(C, SpecCharRepAR(I + 1), SpecCharRepAR(I))
            Next I
        End If

        MakeCleanXML = C
        Exit Function

ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Make Clean XML Err=" & Ern & " " & Erd
        fnDebug(Msg, 5, False, True, True)
        If MyTesting Then Stop : Resume
        fnDebug(Msg & vbCrLf & C, 5, False, True, True)
        MakeCleanXML = pS
    End Function

    Public Function ReplaceHexCtls(ByVal pS As Object) As String
        'QB and its Code Page encoding are in the 128-256 range : used to be Win ANSI encoding
        'UTF-8 2 byte encodiing is absed on 128-2048
        'UTF-16 or UTF-32 have so many more options as they allow for multi character objects thta I do not see why the 256 encoding issue keeps recurring
        'to fix the 128-256 issue, sql and mySQL handle it fine, easy answer is to use SQLWriteUni for all INSERT/UPDATE
        'Your database's character set and collation must be able to handle 128-256, so you may have to change these to accomodate 128--256


        On Error GoTo ErrHand

        Dim I, J, Len1, Len2, PlaceVal, Term, DigitVal, KAdd As Int32
        Dim S, S1, NewChr, HexLtr As String
        Dim MaxLen, LtrOffset, Offset1, Offset2 As Int16

        Offset1 = Asc("a") : REM sometimes hex values are LC and sometimes UC
        Offset2 = Asc("0") : REM the base char or 0 which can be a variable if base is not 16
        S1 = "123&#39;"
        S1 = "123&#x4b;" & "456" & S1 & "9876"

        ReplaceHexCtls = CStr(pS)
        If pS = "" Then Exit Function

        LtrOffset = Len("&#")
        S1 = pS
        S = S1
        I = 1
        MaxLen = 4
        Dim IsHex As Boolean = False
        Dim K As Int16 = 0
        ' At most six references are decoded per call. A "&#" with no ";" or with too many digits
        ' is found again on each pass, so no reference after it is decoded.
        Do Until I = 0 Or K > 5
            K = K + 1
            KAdd = 0
            LtrOffset = Len("&#")
            Term = 0 'used to calc offset of dec part moving rt to lft
            IsHex = False
            MaxLen = 4
            I = InStr(S, "&#")
            If I > 0 Then
                I = I + Len("&#")
                J = InStr(I, S, ";")

                If J > 0 Then
                    Len1 = J - I
                    If Mid(S, I, 1) = "x" Then
                        MaxLen = MaxLen + 1
                        IsHex = True
                        I = I + 1
                        Len1 = Len1 - 1
                        LtrOffset = LtrOffset + 1
                    End If


                    If Len1 < MaxLen Then
                        J = J + 1 : REM put J at the next char after numeric CharCodeNum
                        S1 = Mid(S, I, Len1)
                        If IsHex Then
                            S1 = LCase(S1)
                            ' Digits are read right to left with place value 16^n. For "e9": 9*1 +
                            ' (4+10)*16 = 233.
                            For Len2 = Len(S1) To 1 Step -1
                                HexLtr = Mid(S1, Len2, 1)
                                PlaceVal = CInt((16) ^ (Len(S1) - Len2))
                                If HexLtr >= "0" And HexLtr <= "9" Then
                                    DigitVal = Asc(HexLtr) - Offset2
                                    Term = DigitVal * PlaceVal
                                    KAdd = KAdd + Term
                                Else
                                    DigitVal = Asc(HexLtr) - Offset1
                                    Term = (DigitVal + 10) * PlaceVal
                                    KAdd = KAdd + Term

                                End If
                                I = I
                            Next Len2
                            ' A code above 255 ends the whole scan, leaving this and any later
                            ' references as they are.
                            If KAdd > 255 Then
                                Exit Do
                            End If
                            NewChr = Chr(KAdd)
                            I = I
                        Else
                            If Not Integer.TryParse(S1, KAdd) Then Exit Do
                            NewChr = Chr(KAdd)
                        End If
                        S1 = Left(S, I - LtrOffset - 1) & NewChr & Mid(S, J)
                        S = S1
                    End If
                End If

                I = 1
            End If
        Loop

        ReplaceHexCtls = S
        Exit Function

ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Replace Hex Ctls Err=" & Ern & " Hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then Stop : Resume
        fnDebug(Msg, 5, False, True, True)


    End Function

    Public Function ReplaceSpecChars(ByRef pS As String, Optional ByRef pAll As Boolean = False, Optional ByRef pRepChar As String = "!", Optional ByRef pDoAmps As Boolean = True, Optional ByRef pDoEach As Boolean = True, Optional ByRef pToXML As Boolean = False) As String

        'ASC = "®" Vs will display but not output the char so use a numeric value for that char
        'ASC = "™"  replaces it with a "TM" where the ® is raised

        Dim I As Int32
        On Error GoTo ErrHand

        ReplaceSpecChars = pS
        Dim S As String = pS

        ' Empty input returns Nothing, not "".
        If pS = "" Then Return Nothing

        ' Chr for 128-255 follows the system ANSI code page, so these codes match the trailing
        ' comments only on a code page that agrees with them.
        If pDoEach Then 'replace range of ascii chars that QB cannot handle
            S = Replace(S, Chr(186), " ")
            S = Replace(S, Chr(160), " ")
            S = Replace(S, Chr(188), " 1/4 ") '"¼"
            S = Replace(S, Chr(189), " 1/2 ") '"½" 189 
            S = Replace(S, Chr(190), " 3/4 ") '"¾"  
            S = Replace(S, Chr(193), "A") '"Á"
            S = Replace(S, Chr(209), "N") '"Ñ"
            S = Replace(S, Chr(211), "O") '"Ó"
            S = Replace(S, Chr(223), " ") '"ß"
            S = Replace(S, Chr(228), "a") '"ä"
            S = Replace(S, Chr(229), "a") '"å"
            S = Replace(S, Chr(232), "e") '"è"
            S = Replace(S, Chr(233), "e") '"é"
            S = Replace(S, Chr(237), "i") '"í"
            S = Replace(S, Chr(241), "n") '"ñ"
            S = Replace(S, Chr(252), "u") '"ü"
            'Chr(186) last char of Bill. Rate ()
            'Chr(160) between Billing and Rate
        End If

        ' This runs after the mapping above, so accented letters become plain letters before the
        ' rest are replaced. 128 is not included.
        If pAll Then
            For I = 129 To 255
                S = Replace(S, Chr(I), pRepChar)
            Next I
        End If
        'Collection of chars to replace with a char .. could be "" if you do not want a replacement char
        Dim J As Int32 : J = -9
        ' UBound raises an error when ReplaceCharsAR was never dimensioned, so errors are trapped
        ' just for this call.
        On Error Resume Next
        J = UBound(ReplaceCharsAR)
        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo ErrHand

        ' At least two elements are needed. An odd trailing element is ignored.
        If Ern = 0 And J > 0 Then
            For I = 0 To UBound(ReplaceCharsAR) Step 2
                If I + 1 > UBound(ReplaceCharsAR) Then Exit For
                S = Replace(S, ReplaceCharsAR(I), ReplaceCharsAR(I + 1))
                I = I
            Next I
        End If

        If pDoAmps Then
            If pToXML Then
                ' Every "&" is escaped, including ones already starting an entity.
                S = Replace(Replace(S, "&", "&amp;"), "®", "TM ")
            Else
                S = Replace(Replace(S, "&amp;", "&"), "®", "TM ")
            End If
        End If

        ReplaceSpecChars = S
ExitFunc:
        Exit Function

ErrHand:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Collection Replace Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        fnDebug(Msg, 5, False, True, True)
        Resume ExitFunc

    End Function
End Module
