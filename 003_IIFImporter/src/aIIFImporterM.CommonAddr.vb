' Builds billing and shipping address lines from parsed import fields into the module-level arrays
' BAddrAR and SAddrAR, each with 21 slots, for either QuickBooks Online or desktop. For Online,
' street lines are packed from slot 0 upward with a consecutive duplicate skipped, and city,
' state, postal code and country go into fixed slots 13 to 16. For desktop, filling both arrays is
' handed to GetCommonAddrArray, and the shipping array is then copied onto the passed object's
' ShipAddr. Results are left in the shared arrays for the caller to read. Returns True on success
' and False when an error that is not resumed reaches the handler.
Imports BRIRORO

Partial Module aIIFImporterM
    Public Function DoCommonAddrNotUsed(ByRef pObj As Object,
                                        Optional ByRef pDoShipping As Boolean = True,
                                        Optional ByRef pBAddr1NotUsed As String = "",             'when coming from DoShipTo  lines (outside of trns)
                                        Optional ByRef pSAddr1NotUsed As String = "",
                                        Optional ByRef pDoBilling As Boolean = True,
                                        Optional ByRef pBlanksOK As Boolean = True,
                                        Optional ByRef pFlds() As String = Nothing,
                                        Optional ByVal pNdxAR() As Int16 = Nothing,
                                        Optional ByRef pOutReason As String = "") As Boolean
        Dim CmpName As String, SAddr1 As String, BAddr1 As String
        Dim Ndx As Int32 = 0
        Dim Street1 As String = "", CmpAddr As String = ""
        Dim BAddr4 As String = "", BAddr5 As String = "", BAddr2 As String = ""
        Dim Street2 As String = ""
        Dim QBOAddrPV As New Intuit.Ipp.Data.PhysicalAddress

        ' Any error that is not resumed jumps to ErrorHandler, which logs it and falls off the
        ' end, so the function returns False.
        On Error GoTo ErrorHandler

        WhereAT = "DoComAddr Enter "
        'init array for use with address
        BAddrAR = New String(20) {}
        Dim RetVal As Boolean
        Dim Ndx2 As Int16 = 0

        ' A failing object-type lookup is ignored, so objTyp just stays empty.
        On Error Resume Next
        Dim objTyp As String = ""
        If pObj IsNot Nothing Then objTyp = QBAPIV3Cl.GetIppObjType(pObj)
        On Error GoTo ErrorHandler
        If objTyp <> "B" Then
        End If

        Dim BAddr3 As String, SAddr3 As String
        Dim Ndx0 As Int16, EndNdx As Int32

        GetFldIfThere(CmpName, pgmfCOMPANYNAME, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        GetFldIfThere(BAddr2, pgmfBADDR2, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")

        ' Collapses one double space and trims. For example, "Suite 5" with empty street parts
        ' gives "Suite 5  ", then "Suite 5 ", then "Suite 5".
        BAddr3 = Trim(Replace(BAddr2 & " " & Street1 & " " & Street2, "  ", " "))

        GetFldIfThere(BAddr2, pgmfSADDR2, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        SAddr3 = Trim(Replace(BAddr2 & " " & Street1 & " " & Street2, "  ", " "))

        ' Desktop runs skip the Online packing entirely.
        If Not DoingQBOE Then GoTo ErrReturn6

        WhereAT = "DoComAddr Enter QuickBooks Online "

        BAddr4 = ""
        ' An address line passed by the caller takes priority over the parsed fields.
        If pBAddr1NotUsed <> "" Then BAddr4 = pBAddr1NotUsed
        If pBAddr1NotUsed = "" OrElse BAddr4 = "" Then 'street address
            BAddr4 = BAddr1
            ' Falls back to the BADDR1 field, then collapses runs of spaces: three spaces become
            ' one, then any pair becomes one.
            If BAddr4 = "" Then
                'use Company name
                GetFldIfThere(BAddr4, pgmfBADDR1, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
                BAddr4 = Trim(BAddr4 & " " & CmpAddr & " " & BAddr2)
                BAddr4 = Replace(Replace(BAddr4, Space(3), " "), Space(2), " ")
            End If
        End If
        BAddr4 = Trim(BAddr4)

        ' Ndx2 is the next free street slot. Only nonempty lines take a slot, so the filled lines
        ' have no gaps.
        If Len(BAddr4) > 0 Then
            BAddrAR(Ndx2) = BAddr4
            Ndx2 += 1
        End If
        If Len(BAddr3) > 0 Then
            ' If BADDR1 and BADDR2 hold the same text, only one copy is stored.
            If Ndx2 = 0 OrElse BAddr3 <> BAddrAR(Ndx2 - 1) Then
                BAddrAR(Ndx2) = BAddr3
                Ndx2 += 1
            End If
        End If

        GetFldIfThere(BAddr4, pgmfBADDR3, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        If Len(BAddr4) > 0 Then BAddrAR(Ndx2) = BAddr4 : Ndx2 += 1

        GetFldIfThere(BAddr4, pgmfBADDR4, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        If Len(BAddr4) > 0 Then BAddrAR(Ndx2) = BAddr4 : Ndx2 += 1

        GetFldIfThere(BAddr4, pgmfBADDR5, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        If Len(BAddr4) > 0 Then BAddrAR(Ndx2) = BAddr4 : Ndx2 += 1

        Ndx0 = 0 : Ndx = Ndx0
        Ndx = Ndx

        ' These fixed slots are filled however many street lines were stored.
        GetFldIfThere(BAddrAR(13), pgmfBCity, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        GetFldIfThere(BAddrAR(14), pgmfBState, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        GetFldIfThere(BAddrAR(15), pgmfbPostalCode, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        GetFldIfThere(BAddrAR(16), pgmfBCountry, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")

        WhereAT = "DoComAddr Enter QuickBooks Online ShipAddr "
        ' Shipping repeats the billing packing in a fresh SAddrAR with its counter reset.
        SAddrAR = New String(20) {}
        Ndx2 = 0 : BAddr4 = "" : BAddr5 = ""
        Ndx2 = 0
        GetFldIfThere(BAddr4, pgmfSCity, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        GetFldIfThere(BAddr5, pgmfsState, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")

        BAddr4 &= BAddr5
        ' pNdxAR is indexed directly here, so this path needs the field index array to be
        ' supplied.
        Ndx = pNdxAR(pgmfSCity) : EndNdx = pNdxAR(pgmfsState)
        BAddr4 = ""
        If Not IsNil(pSAddr1NotUsed) Then BAddr4 = pSAddr1NotUsed
        If Not IsNil(pSAddr1NotUsed) OrElse BAddr4 = "" Then 'street address lines or LST Vendor
            BAddr4 = SAddr1
            If BAddr4 = "" Then
                'use Company name
                GetFldIfThere(BAddr4, pgmfSADDR1, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
                BAddr4 = Trim(BAddr4 & " " & CmpAddr & " " & BAddr2)
                BAddr4 = Replace(Replace(BAddr4, Space(3), " "), Space(2), " ")
            End If
        End If
        BAddr4 = Trim(BAddr4)
        If BAddr4 <> "" Then
            SAddrAR(Ndx2) = BAddr4 : Ndx2 += 1
        End If
        ' Same consecutive-duplicate check as for billing, against the last stored ship line.
        If Len(SAddr3) > 0 Then
            If Ndx2 = 0 OrElse SAddr3 <> SAddrAR(Ndx2 - 1) Then
                SAddrAR(Ndx2) = SAddr3 : Ndx2 += 1
            End If
        End If

        GetFldIfThere(BAddr4, pgmfSADDR3, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        If Len(BAddr4) > 0 Then SAddrAR(Ndx2) = BAddr4 : Ndx2 += 1

        GetFldIfThere(BAddr4, pgmfSADDR4, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        If Len(BAddr4) > 0 Then SAddrAR(Ndx2) = BAddr4 : Ndx2 += 1

        GetFldIfThere(BAddr4, pgmfSADDR5, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        If Len(BAddr4) > 0 Then SAddrAR(Ndx2) = BAddr4 : Ndx2 += 1


        GetFldIfThere(SAddrAR(13), pgmfSCity, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        GetFldIfThere(SAddrAR(14), pgmfsState, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        GetFldIfThere(SAddrAR(15), pgmfsPostalCode, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        GetFldIfThere(SAddrAR(16), pgmfSCountry, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")

        Ndx = 0

        ' The Online path returns without touching pObj.
        RetVal = True

ErrReturn:
        WhereAT = "DoComAddr Exit " & CStr(RetVal)
        Return RetVal

        '============================DESKTOP===================================
ErrReturn6:
        WhereAT = "DoComAddr Desktop Billing Address "
        ' When pDoBilling is False, control goes straight to shipping, and BAddrAR stays the empty
        ' array created on entry.
        If Not pDoBilling Then GoTo L2

        Call GetCommonAddrArray("B", BAddrAR, Ndx2, pBAddr1NotUsed, pgmfBADDR1, pgmfFName,
                    pFlds, pNdxAR, BAddr1, pOutReason)

        Dim SAddr As String = Trim(Join(BAddrAR, ""))

        ' When pDoShipping is False, SAddrAR is not rebuilt and keeps whatever an earlier call
        ' left in it.
        If Not pDoShipping Then
            RetVal = True
            GoTo ErrReturn
        End If

L2:
        WhereAT = "DoComAddr Desktop Shipping Address "

        GetFldIfThere(BAddr4, pgmfSCity, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        GetFldIfThere(BAddr5, pgmfsState, pFlds, pNdxAR, False, 0, False, 1, " ", True, False, "")
        BAddr4 &= BAddr5

        Ndx = pNdxAR(pgmfSCity) : EndNdx = pNdxAR(pgmfsState)

        ' A fresh shipping array and counter keep billing values from carrying over.
        SAddrAR = New String(20) {} : Ndx2 = 0 : BAddr4 = ""
        Call GetCommonAddrArray("S", SAddrAR, Ndx2, pBAddr1NotUsed, pgmfSADDR1, -4,
            pFlds, pNdxAR, "", "")

        ' ShipAddr is late-bound. If the object lacks that member, error 438 is resumed past.
        If pObj IsNot Nothing Then
            CopyAddrARToObj(pObj.ShipAddr, SAddrAR, True)
        End If

        RetVal = True
        GoTo ErrReturn

ErrorHandler:
        Ern = Err.Number : Erd = Err.Description : Msg = "Do Address Err=" & Ern & " " & Erd
        ' In testing mode, Stop breaks into the debugger and Resume retries the failing line.
        If MyTesting Then Stop : Resume : Resume Next
        If Ern = 438 Then Resume Next  'Ignore Not part of Object error
        If Ern = -2147220725 Then Resume Next ' An unhandled exception occurred during the execution of the current
        ' After logging, control reaches End Function, and the default False is returned.
        ErrLogHandling.DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
    End Function
End Module
