' Updates an existing customer and adds a line to a sales receipt through the Intuit IPP data
' classes, with the requests themselves built by QBAPIV3Cl. Each public function logs entry and
' exit through fnDebug at level 5, returns a Boolean status and reports the cause of a failure in
' pOutReason. The customer update needs the Id and sync token of the version being changed. The
' sales line path first settles the line's tax code through TaxableTaxCode, then calls
' SalesReceiptAddSub unless the shared Doing flag is "L", then adds the line. Option Compare Text
' makes every string comparison here case-insensitive, so "l" and "yes" match like "L" and "YES".
Option Compare Text
Imports System.Diagnostics.Eventing.Reader
Imports System.Linq.Expressions
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.DataService

Partial Public Class QBCommonCL


    ''' <summary>
    ''' Returns True only when QBAPICustomerModSub reports success; the updated customer comes back
    ''' in pOutRetObj and any failure text in pOutReason.
    ''' </summary>
    Function CustomerModSub(ByRef pListID As String, pEditSequence As String, Optional pName As String = "", 
                            Optional pNotes As String = "", Optional pAccntNo As String = "",
                            Optional pParent As String = "", Optional pParentId As String = Nothing, 
                            Optional pLName As String = Nothing, Optional pFName As String = Nothing, Optional pMName As String = Nothing, 
                            Optional pSalutation As String = "", Optional pSuffix As String = "",
                            Optional pCompany As String = Nothing, Optional pPhone As String = Nothing, 
                            Optional pPhoneAlt As String = Nothing, Optional pPhoneMobile As String = Nothing, 
                            Optional pFax As String = Nothing, Optional pBAddrAR() As String = Nothing, 
                            Optional pSAddrAR() As String = Nothing, Optional pEmail As String = Nothing, 
                            Optional pWeb As String = Nothing, Optional pActive As String = Nothing, 
                            Optional pContact As String = Nothing, Optional pContactAlt As String = Nothing, 
                            Optional pTaxCode As String = Nothing, Optional pTaxCodeId As string = Nothing,
                            Optional pIsTaxableStr As String = "", Optional pIsJob As Boolean = False, 
                            Optional pBillWithParent As Boolean = False, Optional pPaymentMethod As String = Nothing, Optional pPaymentMethodId as String = Nothing,
                            Optional pTerms As String = Nothing, Optional pTermsId as String = Nothing, 
                            Optional pDeliveryMethod As String = Nothing, Optional pResaleNum As String = Nothing, 
                            Optional pSparse As Boolean = True,
                            Optional pRep As String = "", Optional pType As String = "", Optional pPager As String = "",
                            Optional pLimit As String = "", Optional pTaxItem As String = "",
                            Optional pCreditCardName As String = "", Optional pCreditCardAddr As String = "",
                            Optional pCreditCardPostal As String = "", Optional pCreditCard As String = "",
                            Optional pCreditCardDate As String = "", Optional pCreditCardMM As String = "",
                            Optional pCreditCardYYYY As String = "", Optional ByRef pOutEditSequence As String = "",
                            Optional ByRef pOutRetObj As Customer = Nothing, Optional pDisplayName As String = "",
                            Optional ByRef pOutReason As String = "") As Boolean
        ' Output arguments are cleared first so a caller reusing its variables never sees values
        ' from an earlier call, even on the early exit below.
        pOutReason = ""
        pOutEditSequence = ""
        pOutRetObj = Nothing
        Dim TaxCodeNdx As Integer
        Dim QBv3Stat As Boolean
        Dim WhereAt As String
        Dim LogIt As String
        Dim Doing As String
        Try
            LogIt = "Customer Mod Sub " & pListID
            fnDebug(LogIt, 5)
            ' The update addresses one record version by Id and SyncToken, so without either it
            ' returns False before opening a connection or building a request.
            If ( pListID = "") Or (pEditSequence = "") Then
                pOutReason = "ListID and/or EditSequence is missing "
                GoTo Done
            End If
            Doing = ""
            QBOpen(Doing)
            ' A fresh Customer is created on each call, so it carries only the Id and SyncToken
            ' set here plus whatever QBAPICustomerModSub fills in from the arguments.
            QBAPIV3Cl.CustomerMod = New Intuit.Ipp.Data.Customer
            QBAPIV3Cl.CustomerMod.Id = pListID
            QBAPIV3Cl.CustomerMod.SyncToken = pEditSequence
            ' The sparse argument is the literal True, and the rep is the only one of the pager,
            ' limit, tax item and credit card arguments that is forwarded.
            QBv3Stat = QBAPIV3Cl.QBAPICustomerModSub(pOutRetObj, QBAPIV3Cl.CustomerMod, pName,
                      pLName, pFName, pMName, pSalutation, pSuffix, pCompany,
                      pParent, pParentId, pPhone, pPhoneAlt, pPhoneMobile, pFax, pBAddrAR, pSAddrAR,
                      pEmail, pWeb, pActive, pContact, pContactAlt, pTaxCode, pTaxCodeId, pIsTaxableStr, pNotes,
                      pIsJob, pBillWithParent, pPaymentMethod, pPaymentmethodId, pTerms, pTermsId, pDeliveryMethod,
                      pResaleNum, pAccntNo, True, pRep, "", "", "", pDisplayName, Nothing, pOutReason)
            ' Keeps the returned customer on QBAPIV3Cl as well, so other class code can read the
            ' last result without the ByRef argument.
            QBAPIV3Cl.CustomerRet = pOutRetObj
        Catch ex As Exception
            ' Ern and Erd are class-level fields, so the last error number and text stay readable
            ' after this call returns.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Customer Mod Sub " & "Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            WhereAt = Right(ex.StackTrace, 10)
            If MyTesting = True Then Stop
            Msg = "Unable to complete Customer Mod " & vbNewLine & pOutReason
            ' The reason is replaced by the user-facing message, which still contains the error
            ' number, the message and any inner exception text.
            pOutReason = Msg
            pOutReason = Msg
            Call DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
            ' RetB is shared state set by DoErrorsNoReturnStd; choosing Cancel only changes the
            ' main form label text and does not alter the return value.
            If RetB = vbCancel Then formMainlblMsgText = "Operation aborted (CMD38)"
        End Try
        ' Reached on a missing Id, on success and after an exception; QBv3Stat stays False unless
        ' QBAPICustomerModSub returned True.
        Done: LogIt = "Customer Mod Sub Exit " & QBv3Stat & " " & pOutReason
        fnDebug(LogIt, 5)
        Return QBv3Stat
    End Function

    ''' <summary>
    ''' The tax code of a sales line whose taxable flag is "Yes", "True" or "1": with no tax code or Id,
    ''' the default tax code; with an Id, that Id's code name. Any other flag leaves pTaxCode as passed.
    ''' False, with the cause in pOutReason, when the Id is not in the tax code list.
    ''' </summary>
    Private Function TaxableTaxCode(ByVal pTaxableStr As String, ByRef pTaxCode As String, ByVal pTaxCodeId As String,
                                    ByVal pName As String, ByRef pOutReason As String) As Boolean
        Dim TaxCodeNdx As Integer
        ' Only the first character of the flag is checked, so "yes", "T" and "10" all count as
        ' taxable, while "", "No" or "False" return True with pTaxCode left untouched.
        If pTaxableStr = "" OrElse Not (pTaxableStr.ToUpper.StartsWith("Y") OrElse pTaxableStr.ToUpper.StartsWith("T") OrElse pTaxableStr.ToUpper.StartsWith("1")) Then Return True
        ' With a tax code name but no Id, neither branch runs and the passed name is kept.
        If pTaxCode = "" AndAlso pTaxCodeId = "" Then
            pTaxCode = TaxCodeTaxDefault
        ElseIf pTaxCodeId <> "" Then
            TaxCodeNdx = GetTaxCodeNdx("", False, pTaxCodeId, "")
            ' A negative index from the Id lookup means the Id was not found; the reason names
            ' both the Id and the line's customer.
            If TaxCodeNdx < 0 Then
                pOutReason = "Tax Code Id not found " & pTaxCodeId & " " & pName
                Return False
            End If
            pTaxCode = TaxCodeAR(TaxCodeNdx)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the status from QBAPIAddSalesLine, or False when the tax code cannot be resolved,
    ''' when SalesReceiptAddSub fails, or after an unhandled error.
    ''' </summary>
    Function SalesReceiptLineAddSub(ByRef pName As String, ByRef pLineAR As List(Of Intuit.Ipp.Data.Line),
                       Optional pDate As String = "", Optional pRefno As String = "",
                       Optional pMemo As String = "",
                       Optional pItem As String = "", Optional pQty As String = "", Optional pPrice As String = "",
                       Optional pAmt As String = "",
                       Optional pDesc As String = "",
                       Optional pDoTax As Boolean = True, Optional pPending As String = "",
                       Optional ByRef pShipMethod As String = "", Optional pTemplate As String = "",
                       Optional ByRef pTemplateListId As String = "",
                       Optional pRep As String = "", Optional pClass As String = "",
                       Optional ByRef pClassListID As String = "", Optional pLineClass As String = "",
                       Optional ByRef pLineClassListID As String = "", Optional pServiceDate As String = "",
                       Optional pGroup As Object = False,
                       Optional ByRef pOutInListID As String = "", Optional pCFAR As Object = Nothing,
                       Optional ByRef pOutInItemListID As String = "",
                       Optional pTaxCode As String = "",
                       Optional ByRef pOutInTaxCodeId As String = "",
                       Optional pTaxableStr As String = "",
                       Optional pSetToPrint As Boolean = False, Optional pPrintStatus As String = "",
                       Optional pSetToEmail As Boolean = False,
                       Optional pEmailStatus As String = "", Optional pInventorySite As String = "",
                       Optional pTerms As String = "", Optional pAllowBlankRefNO As Boolean = False,
                       Optional pPoNum As String = "",
                       Optional pAccntRec As String = "", Optional ByRef pOutInAccntRecId As String = "",
                       Optional pDepartment As String = "", Optional pDepartmentId As String = "",
                       Optional pPaymentMethod As String = "",
                       Optional ByRef pOutInPaymentMethodId As String = "",
                       Optional pUOM As String = "", Optional pAllowDupDocNum As Boolean = False,
                       Optional pIncludeQueryParam As List(Of String) = Nothing,
                       Optional pAmtIncludesTax As Boolean = False,
                       Optional ByRef pOutReason As String = "") As Boolean
        Dim QBv3Stat As Boolean
        ' False converts to 0 under implicit conversion, so these integers start at zero.
        Dim B As Integer = False
        Dim CF As Integer = False
        Dim CFNdx As Integer = False
        Dim PR As Integer = False
        Dim PrjNdx As Integer = False
        Dim ClsNdx As Integer = False
        Dim Test As String = ""
        Dim LocalTaxCodeRef As String = ""
        Dim LocalReason As String = ""
        Dim ListID As String = ""
        Dim EditSequence As String = ""
        ' Errors go to the CSRLAS label at the end of the function rather than to a Try block.
        On Error GoTo CSRLAS
        Dim LogIt As String = "Sales Recipt Line Add Sub entered," & pName & "," & pDate & " TaxIncl=" & pAmtIncludesTax
        fnDebug(LogIt, 5)
        ' pTaxCode is ByVal here, so the resolved name changes only the value passed on to
        ' QBAPIAddSalesLine. The Id goes in by value, so pOutInTaxCodeId is not changed at this
        ' step.
        If Not TaxableTaxCode(pTaxableStr, pTaxCode, pOutInTaxCodeId, pName, pOutReason) Then GoTo Done
        ' Doing is shared class state, not a local; when it holds "L" (or "l", given Option
        ' Compare Text) SalesReceiptAddSub is skipped and only the line is added.
        If Doing <> "L" Then
            If SalesReceiptAddSub(pName, pDate, "", Nothing, Nothing, pPending,
                  pOutInListID, pTemplate, LocalReason, pPaymentMethod, pOutInPaymentMethodId, pRep, pClass, pClassListID,
                       "", "", "", "", "",
                       Test, pMemo, "", Nothing, CF, True, "", "", pDepartment, pDepartmentId,
                       "", "", pShipMethod, "", LocalTaxCodeRef, "", "", "", 0, "", True,
                       Nothing, "", "", pAccntRec, pOutInAccntRecId,
                       pAllowDupDocNum, pIncludeQueryParam, "", "", "", "", Date.MinValue, pOutReason) = False Then
                GoTo Done
            End If
        End If
        LogIt = "Sales Recipt Line Add Sub  2 entered," & pName & "," & pDate & " LineClass=" &
                pLineClass & "///" & pLineClassListID
        fnDebug(LogIt, 5)
        ' ORItemRet is cleared first, so an item from an earlier line cannot be reported for this
        ' one.
        orSalesReceiptLineAdd = New Intuit.Ipp.Data.Line
        ORItemRet = Nothing
        ' The caller's pLineAR list goes to QBAPIAddSalesLine together with the resolved tax code
        ' and the pAmtIncludesTax flag.
        QBv3Stat = QBAPIV3Cl.QBAPIAddSalesLine(ORItemRet, pLineAR, pItem, pOutInItemListID, pDesc,
        pPrice, pQty, pAmt, Nothing,
        pTaxCode, pOutInTaxCodeId, "", pServiceDate, pLineClass, pLineClassListID, Nothing, Nothing, Nothing,
        Nothing, False, "", False,
        pAmtIncludesTax, pOutReason)
        ' Early exits jump here with QBv3Stat still False, its default.
        Done:
        LogIt = "Sales Receipt Line Add Sub Exit " & QBv3Stat & " " & pOutReason
        fnDebug(LogIt, 5)
        ' The explicit Return keeps the normal path from running into the error handler below.
        Return QBv3Stat

        CSRLAS:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Sales Receipt Line Add Sub err=" & Ern & " " & Erd & " " & WhereAt
        ' For the qbErrNotInVer error, execution continues at the statement after the one that
        ' failed, so the function can still end normally.
        If Ern = qbErrNotInVer Then
            LogIt = Msg & " resume next"
            fnDebug(LogIt, 5)
            Resume Next
        End If
        If MyTesting Then
            Stop
            ' In testing mode, Resume retries the statement that failed after the Stop.
            Resume
        End If
        Msg = "Unable to complete Customer Add  " & vbNewLine & Msg
        pOutReason = Msg
        ' After the prompt, execution reaches End Function without a Return, so the function
        ' yields False.
        Call DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (CAAA38)"
        End If

    End Function
End Class
