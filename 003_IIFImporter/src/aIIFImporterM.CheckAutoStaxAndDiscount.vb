' Checks a tax line from the import file against a tax figure worked out from a rate, and adds
' discount lines to QuickBooks transactions. DoCheckAutoSTAX compares the file's tax amount with
' the item tax rate applied to the taxable subtotal. It may ask the user which amount to use, sets
' the transaction's sales tax item through pAddObj, and returns a text code that tells the caller
' whether to exit or go on to add the tax line. LineAddDiscount picks the add object that matches
' the current record's transaction type and passes the line to aQBCom.TrnsDiscountLineAddSub. Both
' work through the module-level retB, Msg and InCnt, and both write a reason into pOutReason.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Utility
Imports Scripting
Imports OAuthAppLib.Infrastructure
Imports RestSharp
Imports BRIRORO
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Services
Imports System.Security.Cryptography.X509Certificates
Imports System.Windows.Forms
Imports MiscSupport
Imports Newtonsoft.Json
Partial Module aIIFImporterM

    ''' <summary>
    ''' Returns a status string, not a Boolean: "EXIT True", "Exit True Cust", "Exit True", "Exit
    ''' False ZeroTax Code", "Exit False" or "GoTo ADDTAXLINE". Callers receive exactly these texts.
    ''' Most ByRef arguments are outputs written here.
    ''' </summary>
    Private Function DoCheckAutoSTAX(ByRef pAddObj As Object, ByRef dItemTaxRate As Double, ByRef pPrice As String, ByRef useTaxAmt As Double, ByRef dSPLTaxRate As Double, ByRef dSPLTaxAmtCalc As Double, ByRef dSubTotal As Double, ByRef dSPLTaxAmt As Double, ByRef dItemTaxAmtCalc As Double, ByRef pAmt As String, ByRef dTrnsTotalAmt As Double, ByRef sItemTaxRate As String, Optional ByRef pOutReason As String = "") As String

        Dim I As Integer
        Dim sDoCheckAutoSTAXExit As String

        sDoCheckAutoSTAXExit = ""
        On Error GoTo ErrorHandler
        retB = 0
        pOutReason = ""
        fnDebug("Do Check Auto STAX entered ")
        With FormMain
            ' The rate arrives as a percent string, so "8.25" gives a working rate of 0.0825, and
            ' the text handed back to the caller becomes "8.25%".
            dItemTaxRate = Val(sItemTaxRate) / 100
            sItemTaxRate = sItemTaxRate & "%"
            I = I
            ' Starts from the shared taxable amount. Each branch below replaces it with the total
            ' minus the tax amount, but only while TaxableTrnsAmtDbl is zero.
            dSubTotal = TaxableTrnsAmtDbl

            If qbCountry <> "US" Then
                fnDebug("Do Auto Stax " & qbCountry & " sub t/rate=" & CStr(dSubTotal) & "/" & CStr(dItemTaxRate))
            End If

            ' A price ending in "%" marks the file's tax line as rate-based, so its rate is parsed
            ' and the expected amount is recomputed from it. Otherwise the line has only an
            ' amount, its rate is 0, and its calculated amount is set equal to the file amount.
            If Right(pPrice, 1) = "%" Then
                WhereAT = "DAS, ASTAX Have Cust 44444444 "
                ' The file amount is negated. useTaxAmt is overwritten on the mismatch path below.
                useTaxAmt = -FixVal(pAmt, False, True)
                dSPLTaxRate = Val(Replace(pPrice, "%", "")) / 100
                dSPLTaxAmt = -FixVal(pAmt, False, True)
                ' Example: a total of 108.25 and a tax of 8.25 give a subtotal of 100 when no
                ' taxable amount was accumulated.
                dSubTotal = dTrnsTotalAmt - dSPLTaxAmt
                If TaxableTrnsAmtDbl <> 0 Then
                    dSubTotal = TaxableTrnsAmtDbl
                End If
                dSPLTaxAmtCalc = Math.Round(dSPLTaxRate * dSubTotal, 2, MidpointRounding.AwayFromZero)
                D1 = Math.Round(dSubTotal * dSPLTaxRate, 2, MidpointRounding.AwayFromZero)
            Else
                WhereAT = "DAS, ASTAX Have Cust 5555555 "
                dSPLTaxRate = 0
                dSPLTaxAmt = -FixVal(pAmt, False, True)
                dSPLTaxAmtCalc = dSPLTaxAmt
                dSubTotal = dTrnsTotalAmt - dSPLTaxAmt
                If TaxableTrnsAmtDbl <> 0 Then
                    dSubTotal = TaxableTrnsAmtDbl
                End If
                D1 = Math.Round(dSPLTaxAmt, 2, MidpointRounding.AwayFromZero)
            End If

            ' Applies the item's own rate to the same subtotal: a rate of 0.0825 on a subtotal of
            ' 100 gives 8.25.
            dItemTaxAmtCalc = Math.Round(dItemTaxRate * dSubTotal, 2, MidpointRounding.AwayFromZero)

            If qbCountry <> "US" Then
                fnDebug("Do Auto Stax " & qbCountry & "  Item Tax Amt Calc=" & CStr(dItemTaxAmtCalc))
            End If

            ' CommonM.D holds the difference between the file amount and the recomputed amount. In
            ' the amount-only case it is 0, because both values are the same.
            CommonM.D = Math.Round(dSPLTaxAmt - dSPLTaxAmtCalc, 2, MidpointRounding.AwayFromZero)

            ' D1 is reassigned as the item-rate calculation minus the file amount. This Math.Round
            ' uses the default midpoint rule. A file amount of 8.30 against 8.25 gives -0.05,
            ' which triggers the warning below. With chkQBCalcsTaxUse checked, no mismatch warning
            ' is raised.
            D1 = Math.Round(dItemTaxAmtCalc - dSPLTaxAmt, 2)
            WhereAT = "DAS, ASTAX xxxxx "
            If Math.Abs(D1) >= 0.01 AndAlso Not .chkQBCalcsTaxUse.Checked Then
                Msg = "Tax Rate Calculations (" & VB6.Format(dItemTaxAmtCalc, "0.00") & ") do NOT match tax amount (" & dSPLTaxAmt & ") Diff=(" & VB6.Format(D1, "0.00") & "), rec#=" & CStr(InCnt) & vbCrLf
                ' retB starts as vbOK, so when the warning is only logged the file amount is kept.
                ' Only a retB of vbNo after the prompt switches to the calculated amount.
                retB = vbOK
                If DontDispTaxMsgBol = True Then
                    retB = vbYes
                    Msg = Msg & vbCrLf & "Taxable not set on 1 or more SPL, using file tax amount" & vbCrLf
                    WriteErr("WARNING" & vbTab & Msg, False)
                Else
                    If Not .chkIgnoreTaxWarnings.Checked Then
                        DoErrorsNoReturn(Msg, "WARNING" & vbTab & CStr(InCnt) & vbTab & Msg, "Hit Yes to use file amount, No to use calculated amt, Cancel to terminate", MsgBoxStyle.YesNoCancel, 2)
                    Else
                        WriteErr("WARNING" & vbTab & Msg, False)
                    End If
                End If
                If retB = vbNo Then
                    ' Using the calculated amount switches the tax item to the zero-tax item and
                    ' ends with "EXIT True", which skips the zero-tax-code checks below.
                    useTaxAmt = CDbl(VB6.Format(dItemTaxAmtCalc, "0.00"))
                    If qbCountry <> "US" Then
                        fnDebug("Do Auto Stax " & qbCountry & " Amt/Code=" & CStr(useTaxAmt) & "/" & CustTaxCode)
                    End If
                    pAddObj.ItemSalesTaxRef.name = FormMain.cboZeroTaxItem.Text
                    sDoCheckAutoSTAXExit = "EXIT True"
                    GoTo SkipOverErr
                Else
                    ' Keeping the file amount falls through to the zero-tax-code checks at
                    ' ErrorHandler2.
                    useTaxAmt = CDbl(VB6.Format(dSPLTaxAmt, "0.00"))
                End If
            Else
                WhereAT = "DAS, ASTAX Have Cust zzzzzzzzz "
                ' The amounts match here. If the customer tax item is blank or equals Item,
                ' nothing needs forcing and the function exits with "Exit True Cust". The inner
                ' test repeats just those two cases, so the remaining case goes on to force the
                ' tax item and jump to AddTaxLine. That case is equal non-zero rates, a non-zero
                ' pAmt and a different customer tax item.
                If (CustTaxItem <> "" AndAlso CustTaxItem = Item) OrElse (CustTaxItem = "" OrElse (dSPLTaxRate = dItemTaxRate AndAlso dSPLTaxRate <> 0 AndAlso Val(pAmt) <> 0)) Then
                    If (CustTaxItem <> "" AndAlso CustTaxItem = Item) OrElse CustTaxItem = "" Then
                        sDoCheckAutoSTAXExit = "Exit True Cust"
                        GoTo SkipOverErr
                    End If
                    I = I
                    fnDebug("Do Check Auto Stax Forcing 0 tax ")

                    ' Uses the line's Item as the tax reference, and the zero-tax item only when
                    ' Item is blank.
                    If Item <> "" Then
                        pAddObj.ItemSalesTaxRef.name = Item
                    Else
                        pAddObj.ItemSalesTaxRef.name = .cboZeroTaxItem.Text
                    End If
                    GoTo AddTaxLine
                Else
                    I = I
                End If
            End If

' Reached by falling through, either from a mismatch where the file amount was kept or from
' matching amounts that met none of the customer tax item conditions. Nothing jumps to this label.
ErrorHandler2:
            WhereAT = "DAS, ASTAX Force  Tax "

            ' Without a zero-tax item the tax reference cannot be forced, so the user is told
            ' QuickBooks will calculate the tax and a False code is returned. With
            ' chkIgnoreTaxWarnings checked this step is skipped.
            If Len(.cboZeroTaxItem.Text) = 0 AndAlso Not .chkIgnoreTaxWarnings.Checked Then
                Msg = "Zero Sales Tax Code Required, Defaulting to QuickBooks Tax Calculations"
                pOutReason = Msg
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7)
                sDoCheckAutoSTAXExit = "Exit False ZeroTax Code"
                GoTo SkipOverErr
            End If

CodeZeroTax:
            If Not .chkQBCalcsTaxUse.Checked Then
                pAddObj.ItemSalesTaxRef.name = .cboZeroTaxItem.Text
            ElseIf Item <> "" Then
                pAddObj.ItemSalesTaxRef.name = Item
            End If
            ' A line with neither a rate nor an amount needs no tax line, so the function returns
            ' "Exit True". Anything else reaches AddTaxLine with the reason "Fall thru".
            If dSPLTaxRate = 0 AndAlso dSPLTaxAmt = 0 Then
                sDoCheckAutoSTAXExit = "Exit True"
                pOutReason = "No tax"
                GoTo SkipOverErr
            End If
        End With
        pOutReason = "Fall thru"
AddTaxLine:
        ' Both the fall-through and the forced-item jump end here with the same return value.
        ' pOutReason is "Fall thru" only for the fall-through.
        sDoCheckAutoSTAXExit = "GoTo ADDTAXLINE"
SkipOverErr:
        fnDebug("Do Check Auto STAX  Exit " & sDoCheckAutoSTAXExit & " " & pOutReason)
        Return sDoCheckAutoSTAXExit
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Do Check Auto STAX err=" & CStr(Ern) & " " & Erd & ", Rec#=" & CStr(InCnt) & " Where=" & WhereAT
        ' For these two error numbers the request XML is logged and execution resumes after the
        ' failing statement, so the function can still return a normal code.
        If Ern = -2147220725 OrElse Ern = 1030 Then
            fnDebug("Do Auto Stax Not supported " & RequestMsgSet.ToXMLString)
            If MyTesting Then Stop
            Resume Next
        End If
        ' In testing, the debugger stops and the failing statement is retried. Otherwise the error
        ' is reported and "Exit False" is returned through SkipOverErr.
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7)
        sDoCheckAutoSTAXExit = "Exit False"
        If retB = vbCancel Then
            FormMain.lblMsg.Text = "Canceled DAS008199AA"
        End If
        Resume SkipOverErr
    End Function

    ''' <summary>
    ''' Returns False for an unsupported transaction type, or when the call below raises an error,
    ''' because the result is never assigned on those paths. Otherwise it returns whatever
    ''' TrnsDiscountLineAddSub reports.
    ''' </summary>
    Public Function LineAddDiscount(ByRef pCust As Object, Optional ByRef pDate As String = "", Optional ByRef pItem As String = "", Optional ByRef pQty As String = "", Optional ByRef pPrice As String = "", Optional ByRef pAmt As String = "", Optional ByRef pDesc As String = "", Optional ByRef pDoTax As Object = True, Optional ByRef pShipMethod As String = "", Optional ByRef pTemplate As String = "", Optional ByRef pRep As String = "", Optional ByRef pClass As String = "", Optional ByRef pClassListID As String = "", Optional ByRef pPending As String = "", Optional ByRef pGroup As Object = False, Optional ByRef pServiceDate As String = "", Optional ByRef pPONum As String = "", Optional ByRef pMemo As String = "", Optional ByRef pARAccnt As String = "", Optional ByRef pListID As String = "", Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim i As Short
        Dim ilen As Double
        Dim ResultOfTaxCheck As String
        Dim bNewOEDoTaxBol As Boolean
        Dim sTrnsType As String
        Dim AddDiscountOE As Boolean
        Dim sFldNdxName As String
        Dim dOE_Amt, dOELineAmt, dOELineAmtTot As Double
        Dim ItemNdx, iAcctNdx As Short

        retB = 0
        pOutReason = ""

        Call fnDebug("Line Add Sales Tax Entered ")
        GetFldSNdxIfThere(sFldNdxName, pgmfDOCNUM)      'this is the DOCNUM - some crazy vendors use TRNS # to index bills
AddDiscountOELABEL:
        ' The type is read from the current record's TRNSTYPE field and upper-cased, so the file's
        ' capitalisation does not matter. Invoice is compared as a named value and the other types
        ' as literals.
        sTrnsType = UCase(Flds(sNdxAR(pgmfTRNSTYPE)))
        ' Clearing TrnsObj first keeps a previous record's add object from carrying over.
        TrnsObj = Nothing
        If sTrnsType = Invoice Then
            TrnsObj = InvoiceAdd
        ElseIf sTrnsType = "SALES RECEIPT" Then
            TrnsObj = SalesReceiptAdd
        ElseIf sTrnsType = "SALES ORDER" Then
            TrnsObj = SalesOrderAdd
        ElseIf sTrnsType = "ESTIMATE" Then
            TrnsObj = EstimateAdd
        ElseIf sTrnsType = "CREDIT MEMO" Then
            TrnsObj = CreditMemoAdd
        Else
            Msg = "Line Add Sales Tax Invalid Trns Type "
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & CStr(InCnt) & vbTab & vbTab & Msg, "YES to continue, NO to terminate")
            Exit Function
        End If
        ' Passes the literal "Discounts Given" among the arguments. pOutReason is passed ByRef, so
        ' any reason the callee sets reaches this function's caller.
        AddDiscountOE = aQBCom.TrnsDiscountLineAddSub(IPPLineAR, TrnsObj, pCust, pDate, pItem, pQty, pPrice, pAmt, pDesc, pDoTax, pPending, pShipMethod, pTemplate, pRep, pClass, pClassListID, "", "", pServiceDate, pGroup, "", "", "Discounts Given", "", pOutReason)
LineAddDiscountExit:
        fnDebug("Line Add Discount Exit " & CStr(AddDiscountOE) & " " & pOutReason)
        Return AddDiscountOE
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Line Add QuickBooks OE Sales Tax err=" & CStr(Ern) & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg
        ' Errors are reported as CRITICAL, and the current AddDiscountOE value is returned through
        ' the exit label.
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate")
        Resume LineAddDiscountExit
    End Function
End Module
