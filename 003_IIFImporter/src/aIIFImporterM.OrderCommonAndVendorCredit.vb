' Turns imported transaction records into sales order headers, address arrays and vendor credit
' headers and lines, passing the work to shared helper objects. OrderCommonIIF adds an order
' header and can add a missing customer, then retry once. SetAddressFromCityInCreateAddrArray
' packs the non-blank street fields of a record into an address array alongside city, state,
' postal code and country. The vendor credit header must be created before its lines, because
' VendorCreditLineAddSubIIF refuses to run while qbCommon.VendorCreditAdd is Nothing. Each routine
' traps errors itself: code -2147220725 resumes at the next statement, and other errors are
' reported through ErrLogHandling.
Imports BRIRORO

Partial Module aIIFImporterM

#Region "Global Declares"

#End Region

    ''' <summary>
    ''' Returns the result of OrderAddSub, so True means the order header was added; pOutReason
    ''' carries the failure text back to the caller.
    ''' </summary>
    Public Function OrderCommonIIF(ByRef pObj As Object, _
                ByRef pCFAR() As String, _
       Optional ByRef pOutInListID As String = "", _
       Optional ByRef pOutReason As String = "" _
     ) As Boolean
        Dim Ndx As Integer, B As Boolean, C As Boolean, D As Boolean
        Dim n As Integer = 0
        On Error GoTo ErrHand
        Dim CustName As String = ""
        Dim RefNumber As String = ""
        Dim Other1 As String = ""
        Dim Other2 As String = ""
        Dim NewName As String = ""
        Dim SA As String = ""
        Dim achecked As String = ""
        Dim ShipMethod As String = ""
        Dim aboxcheck As String = ""
        Dim shipping As String = ""
        Dim Customer As String = ""
        Dim RetStr As String = ""
        Dim Class1 As String = ""
        ' The loop runs OrderAddSub at most twice: once, and a second time only after the missing
        ' customer has been added.
        Do
            OrderCommonIIF = qbCommon.aQBCom.OrderAddSub(pObj, CustName, TheDate, Date.MinValue, qbCommon.Memo, CommonM.BAddrAR, CommonM.SAddrAR, SA, pOutInListID, "", "", RefNumber, "", "", _
                                     Other1, Other2, Class1, "", NewName, B, False, "", C, "", "", 0D, LCase(aboxcheck) = "true", LCase(achecked) = "true", shipping, _
                                     ShipMethod, "", D, Customer, RetStr, "", "", "", "", "", "", "", "", False, Nothing, True, _
                                     "", Nothing, "", "", Date.MinValue, pOutReason)

            ' A retry needs a failed add whose reason contains "name was not found" in any letter
            ' case, simulation or the add-customers option switched on, and n still 0, so a second
            ' "not found" ends the loop rather than looping forever.
            If Not OrderCommonIIF AndAlso pOutReason.ToLower.Contains("name was not found") AndAlso (FormMain.chkQBIIFSimulation.Checked OrElse FormMain.optAddCustomersIfError.Checked) AndAlso n = 0 Then
                'add the customer
                n += 1
                ' If the customer add fails, the loop exits and the function returns False, with
                ' pOutReason now holding the customer add's reason.
                If QBAPIV3Cl.QBAPICustomerAddSub(CustName, "CUSTOMER", qbCommon.CustomerRet, Nothing, Nothing, Nothing, "", "", _
                      Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                      "", Nothing, False, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                      "", "", "", "", Date.MinValue, "", "", True, True, False, "", "", "", 9, -11, pOutReason) = True Then
                    ' A failure here does not stop the retry; the customer is still logged as
                    ' added and the order add runs again.
                    If Not QBAPIV3Cl.AddCustomerToARFromRet(qbCommon.CustomerRet, QBAPIV3Cl.CustomerNdx, True, Nothing, True, "", False, -5, pOutReason) Then Ndx = Ndx
                    CommonM.DoWriteLog("Customer Added " & CustName, "", "", "", "TRNS", "", Nothing, "Added", "", "")
                Else
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop
' The exit logs the final result and reason at debug level 5 on both the normal path and the error
' path.
ExitHere:
        CommonM.fnDebug("Order Add Com Hdr Exit " & OrderCommonIIF & " " & pOutReason, 5, False, True, True, False, "")
        Exit Function
