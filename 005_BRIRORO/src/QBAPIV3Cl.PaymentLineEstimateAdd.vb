' Builds QuickBooks Online payment lines and estimates in memory from mostly string arguments,
' using the Intuit IPP data classes. The payment-line function appends one Line, optionally linked
' to the transaction being paid, to a caller-owned list passed ByRef, so repeated calls build up a
' multi-line payment. The estimate function fills a fresh Estimate returned through pOutEstimate
' with customer, dates, email, tax, notes, class, shipping, addresses, department and terms. Both
' get their service context from QBAPIHouseKeeper before doing any work, and report failure by
' returning False with the text in pOutReason. Option Compare Text makes the = and <> string
' comparisons below case-insensitive.
Option Compare Text
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports System.Xml.Serialization
Imports System.Web
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns True only when pAmt parses as a Decimal and the line has been appended; on failure
    ''' the list is left as it was and pOutReason explains why. Pass pClear True on the first call
    ''' to start a new list.
    ''' </summary>
    Public Shared Function QBAPIPaymentLineAddSub(ByRef plineAR As List(Of Line), Optional pItemName As String = "", Optional pDesc As String = Nothing, Optional pAmt As String = Nothing, Optional pAdd2TotalAmt As String = "",
                                         Optional pClear As Boolean = False, Optional pAllowBlankRefNO As Boolean = False, Optional pAllowDups As Boolean = True,
                                         Optional pPayingNo As String = "", Optional pPayingId As String = "", Optional pPayingType As String = "Invoice", Optional ByRef pOutReason As String = "") _
                                         As Boolean 'Add line to collection
        Dim lRetC As Integer = 0
        Dim sWhereAt As String = ""
        Dim err2b As String = ""
        Dim bRet As Boolean = False

        Dim tCompId As String = ""
        Dim tFilePath As String = ""
        Dim tProfileId As String = ""
        Dim tUN As String = ""
        Dim tDS As String = ""
        Dim tContext As ServiceContext = Nothing
        Dim tService As DataService = Nothing

        ' Runtime errors jump to err0, which may skip the failing statement, retry it in testing,
        ' or report it and leave through bail with False.
        On Error GoTo err0
        pOutReason = ""
        ' The housekeeper runs only while the shared theContext is Nothing, so the first call sets
        ' up a context that later calls reuse; in a web app the realm id comes from the REST
        ' profile.
        If ThisIsAWebApp Then
            tCompId = GetMyRestProfile.RealmId
        End If
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(tCompId, tFilePath, tProfileId, tUN, tDS, theContext, tService, False, Nothing, pOutReason) Then GoTo bail
        End If
        Dim pline As Line
        Dim pDetail As PaymentLineDetail
        Dim err2 As String

        ' A new list is assigned rather than the old one cleared, so any other reference to the
        ' previous list keeps its lines.
        If pClear OrElse plineAR Is Nothing Then
            err2 = "pLinear was nothing - creating now "
            fnDebug(err2, 5, False, True, True, False, False)
            plineAR = New List(Of Line)
        End If

        Dim lnQty As Decimal = 0
        Dim lnPrice As Decimal = 0
        Dim lnAmt As Decimal = 0
        pline = New Line
        pDetail = New PaymentLineDetail

        If Not String.IsNullOrEmpty(pDesc) Then pline.Description = pDesc
        ' An empty, Nothing or non-numeric amount fails here, for example "abc" gives "Invalid Amt
        ' abc" and no line is added; "12.50" gives 12.50. AmountSpecified must be set or the
        ' serializer leaves Amount out.
        If Decimal.TryParse(pAmt, lnAmt) Then
            pline.Amount = lnAmt
            pline.AmountSpecified = True
        Else
            lRetC = 2
            pOutReason = "Invalid Amt " & pAmt
            GoTo bail
        End If
        Dim tLinkTxn As List(Of LinkedTxn)
        Dim tLinkT As LinkedTxn
        Dim tLineAR As List(Of Line)
        ' With a paying id the line is tied to that transaction, an invoice by default through
        ' pPayingType; without one the line carries only amount and description.
        If Not String.IsNullOrEmpty(pPayingId) Then '18 Feb 2017
            tLinkTxn = New List(Of LinkedTxn)
            tLinkT = New LinkedTxn
            tLinkT.TxnId = pPayingId 'And be sure to fill in TxnId property. Txn Ids are not LocalIDs.
            tLinkT.TxnType = pPayingType
            tLinkTxn.Add(tLinkT)
            tLineAR = New List(Of Line)
            ' The link (an invoice, or a credit memo the payment takes) goes into a one-element
            ' LinkedTxn array on the line.
            pline.LinkedTxn = New LinkedTxn(0) {}
            pline.LinkedTxn(0) = tLinkT
            tLineAR.Add(pline)
        Else
        End If
        plineAR.Add(pline)
        'Added 05 Feb 2017 need to add additional total - only way to do is set -> tax -  total - to have RTotal # work off other discount treatments any additional amount just has to be included in AddAmt.
        Dim tAddAmt As Decimal = Nothing
        If pAdd2TotalAmt <> "" Then

        End If
        bRet = True
' Both success and failure pass through here, so every exit is logged at debug level 5 with the
' result and reason.
bail:
        err2 = "AB API Add Payment Line Exit " & CStr(bRet) & " " & pOutReason
        fnDebug(err2, 5, False, True, True, False, False)
        Return bRet
err0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "AB API Add Payment Line Err=" & Ern & " " & Erd
        ' Error 438 (object does not support the property or method) and qbErrNotInVer are treated
        ' as ignorable, and execution continues at the next statement.
        If Ern = qbErrNotInVer OrElse Ern = 438 Then
            If MyTesting Then Stop
            Resume Next
        End If
        ' In testing, the debugger stops and L chooses the outcome: 0 retries the statement, 1
        ' returns False, 2 skips it.
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next
        End If
        Msg = "Unable to complete Payment Line Add " & vbNewLine & Msg
        pOutReason = Msg
        pOutReason = Msg
        ' Any other error is reported to the user, then bail returns False because bRet is still
        ' False; a RetB of 2 also sets an abort message.
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", vbYesNoCancel, vbNo, False, False, True, 1, True, Nothing)
        If RetB = 2 Then formMainlblMsgText = "Operation aborted (ILA38)"
        Resume bail
    End Function
    ''' <summary>
    ''' Returns True only when every step succeeds; an invalid date, a tax code reported as not
    ''' found or an unknown term returns False with pOutEstimate partly filled.
    ''' </summary>
    Public Shared Function QBAPIEstimateAddSub(ByRef pOutEstimate As Estimate, pCustId As String, Optional pName As String = Nothing, Optional pTxnDate As String = Nothing, Optional pDocNum As String = Nothing,
                                             Optional pDoLineTest As Boolean = False, Optional pPrivateNote As String = Nothing, Optional pCustomerMemo As String = Nothing, Optional ByVal pBillAddrAR() As String = Nothing,
                                             Optional pShipAddrAR() As String = Nothing, Optional pClass As String = Nothing, Optional pDueDate As String = Nothing, Optional pShipMethod As String = Nothing, Optional pShipDate As String = Nothing,
                                             Optional pPrintStatus As String = Nothing, Optional pEmailStatus As String = Nothing, Optional pAccntRec As String = Nothing, Optional pAutoDoc As Boolean = False, Optional pEmailAddr As String = Nothing,
                                             Optional pUseEmailByDefault As Boolean = True, Optional pDepartment As String = Nothing, Optional pDepartmentID As String = Nothing,
                                             Optional pTerms As String = Nothing, Optional pTermsID As String = Nothing, Optional pTaxCode As String = Nothing, Optional pTaxCodeID As String = Nothing, Optional pTaxAmt As Decimal = 0,
                                             Optional pDoTax As Boolean = True, Optional pDiscountCode As String = Nothing, Optional pDiscountCodeID As String = Nothing, Optional pDiscountAmt As String = Nothing,
                                             Optional pApplyTaxAfterDiscount As Boolean = False, Optional pStatus As String = "",
                                             Optional ByRef pOutReason As String = "") As Boolean 'Create/export the Estimate to QBO
        Dim lRetC As Integer = 0
        Dim tDat As DateTime
        Dim aQryStr As String = ""
        Dim bRet As Boolean = False
        Dim tTaxLine As Intuit.Ipp.Data.ReferenceType
        Dim tService As DataService = Nothing
        Dim tContext As ServiceContext = Nothing
        Dim tCompId As String = ""
        Dim tFilePath As String = ""
        Dim tProfileId As String = ""
        Dim tUN As String = ""
        Dim tDS As String = ""
        ' Unlike the payment-line function, this always calls the housekeeper and works with its
        ' own local context.
        If Not QBAPIHouseKeeper(tCompId, tFilePath, tProfileId, tUN, tDS, tContext, tService, False, Nothing, pOutReason) Then Return False
        Dim tQueryService As New QueryService(Of TaxCode)(tContext)
        Dim tTCode As TaxCode = Nothing
        Dim aLineId As String = Nothing
        Dim tRefType As Intuit.Ipp.Data.ReferenceType = New Intuit.Ipp.Data.ReferenceType
        ' Any Estimate the caller passed in is replaced.
        pOutEstimate = New Estimate

        pOutEstimate.CustomerRef = New Intuit.Ipp.Data.ReferenceType '02 Dec 2014 move up here
        pOutEstimate.CustomerRef.name = "Chris Placeholder"
        pOutEstimate.CustomerRef.Value = pCustId
        ' The document number is cut to at most 21 characters through QBTrunc.
        If pDocNum IsNot Nothing Then pOutEstimate.DocNumber = QBTrunc(pDocNum, 21, False, "")
        If aIsNotNil(pTxnDate) Then
            ' A bad transaction date returns False at once, before any other field is set.
            If Not Date.TryParse(pTxnDate, tDat) Then
                pOutReason = "Invalid TxnDate " & pTxnDate
                pOutReason = "Invalid date " & pTxnDate
                Return bRet
            End If
            pOutEstimate.TxnDate = tDat
            pOutEstimate.TxnDateSpecified = True
        End If
        If Not pDueDate = "" Then
            If Not Date.TryParse(pDueDate, tDat) Then
                pOutReason = "Invalid Due date " & pDueDate
                lblMsg_Text &= pOutReason
                GoTo bail
            End If
            pOutEstimate.DueDate = tDat
            pOutEstimate.DueDateSpecified = True
        End If

        pOutEstimate.BillEmail = New Intuit.Ipp.Data.EmailAddress
        ' With no address given and pUseEmailByDefault True, the customer's email is looked up by
        ' id; BillEmail is created even when the address ends up empty.
        If pEmailAddr = "" AndAlso pUseEmailByDefault Then
            pEmailAddr = GetEmailFromCustomerId(pCustId, pOutReason)
        End If
        If pEmailAddr <> "" Then
            pOutEstimate.BillEmail.Address = pEmailAddr
        Else
        End If


        '10 Apr 2018
        'Guidance from Intuit is to pass only "zero" or "tax" as the applytaxaftdiscount value.   Once TX calc is turned on and there is any tax on a line - the AATD value MUST be passed, but Intuit MUST ignore it anyway and use what is associated with the line !!
        Dim tTax As Intuit.Ipp.Data.TxnTaxDetail = New Intuit.Ipp.Data.TxnTaxDetail
        ' For a Decimal, <> Nothing means non-zero, so tax detail is built when pTaxAmt is
        ' non-zero or pDoTax is True, which is the default. If the helper returns Nothing, only a
        ' reason containing "not found" stops the estimate; other failures carry on without tax
        ' detail.
        If pTaxAmt <> Nothing OrElse pDoTax Then
            tTax = QBAPITaxLineAdd(pTaxCode, pTaxCodeID, "", "", False, pOutReason)
            If tTax IsNot Nothing Then
                pOutEstimate.TxnTaxDetail = tTax
            Else
                If pOutReason <> "" AndAlso pOutReason.ToLower.Contains("not found") Then GoTo bail
            End If
        End If


        QBSetVal(pOutEstimate.TxnStatus, pStatus, False, False, False, True, False, -4, "") 'mobile sets it

        ' A string compared with <> Nothing is False for both Nothing and "", so empty notes and
        ' memos are not sent.
        If pPrivateNote <> Nothing Then pOutEstimate.PrivateNote = pPrivateNote '05 Feb 2018
        If pCustomerMemo <> Nothing Then 'So just pass it
            pOutEstimate.CustomerMemo = New Intuit.Ipp.Data.MemoRef
            pOutEstimate.CustomerMemo.Value = pCustomerMemo
        End If
        ' The class reference carries only a name, while the ship method sets the same text as
        ' both name and value.
        If Not pClass = Nothing Then
            pOutEstimate.ClassRef = New Intuit.Ipp.Data.ReferenceType
            pOutEstimate.ClassRef.name = pClass
        End If
        If Not pShipMethod = Nothing Then
            pOutEstimate.ShipMethodRef = New Intuit.Ipp.Data.ReferenceType
            pOutEstimate.ShipMethodRef.name = pShipMethod
            pOutEstimate.ShipMethodRef.Value = pShipMethod
        End If
        If aIsNotNil(pShipDate) Then '21 Mar 2015
            If Not Date.TryParse(pShipDate, tDat) Then
                pOutReason = "Invalid Ship Date " & pShipDate
                pOutReason = "Invalid ShipDate " & pShipDate
                GoTo bail
            End If
            pOutEstimate.ShipDate = tDat
            pOutEstimate.ShipDateSpecified = True
        End If

        WhereAt = "Do pOutEstimate Bill addr"
        ' Each address array is turned into an address object by DoCommonAddr only when supplied.
        If Not pBillAddrAR Is Nothing Then pOutEstimate.BillAddr = DoCommonAddr(pBillAddrAR)

        WhereAt = "Do pOutEstimate Ship addr"
        If Not pShipAddrAR Is Nothing Then pOutEstimate.ShipAddr = DoCommonAddr(pShipAddrAR)
        aLineId = Nothing
        ' A department id is used as given; with only a name, Department is queried by name,
        ' single quotes escaped with a backslash, so O'Hare becomes O\'Hare. A failed query,
        ' including no match where FirstOrDefault gives Nothing and reading Id throws, only
        ' records the reason, and the estimate goes on without a DepartmentRef.
        If Not String.IsNullOrEmpty(pDepartment) OrElse Not String.IsNullOrEmpty(pDepartmentID) Then '02 Feb 2018 && to OrElse
            aLineId = pDepartmentID
            If String.IsNullOrEmpty(aLineId) Then
                aQryStr = "SELECT * FROM Department WHERE Name = '" & pDepartment.Replace("'", "\'") & "' MaxResults 1"
                Dim tQ As New QueryService(Of Department)(tContext)
                Try
                    Dim eDept As Department = tQ.ExecuteIdsQuery(aQryStr).FirstOrDefault
                    aLineId = eDept.Id
                Catch ex As Exception
                    pOutReason = " Dept/loc query failed " & ex.Message
                End Try
            End If
            If Not String.IsNullOrEmpty(aLineId) Then
                pOutEstimate.DepartmentRef = New Intuit.Ipp.Data.ReferenceType
                pOutEstimate.DepartmentRef.Value = aLineId
            End If
        End If

        aLineId = Nothing
        If Not String.IsNullOrEmpty(pTerms) OrElse Not String.IsNullOrEmpty(pTermsID) Then '02 Feb 2018 && to OrElse
            aLineId = pTermsID
            Dim xTerm As Term = Nothing
            ' GetTermNdx gives an index into TermNameAR, negative when no term matches the name or
            ' id, which ends the call with False. The name at that index replaces pTerms, and when
            ' no id came back the id of the returned Term is used.
            lRetC = GetTermNdx(pTerms, aLineId, False, True, xTerm, pOutReason)
            If lRetC < 0 Then
                pOutReason = "Term not found " & pTerms
                GoTo bail
            End If
            pTermsID = aLineId
            pTerms = TermNameAR(lRetC)
            WhereAt = "Terms Found"
            If xTerm IsNot Nothing AndAlso aLineId = "" Then aLineId = xTerm.Id 'Returned Intuit Id
            If Not String.IsNullOrEmpty(aLineId) Then
                pOutEstimate.SalesTermRef = New Intuit.Ipp.Data.ReferenceType
                pOutEstimate.SalesTermRef.Value = aLineId
                If pTerms <> "" Then pOutEstimate.SalesTermRef.name = pTerms
            End If
        End If

        ' Success is reached only after every optional section has been applied without a jump to
        ' bail.
        bRet = True
        Return bRet

' Failures that jump here after the context was set up return False with pOutReason already set.
bail:
        Return bRet
    End Function

End Class
