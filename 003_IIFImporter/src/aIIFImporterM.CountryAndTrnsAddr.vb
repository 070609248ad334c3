' Tidies a five-line address held in a row of imported fields. It moves the line that matches a
' known country name into the object's Country and packs the remaining lines toward the first
' mapped field. DoTrnsAddr runs CheckCountry first, then searches the lines for a city/state line
' and passes the result to SetAddressFromCityInCreateAddrArray. Both rely on module-level state
' such as AddrAR, Addr, tNdxAR and CityIn.
#If Not (AE_Edition Or NoxxBankRcv Or NG_Edition) Then

Imports System.Runtime.InteropServices
Imports BRIRORO
Imports Newtonsoft.Json.Linq
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Module aIIFImporterM


    ''' <summary>
    ''' pStart indexes the last of five consecutive pNdxAR entries; each entry is a column in pFlds,
    ''' and a negative entry means that line is unmapped. Returns True only after a country was
    ''' found and the fields were rewritten; otherwise pOutReason may say why.
    ''' </summary>
    Public Function CheckCountry(ByRef pStart As Short, ByRef pNdxAR() As Short, ByVal pObj As Object, ByRef pFlds() As String, Optional ByRef pOutFlds2() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim LastCountryNdx As Short

        On Error GoTo Bad
        Dim i As Integer
        Dim ar() As String
        Dim j As Integer
        Dim LastIBC As Integer

        If FormMain.chkDontDoAddressFormatting.Checked Then
            pOutReason = "Not Doing"
            GoTo bye
        End If

        If pObj Is Nothing Then
            pOutReason = "object is nothing"
            GoTo bye
        End If

        ReDim AddrAR(4)
        LastIBC = UBound(CountriesAndCodesAR)
        adrNdx = 0

        If pObj Is Nothing Then
            pOutReason = "Obj is nothing"
            GoTo bye
        End If

        ' Slot k of AddrAR always pairs with pNdxAR(pStart - 4 + k), so AddrAR(4) holds the last
        ' line.
        For i = 0 To 4
            GetIfThere(Addr, pNdxAR, pStart - i, pFlds, False, 0, False, True, True, "")
            AddrAR(4 - i) = Addr
        Next i

        ' Lines are scanned from last to first, so the lowest matching line wins; LastCountryNdx
        ' stays equal to 4 - i.
        LastCountryNdx = UBound(AddrAR)
        For i = 0 To 4
            GetIfThere(Addr, pNdxAR, pStart - i, pFlds, False, 0, False, True, True, "")

            If Len(Addr) > 0 Then
                ' Spacing and case are normalised only for the comparison; the original Addr is
                ' what goes into Country.
                Dim tAddr As String = Replace(Addr, Space(3), Space(1))
                tAddr = Replace(tAddr, Space(2), Space(1))
                tAddr = UCase(tAddr)
                'just to see if the last line is a country
                If Len(tAddr) > 0 Then

                    For j = 0 To LastIBC
                        If tAddr = UCase(CountriesAndCodesAR(j)) Then
                            aQBCom.QBSetVal(pObj.Country, Addr, False, False, False, True, False, "")
                            ' The country line is blanked in AddrAR and in both field arrays so
                            ' the packing below drops it.
                            AddrAR(LastCountryNdx) = ""
                            PutIfThere("", pNdxAR, pStart - i, pFlds, False)
                            If Not IsNothing(pOutFlds2) Then
                                PutIfThere("", pNdxAR, pStart - i, pOutFlds2, False)
                            End If

                            GoTo EndA
                        End If
                    Next j
                End If
            End If
            LastCountryNdx -= 1
        Next i

        ' No country matched, so the function returns False and leaves the fields as read.
        GoTo bye
EndA:


        ' Non-empty lines are packed toward slot 0 in their order, into mapped slots only, e.g. "", "1 Main St", "",
        ' "Springfield IL", "USA" becomes "1 Main St", "Springfield IL", "", "", "".
        j = 0
        ar = CopyArray(AddrAR)
        ReDim AddrAR(4)

        For i = 0 To 4
            If Len(ar(i)) > 0 Then

                ' Slots with a negative pNdxAR entry have no column and are skipped, with the
                ' search stopping at slot 4.
                Do While j < 4 AndAlso pNdxAR(pStart - 4 + j) < 0
                    j += 1
                Loop
                AddrAR(j) = ar(i)
                j += 1
            End If
        Next i

        'ok, now check to see if any addresses are in the wrong slot
        'ie, if line 1 is there, but lines 2 and 3 are empty, then put line one into addr 2 or addr 3
        For i = 4 To 0 Step -1

            ' Only mapped slots are written back, mirrored into pOutFlds2 when it is given.
            If pNdxAR(pStart - i) > -1 Then

                pFlds(pNdxAR(pStart - i)) = AddrAR(4 - i)
                If Not IsNothing(pOutFlds2) Then pOutFlds2(pNdxAR(pStart - i)) = AddrAR(4 - i)
            End If
        Next
        CheckCountry = True
bye:
        Exit Function
Bad:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Check Country err=" & Ern & " " & Erd
        ' When testing, execution stops in the debugger, where ResumeMode picks retry (0), skip
        ' (1) or exit.
        If MyTesting Then
            Dim ResumeMode As Short = 0
            Stop
            If ResumeMode = 0 Then
                Resume
            End If
            If ResumeMode = 1 Then
                Resume Next
            End If
            Resume bye
        End If
        ErrLogHandling.DoErrorsNoReturnCancel(pOutReason,
                "INFO" & vbTab & vbTab & vbTab & pOutReason,
                "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Resume bye
    End Function

    ''' <summary>
    ''' pAddr1 to pAddr5 are the indices of the five address lines, with pAddr5 the last; the
    ''' function returns True unless an error occurs.
    ''' </summary>
    Public Function DoTrnsAddr(ByVal pObj As Object, ByRef pAddr1 As Short, ByRef pAddr2 As Short,
                             ByRef pAddr3 As Short, ByRef pAddr4 As Short, ByRef pAddr5 As Short,
                             pNdxar() As Short, pFlds() As String, Optional ByRef pOutReason As String = "") As Boolean

        Const ST As String = "T"

        On Error GoTo Bad

        pOutReason = ""
        City = "" : State = "" : PostalCode = ""
        CityIn = 0

        If Not pObj Is Nothing Then
            ' The result is ignored here; this call uses the module-level tNdxAR rather than
            ' pNdxar and mirrors its changes into TrnsFlds.
            CheckCountry(pAddr5, tNdxAR, pObj, pFlds, TrnsFlds, pOutReason)
        Else
            pOutReason = "obj is nothing"
        End If

        ' Lines are tried from last to second; CityIn stays 0 if none is accepted.
        If GetCityState(pFlds, tNdxAR, pAddr5, "") Then
            CityIn = pAddr5
        ElseIf GetCityState(pFlds, tNdxAR, pAddr4, "") Then
            CityIn = pAddr4
        ElseIf GetCityState(pFlds, tNdxAR, pAddr3, "") Then
            CityIn = pAddr3
        ElseIf GetCityState(pFlds, tNdxAR, pAddr2, "") Then
            CityIn = pAddr2
        End If


        ' The check on pAddr1 chooses "B" with BAddrAR or "S" with SAddrAR.
        If pAddr1 = pgmfADDR1 Then

            SetAddressFromCityInCreateAddrArray(Nothing, ST, "B", BAddrAR, pAddr5, pAddr4, pAddr3, pAddr2, pAddr1, pFlds, pNdxar, True, pOutReason)

        Else

            SetAddressFromCityInCreateAddrArray(Nothing, ST, "S", SAddrAR, pAddr5, pAddr4, pAddr3, pAddr2, pAddr1, pFlds, pNdxar, True, pOutReason)

        End If

        Return True

Bad:
        Ern = Err.Number : Erd = Err.Description : Msg = "Trns Ship Addr err=" & Ern & " " & Erd
        If MyTesting Then Stop
        ' Control reaches End Function without Resume, so an error returns False.
        ErrLogHandling.DoErrorsNoReturnCancel(Msg, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & Msg,
                "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)

    End Function

End Module
#End If