' Errors 1030 and -2147220725 resume at the next statement. Any other error puts its text in
' pOutReason, is reported as critical and leaves through ExitHere.
ErrHand:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Order Common Add IIF err=" & Ern & " " & Erd
        If MyTesting Then
            If Ern = 1030 OrElse Ern = -2147220725 Then Resume Next
            Stop
            If Ern = 1030 OrElse Ern = -2147220725 Then Resume Next
            Resume
        End If
        If Ern = 1030 OrElse Ern = -2147220725 Then Resume Next
        pOutReason = Msg
        ErrLogHandling.DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
        Resume ExitHere
    End Function

    Public Function SalesOrderAddSubIIF(ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean
    End Function

    Public Function SalesOrderLineAddSubIIF(ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean
    End Function

    ''' <summary>
    ''' pNdxAR maps the field ids p1 to p5 to column positions in pFlds, and -1 means the column is
    ''' absent. CityIn chooses how many of those street fields come before the city. Blank or absent
    ''' fields are skipped, so the lines that are kept fill slots 0, 1, 2 and so on with no gaps.
    ''' </summary>
    Public Sub SetAddressFromCityInCreateAddrArray(ByVal pObj As Object, ByRef pTorS As String, ByVal pBorS As String, ByRef pOutAddrAR() As String, ByRef p5 As Short, ByRef p4 As Short, ByRef p3 As Short, ByRef p2 As Short, ByRef p1 As Short, ByRef pFlds() As String, ByRef pNdxAR() As Short, Optional ByRef pBlanksOK As Boolean = False, Optional ByRef pOutReason As String = "")
        Dim str As String
        Dim DUnused As Boolean = FormMain.chkAddressIsBlock.Checked

        On Error GoTo ErrHand
        ' iAd is not declared here, so after the call it still holds the number of street lines
        ' that were placed.
        iAd = 0
        ' ReDim gives slots 0 to 20 and clears whatever the caller passed in, before slots 13 to
        ' 15 get city, state and postal code.
        ReDim pOutAddrAR(20)
        pOutAddrAR(13) = qbCommon.City
        pOutAddrAR(14) = qbCommon.State
        pOutAddrAR(15) = qbCommon.PostalCode
        ' Slot 16 gets the country only when pTorS is "T". Bill addresses read pgmFCountry and
        ' other addresses read pgmfSCountry, both through tNdxAR rather than pNdxAR.
        If pTorS = "T" Then
            If pBorS = "B" Then
                CommonM.GetIfThere(str, CommonHeaderM.tNdxAR, CommonHeaderM.pgmFCountry, pFlds, False, 0, CommonM.B, True, True, "")
                If CommonM.B Then
                    pOutAddrAR(16) = str
                Else
                    CommonM.GetIfThere(pOutAddrAR(16), CommonHeaderM.tNdxAR, CommonHeaderM.pgmFCountry, pFlds, False, 0, CommonM.B, True, True, "")
                End If
            Else
                CommonM.GetIfThere(str, CommonHeaderM.tNdxAR, CommonHeaderM.pgmfSCountry, pFlds, False, 0, CommonM.B, True, True, "")
                ' If no ship country is found, slot 16 keeps the empty value left by ReDim.
                If CommonM.B Then pOutAddrAR(16) = str
            End If
        End If
        Select Case CityIn
            ' Example: when CityIn equals p4, only p1 to p3 are read. If p2 is blank, p1 goes to
            ' slot 0, p3 goes to slot 1, and iAd ends at 2.
            Case p5
                If pNdxAR(p1) > -1 AndAlso pFlds(pNdxAR(p1)) <> "" Then pOutAddrAR(iAd) = pFlds(pNdxAR(p1)) : iAd += 1S
                If pNdxAR(p2) > -1 AndAlso pFlds(pNdxAR(p2)) <> "" Then pOutAddrAR(iAd) = pFlds(pNdxAR(p2)) : iAd += 1S
                If pNdxAR(p3) > -1 AndAlso pFlds(pNdxAR(p3)) <> "" Then pOutAddrAR(iAd) = pFlds(pNdxAR(p3)) : iAd += 1S
                If pNdxAR(p4) > -1 Then If pFlds(pNdxAR(p4)) <> "" Then pOutAddrAR(iAd) = pFlds(pNdxAR(p4)) : iAd += 1S
            Case p4
                If pNdxAR(p1) > -1 AndAlso pFlds(pNdxAR(p1)) <> "" Then pOutAddrAR(iAd) = pFlds(pNdxAR(p1)) : iAd += 1S
                If pNdxAR(p2) > -1 AndAlso pFlds(pNdxAR(p2)) <> "" Then pOutAddrAR(iAd) = pFlds(pNdxAR(p2)) : iAd += 1S
                If pNdxAR(p3) > -1 Then If pFlds(pNdxAR(p3)) <> "" Then pOutAddrAR(iAd) = pFlds(pNdxAR(p3)) : iAd += 1S
            Case p3
                If pNdxAR(p1) > -1 AndAlso pFlds(pNdxAR(p1)) <> "" Then pOutAddrAR(iAd) = pFlds(pNdxAR(p1)) : iAd += 1S
                If pNdxAR(p2) > -1 Then If pFlds(pNdxAR(p2)) <> "" Then pOutAddrAR(iAd) = pFlds(pNdxAR(p2)) : iAd += 1S
            Case p2
                If pNdxAR(p1) > -1 Then If pFlds(pNdxAR(p1)) <> "" Then pOutAddrAR(iAd) = pFlds(pNdxAR(p1)) : iAd += 1S
            ' CityIn 0 copies all five street fields, p1 to p5.
            Case 0
                If pNdxAR(p1) > -1 AndAlso pFlds(pNdxAR(p1)) <> "" Then pOutAddrAR(iAd) = pFlds(pNdxAR(p1)) : iAd += 1S
                If pNdxAR(p2) > -1 AndAlso pFlds(pNdxAR(p2)) <> "" Then pOutAddrAR(iAd) = pFlds(pNdxAR(p2)) : iAd += 1S
                If pNdxAR(p3) > -1 AndAlso pFlds(pNdxAR(p3)) <> "" Then pOutAddrAR(iAd) = pFlds(pNdxAR(p3)) : iAd += 1S
                If pNdxAR(p4) > -1 AndAlso pFlds(pNdxAR(p4)) <> "" Then pOutAddrAR(iAd) = pFlds(pNdxAR(p4)) : iAd += 1S
                If pNdxAR(p5) > -1 Then If pFlds(pNdxAR(p5)) <> "" Then pOutAddrAR(iAd) = pFlds(pNdxAR(p5)) : iAd += 1S
            ' When CityIn matches no case, no street lines are written and the record is reported
            ' as a program error, which the user may cancel.
            Case Else
                str = "Continue"
                Msg = "program error CityIn=" & CityIn & "Rec=" & InCnt
                ErrLogHandling.DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Select
        Exit Sub
' Error -2147220725 resumes at the next statement. Other errors are reported as critical and the
' sub ends with the array only partly filled.
ErrHand:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Select City Ln Err=" & Ern & " " & Erd
        If Ern = -2147220725 Then Resume Next
        If MyTesting Then Stop : Resume
        If Ern = -2147220725 Then CommonM.fnDebug(Msg, 5, False, True, True, False, "") : Resume Next
        If MyTesting Then Stop : Resume
        ErrLogHandling.DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
    End Sub

    ''' <summary>
    ''' Reads the date, due date and department from the transaction row, normalises both dates,
    ''' then creates the header from TheName, TheDate and TheRefNo. The header object is passed in
    ''' as qbCommon.VendorCreditAdd, which the line routine needs.
    ''' </summary>
    Public Function VendorCreditAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        Dim NbrIDOrFalse As Object
        Dim Ndx As Integer

        On Error GoTo ErrHand
        'just future proofing
        qbCommon.QBOpen("", "", True, False, "", False, True, "")
        Dim TxnDate As String = ""
        Dim DueDate As String = ""
        Dim MemoText As String = ""
        Dim Depart As String = ""

        CommonM.GetFldTrnsNdxIfThere(TxnDate, CommonHeaderM.pgmfDATE, False, False)
        CommonM.FixDate(TxnDate, TxnDate, False, "") 'catches US rather than Canadian
        CommonM.GetFldTrnsNdxIfThere(DueDate, CommonHeaderM.pgmfDUEDATE, False, False)
        CommonM.FixDate(DueDate, DueDate, False, "") 'catches US rather than Canadian
        CommonM.GetFldTrnsNdxIfThere(Depart, CommonHeaderM.pgmfDepartment, False, False)

        NbrIDOrFalse = qbCommon.aQBCom.VendorCreditAddSub(qbCommon.VendorCreditAdd, TheName, "", TheDate, TheRefNo, MemoText, _
                    "", "", "", "", "", "", Nothing, "", "", Nothing, DueDate, Depart, "", pOutReason)
        ' On failure the reason is extended with the name, reference number and record number, and
        ' the user may continue, terminate or cancel.
        If Not NbrIDOrFalse Then
            pOutReason = "Failed to create Vendor Credit " & pOutReason & " Name=" & TheName & " RefNo=" & TheRefNo & " Record#=" & InCntWorkingOn
            ErrLogHandling.DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, _
                                               "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)

        End If
        Ndx = Ndx
        ' Returns the header call's result, so the caller learns whether the vendor credit header
        ' was created.
        Return NbrIDOrFalse
' Errors -2147220725 and 438 resume at the next statement. Any other error is logged as critical
' and the function falls out, returning its default False.
ErrHand:
        Ern = Err.Number : Erd = Err.Description
        Msg = "VendorCredit Add Sub IIF Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        If Err.Number = -2147220725 OrElse Ern = 438 Then Resume Next
        ErrLogHandling.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & Msg, _
     "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
    End Function

    ''' <summary>
    ''' Reads the item from the split-line row into qbCommon.Item, requires an existing vendor
    ''' credit header, reverses the sign of the line amount, and passes the line to
    ''' DoCommonPurchaseLineAdd. The result is True only when that line add succeeds.
    ''' </summary>
    Public Function VendorCreditLineAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        Dim VendorCreditLineRet As Object

        On Error GoTo ErrHand
        CommonM.GetIfThere(qbCommon.Item, CommonHeaderM.sNdxAR, CommonHeaderM.pgmfInvItem, CommonM.Flds, False, 0, False, True, True, "")
        WhereAT = "BLASIIF, Enter "
        ' Without a header the line cannot be attached, so the record is logged and skipped,
        ' returning False.
        If qbCommon.VendorCreditAdd Is Nothing Then
            Msg = "Unable to do VendorCredit, VendorCredit add was not set Rec# =" & InCnt
            pOutReason = Msg
            ErrLogHandling.DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
            GoTo SkipAdd
        End If
        ' The amount is negated in place in the shared Flds array and rewritten with two decimals,
        ' for example "-25.5" becomes "25.50", before DoCommonPurchaseLineAdd reads it.
        If CommonHeaderM.sNdxAR(CommonHeaderM.pgmfAMOUNT) > -1 Then CommonM.D = -Val(CommonM.Flds(CommonHeaderM.sNdxAR(CommonHeaderM.pgmfAMOUNT))) : CommonM.Flds(CommonHeaderM.sNdxAR(CommonHeaderM.pgmfAMOUNT)) = Format(CommonM.D, "0.00")

        If Not DoCommonPurchaseLineAdd(qbCommon.VendorCreditAdd, pOutReason) Then GoTo SkipAdd
        VendorCreditLineRet = True
        WhereAT = "BLASIIF, Exit " & VendorCreditLineRet
' Both the skip path and the success path log here; VendorCreditLineRet is still Nothing on the
' skip path, which returns False.
SkipAdd:
        CommonM.fnDebug("Vendor Credit Line Add Sub IIF Exit " & VendorCreditLineRet & " " & pOutReason, 5, False, True, True, False, "")
        Return VendorCreditLineRet
' Error -2147220725 resumes at the next statement. Any other error is logged with the record
' number and the function returns its default False.
ErrHand:
        Ern = Err.Number : Erd = Err.Description
        Msg = "VendorCredit Line Add Sub err " & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        If Ern = -2147220725 Then Resume Next
        Msg = "Not able to process this trans rec#" & InCnt & vbCrLf & Msg
        ErrLogHandling.DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, _
            "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
    End Function

End Module
