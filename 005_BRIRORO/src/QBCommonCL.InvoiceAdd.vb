' Builds QuickBooks Online sales documents one header and one line at a time. InvoiceLineAddSub
' and EstimateLineAddSub hand off to SalesDocLineAddSub, which checks the tax code, creates the
' header through InvoiceAddSub or EstimateAddSub while the shared Doing flag is not "L", and then
' appends an item line to the caller's line list. InvoiceAddSub needs a customer name or id and,
' unless duplicates are allowed, rejects a reference number that already exists; it then resolves
' a customer id from the name and passes everything to QBAPICommonSalesAddSub with type "I".
' SalesCommonAddSub follows the same path for a request object taken from RequestMsgSet. Both
' header routines set Doing to "L", so later line calls for the same document skip the header.
' Option Compare Text makes every string comparison here case-insensitive, including the Doing and
' document-type tests.
Option Compare Text

Imports BRIRORO.QBAPIV3Cl
Imports System.Web
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.Services
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Xml
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.QueryFilter
Imports DevDefined.OAuth
Imports System.Web.Configuration
Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.Exception
Imports System.Web.UI
Imports BRIRORO.CommonStubNew

Partial Public Class QBCommonCL

    ''' <summary>
    ''' Holds the request object from the latest SalesCommonAddSub. It is assigned only after
    ''' QBAPICommonSalesAddSub returns, so an exit through that method's error handler with Return
    ''' False leaves the earlier value in place.
    ''' </summary>
    Public TrnsAddObj As Object

    ''' <summary>
    ''' Declared as Object, so members such as CustomerRef are resolved at run time against whatever
    ''' RequestMsgSet.AppendSalesCommonAddRq returns.
    ''' </summary>
    Public SalesCommonAdd As Object


    ''' <summary>
    ''' Creates one invoice header and returns QBAPICommonSalesAddSub's result. Each early exit
    ''' (stop flag, blank customer, duplicate reference number) returns False; all but the stop flag
    ''' explain why in pOutReason. pOutInListID and pOutAddObj are ByRef outputs: the first gets the
    ''' customer id looked up from pName when it was blank, the second the new Invoice.
    ''' </summary>
    Public Function InvoiceAddSub(Optional ByRef pName As String = "", Optional ByVal pDate As String = "",
                                  Optional ByVal pMemo As String = "", Optional ByVal pCustomerMsg As String = "",
                                  Optional ByVal pPending As String = "",
                                  Optional ByRef pOutInListID As String = "",
                                  Optional ByVal pTemplate As String = "",
                                  Optional ByVal pTemplateListid As String = "", Optional ByVal pShipMethod As String = "",
                                  Optional ByVal pTrackingNum As String = "", Optional ByVal pRep As String = "",
                                  Optional ByVal pClass As String = "",
                                  Optional ByVal pClassListID As String = "", Optional ByVal pPONum As String = "",
                                  Optional ByVal pTerms As String = "",
                                  Optional ByVal pRefNo As String = "", Optional ByVal pAllowBlankRefNO As Boolean = False,
                                  Optional ByVal pSetToPrint As Boolean = False, Optional ByVal pSetToEmail As Boolean = False,
                                  Optional ByVal pPrintStatus As String = "",
                                  Optional ByVal pEmailStatus As String = "", Optional ByVal pBAddrAR() As String = Nothing,
                                  Optional ByVal pSAddrAR() As String = Nothing,
                                  Optional ByRef pOutAddObj As Intuit.Ipp.Data.Invoice = Nothing,
                                  Optional ByVal pClearAddObj As Boolean = True,
                                  Optional pShipDate As String = "", Optional pDueDate As String = "", Optional pAccntRec As String = "",
                                  Optional pOutInAccntRecId As String = "",
                                  Optional pTaxCode As String = "", Optional pTaxCodeId As String = "", Optional pTaxItem As String = "",
                                  Optional pTaxAmt As Decimal = 0.00, Optional pDoTax As Boolean = True, Optional pTaxIncludedStr As String = "",
                                Optional pTaxLetQBODo As Boolean = False, Optional ByRef pCFAR() As String = Nothing,
                                Optional ByVal pAllowDupDocNum As Boolean = False,
                                Optional ByVal pIncludeQueryParam As List(Of String) = Nothing,
                                Optional pAllowIPNPayment As Boolean = True, Optional ByVal pEmailAddr As String = "",
                                Optional ByVal pDepartment As String = "", Optional ByVal pDepartmentId As String = "",
                                Optional ByVal pCurrencyCode As String = "", Optional ByVal pExchangeRate As String = "",
                                Optional ByVal pAsOfDate As Date = Nothing, Optional pDepositStr As String = "", Optional pAllowCreditCardPayment As Boolean = True, Optional pAllowACHPayment As Boolean = True, Optional pAllowOnlinePayment As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean

        Dim mCount As Integer = 0
        Dim Ck2Key As String = ""
        Dim Ck2Val As String = ""

        ' Armed before any work, so a fault anywhere below goes to ErrorHandler. For certain error
        ' numbers the handler resumes at the statement after the fault.
        On Error GoTo ErrorHandler

        Dim PrintStatus As String
        Dim EmailStatus As String

        Dim Pending As Object

        ' The entry trace records the customer, tax, print, email and currency arguments before
        ' anything is validated.
        Dim TS As String = "Invoice Add Sub Enter " & pName & "/" & pOutInListID &
            " email=" & pEmailAddr & " TaxAmt=" & pTaxAmt &
            " Let QuickBooks Online Do=" & pTaxLetQBODo &
            " TaxCode=" & pTaxCode & "TaxCodeId=" & pTaxCodeId &
            " taxamt=" & pTaxAmt & " TaxItem=" & pTaxItem & " DoTax=" & pDoTax & " To Print=" & pSetToPrint & "/" & pPrintStatus &
            " To Email=" & pSetToEmail & "/" & pEmailStatus &
            " Curr=" & pCurrencyCode
        CommonStubNew.fnDebug(TS, 5, False, True, True, False, False)

        ' pOutReason is ByRef, so it is cleared first; a stop-flag exit then reports an empty
        ' reason rather than one left over from the caller.
        pOutReason = ""

        ' A pending stop request ends the call before anything is opened or built. RetB becomes
        ' vbCancel, bStopIgnore is cleared, and the function returns False because InvoiceAddSub
        ' has not been assigned.
        If CommonStubNew.bStop Then
            CommonStubNew.bStopIgnore = False
            CommonStubNew.RetB = vbCancel
            GoTo Xit
        End If

        ' With pClearAddObj True, the default, the shared LineAR list starts empty, so lines from
        ' an earlier invoice in the same run are not carried into this one. With False, LineAR
        ' keeps its lines; pOutAddObj is still replaced by the New Invoice step unless the call
        ' exits early.
        If pClearAddObj Then
            pOutAddObj = Nothing
            LineAR = New List(Of Intuit.Ipp.Data.Line) 'clear in case several invoices done inside same request
        End If

        ' An explicit status string wins; otherwise the boolean picks "NeedToPrint", and with
        ' neither the status stays empty. Example: pPrintStatus "" with pSetToPrint True gives
        ' "NeedToPrint", while any non-blank pPrintStatus is used as given whatever the boolean
        ' says.
        PrintStatus = ""
        If pPrintStatus <> "" Then
            PrintStatus = pPrintStatus
        Else
            If pSetToPrint Then PrintStatus = "NeedToPrint"
        End If

        ' Same precedence as the print status, with "NeedToSend" as the boolean's value.
        EmailStatus = ""
        If pEmailStatus <> "" Then
            EmailStatus = pEmailStatus
        Else
            If pSetToEmail Then EmailStatus = "NeedToSend"
        End If

        ''call QBOpen
        Doing = "L"
        Pending = pPending

        TS = ""
        ' QBOpen runs after Doing is set to "L". Later SalesDocLineAddSub calls test that flag to
        ' skip header creation, and it stays set even if this call goes on to fail or find a
        ' duplicate.
        QBOpen(TS, True, False, "", False, True, "XML", "")

        On Error GoTo ErrorHandler
        pOutReason = ""

        ' A customer name or a customer id is required; with both blank the call returns False
        ' with a reason and nothing is sent.
        If pName = "" AndAlso pOutInListID = "" Then
            pOutReason = "Name and id are blank"
            GoTo Xit
        End If
        ' The duplicate check runs only when a reference number is given and duplicates are not
        ' allowed. It queries invoices by pRefNo alone. Any match leaves the first invoice in
        ' InvoiceRet and returns False with the count, e.g. two existing invoices with that number
        ' give "Duplicate Transaction Document(s) Found count=2".
        If pRefNo <> "" AndAlso Not pAllowDupDocNum Then
            ' qbInvoice is this same instance, so the query result lands in this object's
            ' InvoiceRetList, which the next test reads directly.
            Dim qbInvoice As QBCommonCL = Me
            qbInvoice.InvoiceRetList = QBAPIInvoiceQuerySub(Nothing, "", "", "", pRefNo, "", "", "", "", "", "", "", "",
                                                            Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                            "", "", Nothing, Nothing, "", False, False, "", False, pOutReason)
            If InvoiceRetList IsNot Nothing AndAlso InvoiceRetList.Count > 0 Then
                InvoiceRet = InvoiceRetList(0)
                pOutReason = "Duplicate Transaction Document(s) Found count=" & InvoiceRetList.Count
                GoTo Xit 'found dup
            End If
        End If

        ' A fresh Invoice replaces whatever pOutAddObj held, whatever pClearAddObj was, and its
        ' CustomerRef is filled below from the id or the name.
        pOutAddObj = New Intuit.Ipp.Data.Invoice

        pOutAddObj.CustomerRef = New ReferenceType

        ' Without an id, customers are queried by name and the first match's Id is used. It is
        ' written back to the caller through the ByRef pOutInListID. With no match the id stays
        ' blank and only the name reaches QBSetValRN.
        If pOutInListID = "" Then
            'PROD-6321 : Payload Null when Only Name is passed
            Dim CustomerList As List(Of Intuit.Ipp.Data.Customer) = QBAPICustomerQuerySub(pName, Nothing, Nothing, "", "", "", 0,
                                                                                         Date.MinValue, Date.MinValue, False, False,
                                                                                         Date.MinValue, "")

            If CustomerList IsNot Nothing AndAlso CustomerList.Count > 0 Then
                pOutInListID = CustomerList(0).Id
            End If

            pOutAddObj.CustomerRef.Value = pOutInListID
            QBSetValRN(pOutAddObj.CustomerRef, pName, False, "")
        Else
            ' A given id is used as is; it is not checked against pName, and no name is set on the
            ' reference.
            pOutAddObj.CustomerRef.Value = pOutInListID
        End If

        ' A blank tax-included setting becomes AutoApplyFalse; any other value passes through
        ' unchanged.
        If pTaxIncludedStr = "" Then pTaxIncludedStr = AutoApplyFalse 'PROD-8682   ELSE USES THE EXCEPTION CONTAINER PARAMETER.

        ' All header fields go to QBAPICommonSalesAddSub with type "I" and the new Invoice, and
        ' its Boolean result becomes this function's result. A blank reference number is allowed
        ' when pAllowBlankRefNO or CommonStubNew.FormMainchkRefNoBlankOKChecked is True.
        InvoiceAddSub = QBAPICommonSalesAddSub("I", pOutAddObj, pOutInListID,
                                               pName, pDate, pRefNo, "", False,
                                               pMemo, pCustomerMsg, pBAddrAR, pSAddrAR,
                                               pClass, pClassListID, Nothing, Nothing,
                                               pDueDate, pShipDate, pShipMethod,
                                               Nothing, PrintStatus,
                                               EmailStatus, pAccntRec,
                                               pOutInAccntRecId, "",
                                               "", False, pEmailAddr,
                                               True, pDepartment, pDepartmentId,
                                               True, pTerms, Nothing,
                                               pTaxCode, pTaxCodeId, pTaxAmt,
                                               pTaxLetQBODo, pTaxIncludedStr,
                                               False, pDoTax, Nothing, Nothing, Nothing,
                                               pTemplate, pTemplateListid, pPending,
                                               pAllowBlankRefNO OrElse CommonStubNew.FormMainchkRefNoBlankOKChecked, pPONum, pRep,
                                               False,
                                               Nothing, "", "",
                                               "", "",
                                               "", pTrackingNum,
                                               pAllowDupDocNum,
                                               pIncludeQueryParam,
                                               pAllowIPNPayment, pAllowACHPayment,
                                               pAllowOnlinePayment,
                                               pAllowCreditCardPayment,
                                               pCFAR, "", pCurrencyCode,
                                               pExchangeRate, pAsOfDate,
                                               pDepositStr, "", "",
                                               Nothing, "", False, pOutReason)
' Every exit that does not raise an error passes here. The trace logs the result, which is False
' for the early exits because they never assign it, together with the reason.
Xit:

        Dim TS2 As String = "Invoice Add sub Exit " & InvoiceAddSub & " " & pOutReason
        CommonStubNew.fnDebug(TS2, 5, False, True, True, False, False)

        Exit Function

ErrorHandler:
        ' The error number and description are kept in the shared Ern and Erd fields, and Msg is
        ' built from them.
        Ern = Err.Number : Erd = Err.Description

        Msg = "Invoice Add Sub Err=" & Ern & " " & Erd
        ' For qbErrNotInVer, 438 and 1030 the failing statement is skipped with Resume Next and
        ' the add carries on; the result then comes from whatever later statements assign.
        If Ern = qbErrNotInVer Or Ern = 438 OrElse Ern = 1030 Then
            If MyTesting Then Stop
            Resume Next
        End If
        ' Under MyTesting the debugger halts. If L is still 0 afterwards, Resume retries the
        ' failing statement; any other value falls through to the normal error report.
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
        End If

        Msg = "Unable to complete Invoice add " & vbCrLf & Msg

        ' The full message becomes the caller's reason before the user is asked how to proceed.
        pOutReason = Msg

        Call DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process",
            vbYesNoCancel, vbNo, False, False, True, 1, True, Nothing)
        ' After the prompt, a vbCancel in RetB changes the main form's message text; the function
        ' returns False whichever button was chosen.
        If RetB = vbCancel Then formMainlblMsgText = "Operation aborted (AAQ38)"
        Return False
    End Function

    ''' <summary>
    ''' Adds one item line to pLineAR for the invoice in InvoiceAdd, creating that invoice first unless
    ''' Doing is "L". Returns False with the cause in pOutReason when the header or the line fails.
    ''' </summary>
    Public Function InvoiceLineAddSub(ByRef pName As String, ByRef pLineAR As List(Of Intuit.Ipp.Data.Line),
                                      Optional pDate As String = "", Optional pServiceDate As String = "",
                                      Optional pSetToPrint As String = "", Optional pSetToEmail As String = "",
                                      Optional pItem As String = "", Optional pIsTaxable As Boolean = True,
                                      Optional pQty As String = "", Optional pPrice As String = "", Optional pAmt As String = "",
                                      Optional pDesc As String = "", Optional pUOM As String = "", Optional pDoTax As Boolean = True,
                                      Optional pPending As String = "", Optional pShipMethod As String = "", Optional pTemplate As String = "",
                                      Optional pRep As String = "", Optional pClass As String = "", Optional pClassListID As String = "",
                                      Optional pLineClass As String = "", Optional pLineClassListID As String = "",
                                      Optional pGroup As Boolean = False, Optional pPONum As String = "", Optional pMemo As String = "",
                                      Optional ByRef pOutInListID As String = "", Optional pBlanksOK As Boolean = False,
                                      Optional pRefNo As String = "", Optional pCFAR As Object = Nothing,
                                      Optional ByRef pOutInItemListID As String = "", Optional pTaxCode As String = "",
                                      Optional pInventorySite As String = "", Optional ByRef pOutInTaxCodeId As String = "",
                                      Optional pAllowBlankRefNO As Boolean = False, Optional pTaxableStr As String = "",
                                      Optional pAccntRec As String = "", Optional ByRef pOutInAccntRecId As String = "",
                                      Optional pAllowDupDocNum As Boolean = False, Optional pAmtIncludesTax As Boolean = False,
                                      Optional pIncludeQueryParam As List(Of String) = Nothing,
                                      Optional pDepartment As String = "", Optional pDepartmentId As String = "",
                                      Optional ByRef pOutReason As String = "") As Boolean
        ' pName, pOutInListID, pOutInItemListID, pOutInTaxCodeId, pOutInAccntRecId and pOutReason
        ' are passed on ByRef, so ids and reasons set while adding the header or the line come
        ' back to the caller.
        Return SalesDocLineAddSub("Invoice", pName, pLineAR, pDate, pServiceDate, pSetToPrint, pSetToEmail, pItem, pIsTaxable, pQty, pPrice, pAmt, pDesc, pUOM, pDoTax,
                                  pPending, pShipMethod, pTemplate, pRep, pClass, pClassListID, pLineClass, pLineClassListID, pGroup, pPONum, pMemo,
                                  pOutInListID, pBlanksOK, pRefNo, pCFAR, pOutInItemListID, pTaxCode, pInventorySite, pOutInTaxCodeId,
                                  pAllowBlankRefNO, pTaxableStr, pAccntRec, pOutInAccntRecId, pAllowDupDocNum, pAmtIncludesTax, pIncludeQueryParam,
                                  pDepartment, pDepartmentId, pOutReason)
    End Function

    ''' <summary>
    ''' As InvoiceLineAddSub, for the estimate in EstimateAdd.
    ''' </summary>
    Public Function EstimateLineAddSub(ByRef pName As String, ByRef pLineAR As List(Of Intuit.Ipp.Data.Line),
                                      Optional pDate As String = "", Optional pServiceDate As String = "",
                                      Optional pSetToPrint As String = "", Optional pSetToEmail As String = "",
                                      Optional pItem As String = "", Optional pIsTaxable As Boolean = True,
                                      Optional pQty As String = "", Optional pPrice As String = "", Optional pAmt As String = "",
                                      Optional pDesc As String = "", Optional pUOM As String = "", Optional pDoTax As Boolean = True,
                                      Optional pPending As String = "", Optional pShipMethod As String = "", Optional pTemplate As String = "",
                                      Optional pRep As String = "", Optional pClass As String = "", Optional pClassListID As String = "",
                                      Optional pLineClass As String = "", Optional pLineClassListID As String = "",
                                      Optional pGroup As Boolean = False, Optional pPONum As String = "", Optional pMemo As String = "",
                                      Optional ByRef pOutInListID As String = "", Optional pBlanksOK As Boolean = False,
                                      Optional pRefNo As String = "", Optional pCFAR As Object = Nothing,
                                      Optional ByRef pOutInItemListID As String = "", Optional pTaxCode As String = "",
                                      Optional pInventorySite As String = "", Optional ByRef pOutInTaxCodeId As String = "",
                                      Optional pAllowBlankRefNO As Boolean = False, Optional pTaxableStr As String = "",
                                      Optional pAccntRec As String = "", Optional ByRef pOutInAccntRecId As String = "",
                                      Optional pAllowDupDocNum As Boolean = False, Optional pAmtIncludesTax As Boolean = False,
                                      Optional pIncludeQueryParam As List(Of String) = Nothing,
                                      Optional pDepartment As String = "", Optional pDepartmentId As String = "",
                                      Optional ByRef pOutReason As String = "") As Boolean
        ' Same pass-through with "Estimate". EstimateAddSub is given no receivable-account
        ' arguments, so pAccntRec and pOutInAccntRecId do not reach the estimate header.
        Return SalesDocLineAddSub("Estimate", pName, pLineAR, pDate, pServiceDate, pSetToPrint, pSetToEmail, pItem, pIsTaxable, pQty, pPrice, pAmt, pDesc, pUOM, pDoTax,
                                  pPending, pShipMethod, pTemplate, pRep, pClass, pClassListID, pLineClass, pLineClassListID, pGroup, pPONum, pMemo,
                                  pOutInListID, pBlanksOK, pRefNo, pCFAR, pOutInItemListID, pTaxCode, pInventorySite, pOutInTaxCodeId,
                                  pAllowBlankRefNO, pTaxableStr, pAccntRec, pOutInAccntRecId, pAllowDupDocNum, pAmtIncludesTax, pIncludeQueryParam,
                                  pDepartment, pDepartmentId, pOutReason)
    End Function

    ''' <summary>
    ''' Shared body for both line routines. It checks the tax code, creates the header when Doing is
    ''' not "L", appends one line to pLineAR through QBAPIAddSalesLine, and then adds any line
    ''' custom fields. It returns False at the first failing step, with pOutReason set by that step
    ''' or by the Catch block.
    ''' </summary>
    Private Function SalesDocLineAddSub(ByVal pDocType As String, ByRef pName As String, ByRef pLineAR As List(Of Intuit.Ipp.Data.Line),
                                      Optional pDate As String = "", Optional pServiceDate As String = "",
                                      Optional pSetToPrint As String = "", Optional pSetToEmail As String = "",
                                      Optional pItem As String = "", Optional pIsTaxable As Boolean = True,
                                      Optional pQty As String = "", Optional pPrice As String = "", Optional pAmt As String = "",
                                      Optional pDesc As String = "", Optional pUOM As String = "", Optional pDoTax As Boolean = True,
                                      Optional pPending As String = "", Optional pShipMethod As String = "", Optional pTemplate As String = "",
                                      Optional pRep As String = "", Optional pClass As String = "", Optional pClassListID As String = "",
                                      Optional pLineClass As String = "", Optional pLineClassListID As String = "",
                                      Optional pGroup As Boolean = False, Optional pPONum As String = "", Optional pMemo As String = "",
                                      Optional ByRef pOutInListID As String = "", Optional pBlanksOK As Boolean = False,
                                      Optional pRefNo As String = "", Optional pCFAR As Object = Nothing,
                                      Optional ByRef pOutInItemListID As String = "", Optional pTaxCode As String = "",
                                      Optional pInventorySite As String = "", Optional ByRef pOutInTaxCodeId As String = "",
                                      Optional pAllowBlankRefNO As Boolean = False, Optional pTaxableStr As String = "",
                                      Optional pAccntRec As String = "", Optional ByRef pOutInAccntRecId As String = "",
                                      Optional pAllowDupDocNum As Boolean = False, Optional pAmtIncludesTax As Boolean = False,
                                      Optional pIncludeQueryParam As List(Of String) = Nothing,
                                      Optional pDepartment As String = "", Optional pDepartmentId As String = "",
                                      Optional ByRef pOutReason As String = "") As Boolean
        ' Stays False unless a header or line call sets it, so the tax-code exit returns False.
        Dim QBv3Stat As Boolean = False
        Dim LogIt As String = pDocType & " Line Add Sub entered " & pName & "," & pDate & "," & pItem & " LineClass=" & pLineClass & "///" & pLineClassListID
        fnDebug(LogIt, 5, False, True, True, False, False)
        Try
            ' TaxableTaxCode receives pTaxableStr, pTaxCode and the ByRef pOutInTaxCodeId and
            ' pOutReason. A False result skips both the header and the line.
            If Not TaxableTaxCode(pTaxableStr, pTaxCode, pOutInTaxCodeId, pName, pOutReason) Then GoTo Done
            ' "L" means the header already exists and only a line is wanted.
            If Doing <> "L" Then
                ' The type test is case-insensitive under Option Compare Text, and any value other
                ' than "Estimate" builds an invoice.
                If pDocType = "Estimate" Then
                    QBv3Stat = EstimateAddSub(pName, pDate, pMemo, "", pPending, pOutInListID, pTemplate, "", pShipMethod, "", pRep, pClass, pClassListID, pPONum, "", pRefNo, pAllowBlankRefNO,
                                              pPrintStatus:=pSetToPrint, pEmailStatus:=pSetToEmail, pOutAddObj:=EstimateAdd, pDoTax:=pDoTax, pAllowDupDocNum:=pAllowDupDocNum,
                                              pIncludeQueryParam:=pIncludeQueryParam, pDepartment:=pDepartment, pDepartmentId:=pDepartmentId, pOutReason:=pOutReason)
                Else
                    ' pSetToPrint and pSetToEmail are strings here and go to the status-string
                    ' parameters, which take precedence over the booleans inside InvoiceAddSub.
                    ' The new Invoice comes back into InvoiceAdd through the ByRef pOutAddObj.
                    ' InvoiceAddSub also sets Doing to "L", so the next line for this document
                    ' skips this branch.
                    QBv3Stat = InvoiceAddSub(pName, pDate, pMemo, "", pPending, pOutInListID, pTemplate, "", pShipMethod, "", pRep, pClass, pClassListID, pPONum, "", pRefNo, pAllowBlankRefNO,
                                             pPrintStatus:=pSetToPrint, pEmailStatus:=pSetToEmail, pOutAddObj:=InvoiceAdd, pAccntRec:=pAccntRec, pOutInAccntRecId:=pOutInAccntRecId,
                                             pDoTax:=pDoTax, pAllowDupDocNum:=pAllowDupDocNum, pIncludeQueryParam:=pIncludeQueryParam, pDepartment:=pDepartment,
                                             pDepartmentId:=pDepartmentId, pOutReason:=pOutReason)
                End If
                ' The header call has already set pOutReason.
                If Not QBv3Stat Then GoTo Done
            End If
            ' A cleared item result keeps the previous line's item from carrying over.
            ORItemRet = Nothing
            ' The line is appended to pLineAR, the list the caller passed in. Since the header has
            ' either succeeded or been skipped, QBv3Stat now reflects only this line.
            QBv3Stat = QBAPIAddSalesLine(ORItemRet, pLineAR, pItem, pOutInItemListID, pDesc, pPrice, pQty, pAmt, Nothing,
                                         pTaxCode, pOutInTaxCodeId, "", pServiceDate, pLineClass, pLineClassListID, Nothing, Nothing, Nothing,
                                         Nothing, False, "", pGroup, pAmtIncludesTax, pOutReason)
            ' Custom fields are attached only when the line was added, bQBLineDEsNotSupported is
            ' False and pCFAR was supplied; QBCustomerFields.DEAddSub applies them to
            ' InvoiceLineAdd.
            If QBv3Stat AndAlso Not bQBLineDEsNotSupported AndAlso Not IsNothing(pCFAR) Then QBCustomerFields.DEAddSub(InvoiceLineAdd, pCFAR, "")
        Catch ex As Exception
            ' Any exception marks the call as failed. The reason is built from the document type,
            ' Err.Number, the exception message and any inner message, e.g. "Invoice Line Add Sub
            ' Err=5 " followed by both messages.
            QBv3Stat = False
            pOutReason = pDocType & " Line Add Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Stop
            ' The reported detail is tab-separated: ERROR, InCntWorkingOn, TheName and the reason.
            ' The function still returns False after the prompt.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
