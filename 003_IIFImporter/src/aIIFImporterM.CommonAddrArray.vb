' Builds one record's billing or shipping address into a string array from its parsed fields. The
' first line comes from caller-supplied text or, if none, from the first address field or a
' first-plus-last name. The remaining address fields follow: a line equal to the one before it is
' dropped, a line that is too long is split at its line breaks, and lines beyond the configured
' limit are logged and skipped. Note, city, state, postal code and country then go into fixed
' slots. Every field number is shifted by the caller's first-address field number, so one routine
' serves either address block.
Imports EDI.Constants
Imports System.Math
Imports BRIRORO

Partial Module aIIFImporterM

    ''' <summary>
    ''' Returns True once the body has run; pOutAddrAR holds slots 0–20, and pOutNdx ends as the
    ''' count of address lines filled upward from slot 0.
    ''' </summary>
    Public Function GetCommonAddrArray(ByRef BillOrShip As String, ByRef pOutAddrAR() As String, ByRef pOutNdx As Short, _
        ByRef pBAddr1NotUsed As String, ByRef ppgmFaddr1 As Short, ByRef pPgmFName As Short, ByVal pFlds() As String, ByVal pNdxAR() As Short, _
            Optional ByRef pUseBaddr1 As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim I9 As Integer
        Dim J9 As Integer
        On Error GoTo ErrorHandler ' See Below

        WhereAT = "Get Comm Addr Array Entered "
        ' Discards whatever the caller passed and sizes the array so the fixed slots 11 to 16
        ' written at the end exist.
        ReDim pOutAddrAR(20)
        pOutNdx = 0
        pOutReason = ""

        Dim BCompanyName As String
        Call GetFldIfThere(BCompanyName, pgmfCOMPANYNAME, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")

        ' BillOrShip  should equal either "B" or "S" (rest of value is ignored)
        Dim BAddr1 As String
        Dim BAddr2 As String
        Dim BAddr3 As String
        Dim BAddr4 As String
        Dim BAddr5 As String
        Dim bbdebug As Boolean = False
        Dim CallLoc As String = ""
        If BillOrShip = "B" Then
            CallLoc = "333"
        End If
        BAddr1 = ""
        ' The offset of the second field from the first, added to ppgmFaddr1, reads the second
        ' field of the caller's block.
        Call GetFldIfThere(BAddr2, pgmfBADDR2 - pgmfBADDR1 + ppgmFaddr1, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        Dim BAddrO As String = Trim(Replace(BAddr2 & " " & BAddr5 & " " & BAddr4, "  ", " "))
        If Not IsNil(pBAddr1NotUsed) Then
            BAddr1 = pBAddr1NotUsed
        End If
        Dim BUseName As Boolean = False
        ' The first line comes from pBAddr1NotUsed, then pUseBaddr1, then the first
        ' address field, then first plus last name.
        If pBAddr1NotUsed = "" OrElse BAddr1 = "" Then
            BAddr1 = pUseBaddr1
            If BAddr1 = "" Then
                If BAddr1 = "" Then
                    ' This index reduces to ppgmFaddr1 itself, the caller's first address field.
                    Call GetFldIfThere(BAddr3, pgmfBADDR1 - pgmfBADDR1 + ppgmFaddr1, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
                    BAddr1 = Trim(BAddr3 & " " & BAddr5)
                    BAddr1 = Replace(Replace(BAddr1, Space(3), " "), Space(2), " ")
                End If
            End If
            If BAddr1 = "" Then
                ' Name fields are found relative to pPgmFName, so the last name sits at the same
                ' distance from it as pgmfLName does from pgmfFName.
                Call GetFldIfThere(BAddr3, pgmfFName - pgmfFName + pPgmFName, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
                Call GetFldIfThere(BAddr4, pgmfLName - pgmfFName + pPgmFName, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
                BAddr1 = Trim(Trim(BAddr3) & " " & Trim(BAddr4))
            Else
                BUseName = False
            End If
            If Not BUseName Then
                If BAddr1 = "" Then
                    Call GetFldIfThere(BAddr3, pgmfFName - pgmfFName + pPgmFName, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
                    Call GetFldIfThere(BAddr4, pgmfLName - pgmfFName + pPgmFName, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
                    BAddr1 = Trim(Trim(BAddr3) & " " & Trim(BAddr4))
                    BAddr1 = ReplDoReplaces(BAddr1, pOutReason)
                End If
            End If
        End If

        WhereAT = "Get Comm Addr Array Cont "

        BAddr1 = Trim(BAddr1)

        ' An empty first line takes no slot, so the next line starts at slot 0.
        If BAddr1 <> "" Then
            pOutAddrAR(pOutNdx) = BAddr1
            pOutNdx = pOutNdx + 1
        End If

        Dim BAddrP As String = BAddr1
        ' BIOfs1 starts the loop at the second field, and BIOfs5 ends it at the fifth. BIOfs9 maps
        ' the billing constants to the caller's block: with pgmfBADDR1 = 10 and ppgmFaddr1 = 30,
        ' BIOfs9 is -20, and the city is read 20 fields past pgmfBCity.
        Dim BIOfs1 As Short = ppgmFaddr1 + 1
        Dim BIOfs5 As Short = ppgmFaddr1 + pgmfBADDR5 - pgmfBADDR1
        Dim BIOfs9 As Short = pgmfBADDR1 - ppgmFaddr1

        WhereAT = "Get Comm Addr 22222 "

        ' The second field has already gone out inside BAddrO, so the loop starts one field later.
        If BAddrO <> "" Then
            pOutAddrAR(pOutNdx) = BAddrO
            pOutNdx = pOutNdx + 1
            BIOfs1 = BIOfs1 + 1
        End If

        For I9 = BIOfs1 To BIOfs5
            Call GetFldIfThere(BAddr1, I9, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
            BAddr1 = ReplDoReplaces(BAddr1, pOutReason)
            ' A field that equals the previous line is blanked and then skipped by the length
            ' checks below.
            If BAddr1 = BAddrP Then
                BAddr1 = ""
            End If
            If Len(BAddr1) > QBMaxAddrLen AndAlso QBMaxAddrLen <> 0 Then
                ' Every line-break form is turned into LF so the long text splits into separate
                ' lines.
                BAddr1 = Replace(Replace(Replace(Replace(Replace(Replace(BAddr1, vbCrLf, vbLf), vbCr, vbLf), NLc, vbLf), LFc, vbLf), CRc, vbLf), vbCr, vbLf)
                Dim BABrAR() As String = Split(BAddr1, vbLf)
                For J9 = 0 To UBound(BABrAR)
                    ' Split lines are placed only below slot 11, which keeps the fixed note and
                    ' location slots free.
                    If pOutNdx < 11 Then
                        ' A limit below 1 turns the line cap off; lines past the cap are logged as
                        ' a warning and left out.
                        If pOutNdx <= QBMaxAddrLines OrElse QBMaxAddrLines < 1 Then
                            If Len(BABrAR(J9)) > 0 Then
                                pOutAddrAR(pOutNdx) = BABrAR(J9)
                                pOutNdx = pOutNdx + 1
                            End If
                        Else
                            Call WriteLogFormated(TheName, TheRefNo, InCntWorkingOn, "Max Address Lines exceed // Some lines ignored. " & BAddr1, "", "WARNING", "", "", "", False)
                        End If
                    End If
                Next
            Else
                If pOutNdx <= QBMaxAddrLines OrElse QBMaxAddrLines < 1 Then
                    If Len(BAddr1) > 0 Then
                        pOutAddrAR(pOutNdx) = BAddr1
                        pOutNdx = pOutNdx + 1
                    End If
                Else
                    Call WriteLogFormated(TheName, TheRefNo, InCntWorkingOn, "Max Address Lines exceed. Some lines ignored. " & BAddr1, "", "WARNING", "", "", "", False)
                End If
            End If
            BAddrP = BAddr1
        Next I9

        ' Slot 11 gets the note, 13 to 15 city, state and postal code, and 16 the country; this
        ' code does not write slot 12.
        Call GetFldIfThere(pOutAddrAR(11), pgmfBNote - BIOfs9, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")

        Call GetFldIfThere(pOutAddrAR(16), pgmfBCountry - BIOfs9, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")

        Call GetFldIfThere(pOutAddrAR(13), pgmfBCity - BIOfs9, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        Call GetFldIfThere(pOutAddrAR(14), pgmfBState - BIOfs9, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        Call GetFldIfThere(pOutAddrAR(15), pgmfbPostalCode - BIOfs9, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")

        ' This is also reached after errors that the handler resumes past.
        GetCommonAddrArray = True
        Call fnDebug("Get Common Addr Array Exit " & GetCommonAddrArray & " " & pOutReason, 5, False, True, True, False, "")
        Exit Function

' Errors 438 and -2147220725 resume at the next statement. In testing mode, other errors stop and
' retry the failing line. Otherwise the message goes to pOutReason and is reported; if that call
' returns, the function ends with its default False.
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Common Addr Array Err=" & Ern & " " & Erd
        If MyTesting Then
            If Ern = 438 OrElse Ern = -2147220725 Then Resume Next ' Err 438 can occur here TEMP IGNORE THIS
            Stop : Resume      ' TEMP
        Else
            pOutReason = Msg
            If Ern = 438 OrElse Ern = -2147220725 Then Resume Next ' Err 438 can occur here TEMP IGNORE THIS
            Call DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
        End If


    End Function

End Module