' Every path ends here, including the GoTo exits from inside the Try, so the exit trace and the
' return value come from one place.
Done:
        LogIt = pDocType & " Line Add Sub Exit " & QBv3Stat & " " & pOutReason
        fnDebug(LogIt, 5, False, True, True, False, False)
        Return QBv3Stat
    End Function

    ''' <summary>
    ''' Creates a sales header of type pType on a request object appended to RequestMsgSet and
    ''' returns QBAPICommonSalesAddSub's result. Unlike InvoiceAddSub, it has no stop-flag,
    ''' blank-customer or duplicate-reference check. On a normal exit TrnsAddObj is left pointing at
    ''' the request object.
    ''' </summary>
    Public Function SalesCommonAddSub(ByVal pType As String, Optional ByVal pName As String = "", Optional ByVal pDate As String = "", Optional ByRef pMemo As String = "",
  Optional ByVal pPending As String = "",
  Optional ByRef pOutInListId As String = "", Optional ByVal pTemplate As String = "", Optional ByRef pTemplateListid As String = "", Optional ByVal pShipMethod As String = "",
  Optional ByVal pRep As String = "", Optional ByVal pClass As String = "", Optional ByRef pClassListID As String = "", Optional ByVal pPONum As String = "",
  Optional ByRef pTerms As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pAllowBlankRefNO As Boolean = False, Optional ByVal pSetToPrint As Boolean = False,
  Optional ByVal pSetToEmail As Boolean = False, Optional ByVal pPrintStatus As String = "", Optional ByVal pEmailStatus As String = "", Optional ByVal pCFAR() As String = Nothing, Optional ByVal pCurrencyCode As String = "",
  Optional ByVal pExchangeRate As String = "", Optional ByVal pAsOfDate As Date = Nothing, Optional ByVal pTaxCode As String = "", Optional ByRef pOutReason As String = "") As Boolean

        Dim mCount As Integer = 0
        Dim Ck2Key As String = ""
        Dim Ck2Val As String = ""

        On Error GoTo ErrorHandler

        Dim PrintStatus As String
        Dim EmailStatus As String

        Dim Pending As Object

        Dim TS As String = "SalesCommon Add Sub " & pName
        CommonStubNew.fnDebug(TS, 5, False, True, True, False, False)

        ''call QBOpen
        PrintStatus = ""
        ' Same precedence as in InvoiceAddSub: explicit print and email status strings win over
        ' the booleans.
        If pPrintStatus <> "" Then
            PrintStatus = pPrintStatus
        Else
            If pSetToPrint Then PrintStatus = "NeedToPrint"
        End If

        EmailStatus = ""
        If pEmailStatus <> "" Then
            EmailStatus = pEmailStatus
        Else
            If pSetToEmail Then EmailStatus = "NeedToSend"
        End If
        ' Doing is set to "L" here too, so line calls made after this one do not create a header.
        Doing = "L"
        Pending = pPending

        TS = ""
        QBOpen(TS, True, False, "", False, True, "XML", "")

        On Error GoTo ErrorHandler
        pOutReason = ""

        ' The request object is held in the late-bound SalesCommonAdd field, so each member set
        ' below is resolved at run time.
        SalesCommonAdd = RequestMsgSet.AppendSalesCommonAddRq

        ' With no id, a name gives a new CustomerRef carrying only that name; with both blank, no
        ' customer reference is set. With an id, the request object's existing CustomerRef gets it
        ' as its Value, and no name is set.
        If pOutInListId = "" Then
            If pName <> "" Then
                SalesCommonAdd.CustomerRef = New ReferenceType With {.name = pName}
            End If
        Else
            SalesCommonAdd.CustomerRef.Value = pOutInListId
        End If

        ' Most optional fields are passed as Nothing, blank or fixed values: tax amount 0, all
        ' four payment-permission flags True, and no customer message, billing or shipping
        ' address. Blank reference numbers are allowed as in InvoiceAddSub.
        SalesCommonAddSub = QBAPICommonSalesAddSub(pType, SalesCommonAdd, pOutInListId,
                                                   pName, pDate, pRefNo, "", False,
                                                   pMemo, Nothing, Nothing, Nothing,
                                                   pClass, pClassListID, Nothing, Nothing,
                                                   Nothing, Nothing, pShipMethod,
                                                   Nothing, PrintStatus,
                                                   EmailStatus, Nothing,
                                                   Nothing, "",
                                                   "", False, Nothing,
                                                   True, Nothing, Nothing, True,
                                                   pTerms, Nothing,
                                                   pTaxCode, Nothing, 0D, False,
                                                   "",
                                                   False, True, Nothing, Nothing, Nothing,
                                                   pTemplate, pTemplateListid, pPending,
                                                   pAllowBlankRefNO OrElse CommonStubNew.FormMainchkRefNoBlankOKChecked, pPONum, pRep,
                                                   True, Nothing,
                                                   "", "", "",
                                                   "",
                                                   "", "",
                                                   False, Nothing,
                                                   True, True,
                                                   True,
                                                   True, pCFAR,
                                                   "", pCurrencyCode,
                                                   pExchangeRate, pAsOfDate,
                                                   "", "", "",
                                                   Nothing, "", False, pOutReason)
        ' Reached on a normal exit and after any Resume Next from the handler; the handler paths
        ' that return or exit leave TrnsAddObj unchanged.
        TrnsAddObj = SalesCommonAdd
        Exit Function
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description

        Msg = "SalesCommon Add Sub Err=" & Ern & " " & Erd
        ' Same skip-and-continue rule as InvoiceAddSub for qbErrNotInVer, 438 and 1030.
        If Ern = qbErrNotInVer Or Ern = 438 Or Ern = 1030 Then
            If MyTesting Then Stop
            Resume Next
        End If
        ' Under MyTesting, the value of L set in the debugger picks the action. 0 retries the
        ' statement, 1 exits with the current result, 2 skips the statement, and any other value
        ' falls through to the report.
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Exit Function
            If L = 2 Then Resume Next
            mCount = mCount
        End If

        Msg = "Unable to complete SalesCommon add " & vbCrLf & Msg

        pOutReason = Msg

        Call DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process",
            vbYesNoCancel, vbNo, False, False, True, 1, True, Nothing)
        ' pOutReason already carries the message. A vbCancel in RetB after the prompt changes the
        ' main form's text, and the function returns False either way.
        If RetB = vbCancel Then formMainlblMsgText = "Operation aborted (AAQ38)"
        Return False
    End Function

End Class
