' Builds QuickBooks Online credit memos through the Intuit IPP data service, and links existing
' credit memos to other transactions. The add function resolves the customer, class, department
' and terms by name when no id is given, and fills in the header. It then either hands the unsent
' header back through its ByRef argument or, when the line test flag is set, adds a fixed test
' line and posts the memo. The modify function sends a sparse update that carries only the id, the
' sync token and one linked transaction. Both report through a ByRef reason string and a Boolean
' result, and both rely on the shared context and data service. Option Compare Text makes every
' string comparison here case-insensitive.
Option Compare Text

Imports DevDefined.OAuth.Storage.Basic
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports System.Web
Imports System.Web.HttpContext
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class QBAPIV3Cl

    ' Sub to only create a credit memo

    Public Shared Function QBAPICreditMemoAddSub(ByRef creditMemo As CreditMemo, pCustId As String, Optional pName As String = Nothing, Optional pTxnDate As String = Nothing,
                                                  Optional pDocNum As String = Nothing, Optional pDoLineTest As Boolean = False,
                                                  Optional pPrivateNote As String = Nothing, Optional pCustomerMemo As String = Nothing, Optional pBillAddrAR() As String = Nothing, Optional pShipAddrAR() As String = Nothing,
                                                 Optional pClass As String = Nothing, Optional pClassId As String = Nothing, Optional pDueDate As String = Nothing, Optional pShipMethod As String = Nothing, Optional pShipDate As String = Nothing,
                                                 Optional pPrintStatus As String = Nothing, Optional pEmailStatus As String = Nothing, Optional pAccntRec As String = Nothing,
                                                 Optional pAutoDoc As Boolean = False, Optional pEmailAddr As String = Nothing, Optional pUseEmailByDefault As Boolean = True,
                                                   Optional pDepartment As String = Nothing, Optional pDepartmentID As String = Nothing, Optional pTerms As String = Nothing, Optional pTermsID As String = Nothing,
                                                   Optional pTaxCode As String = Nothing, Optional pTaxCodeID As String = Nothing, Optional pTaxAmt As Decimal = 0.0, Optional pDoTax As Boolean = True, Optional pDiscountCode As String = Nothing, Optional pDiscountCodeID As String = Nothing, Optional pDiscountAmt As String = Nothing, Optional pApplyTaxAfterDiscount As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        ' txnDate is the parse target for both the transaction date and the ship date.
        Dim qCount As Integer = 0, txnDate As DateTime
        Dim AuditMsg As String = "", OK2Go As Boolean = False
        Dim aRefType As ReferenceType
        Dim ds As DataService = Nothing
        Dim sc As ServiceContext = Nothing
        Dim myOAuthAccessToken As String = "", mySecretKey As String = ""
        Dim myConsumerSecret As String = "", myConsumerKey As String = ""
        Dim appToken As String = ""

        AuditMsg = "QB API Credit Memo Add Sub Entered "
        fnDebug(AuditMsg, 5, False, True, True, False, False)

        ' A service context is set up only when none exists yet, and a housekeeper failure passes
        ' its reason back through pOutReason. In either case sc is then read from theContext, and
        ' ds is built from it unless the housekeeper supplied one.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(myOAuthAccessToken, mySecretKey, myConsumerKey, myConsumerSecret, appToken, sc, ds, False, Nothing, pOutReason) Then Return False
        End If
        sc = theContext
        If ds Is Nothing Then ds = New DataService(sc)
        Dim qService As QueryService(Of TaxCode) = New QueryService(Of TaxCode)(sc)
        Dim aTaxCode As TaxCode = Nothing

        ' and go
        Dim workStr As String = Nothing

        ' validations, customer preceding imply required
        If String.IsNullOrEmpty(pCustId) AndAlso pName = "" Then
            ' A customer is required, by id or by name. Returns before LogAndExit, like this one,
            ' skip the exit audit log.
            pOutReason = "creditMemo Customer is missing "
            Return OK2Go
        End If

        ' Go get customer for reference
        Dim workCustId As String = pCustId
        Dim Cust As Customer = Nothing
        Dim ListOfCustomers As List(Of Customer)
        ' The name lookup runs only when no id is given, and the first match wins. When an id is
        ' passed, Cust stays Nothing, so the reference name below falls back to pName.
        If String.IsNullOrEmpty(workCustId) Then
            ListOfCustomers = QBAPICustomerQuerySub(pName, Nothing, Nothing, "", "", "", 0, DateTime.MinValue, DateTime.MinValue, False, False, DateTime.MinValue, "")
            If ListOfCustomers Is Nothing OrElse ListOfCustomers.Count = 0 Then
                pOutReason = "creditMemo Customer not found " & pName
                Return OK2Go
            End If
            Cust = ListOfCustomers(0)
            workCustId = Cust.Id
        End If

        ' And now for the header
        creditMemo = New CreditMemo
        creditMemo.CustomerRef = New ReferenceType
        creditMemo.CustomerRef.name = If(Cust IsNot Nothing, Cust.DisplayName, pName)
        creditMemo.CustomerRef.Value = workCustId
        If pDocNum IsNot Nothing Then
            ' The document number is passed through QBTrunc with a limit of 21.
            creditMemo.DocNumber = QBTrunc(pDocNum, 21, False, "")
        End If
        If aIsNotNil(pTxnDate) Then
            ' An unparseable transaction date fails the call before anything is sent.
            If DateTime.TryParse(pTxnDate, txnDate) = False Then
                pOutReason = "Invalid TxnDate " & pTxnDate
                pOutReason = "Invalid date " & pTxnDate
                Return OK2Go
            Else
                If pTxnDate <> "" Then
                    creditMemo.TxnDate = txnDate
                    creditMemo.TxnDateSpecified = True
                End If
            End If
        End If

        ' attempt to set TAX at header   could be cool not to do here
        Dim txlAmt As TxnTaxDetail = New TxnTaxDetail
        ' Tax detail is requested whenever pDoTax is set (the default) or a tax amount is given. A
        ' missing tax line aborts only when its reason mentions "not found". Any other reason
        ' stays in pOutReason while the build continues.
        If pTaxAmt <> 0 OrElse pDoTax Then
            Dim taxReason As String = ""
            txlAmt = QBAPITaxLineAdd(pTaxCode, pTaxCodeID, "", "", False, taxReason)
            If txlAmt IsNot Nothing Then
                creditMemo.TxnTaxDetail = txlAmt
            Else
                If taxReason <> "" Then
                    pOutReason = taxReason
                    If pOutReason.ToLower.Contains("not found") Then
                        ' OK2Go is still False here, so LogAndExit logs the reason and returns
                        ' False.
                        GoTo LogAndExit
                    End If
                End If
            End If
        End If

        If Not String.IsNullOrEmpty(pPrivateNote) Then creditMemo.PrivateNote = pPrivateNote
        If Not String.IsNullOrEmpty(pCustomerMemo) Then
            creditMemo.CustomerMemo = New MemoRef
            creditMemo.CustomerMemo.Value = pCustomerMemo
        End If

        ' BillEmail is always attached, but its address is set only when one is given or found
        ' from the customer. That lookup may overwrite pOutReason.
        creditMemo.BillEmail = New EmailAddress
        If pEmailAddr = "" AndAlso pUseEmailByDefault Then
            pEmailAddr = GetEmailFromCustomerId(workCustId, pOutReason)
        End If
        If pEmailAddr <> "" Then creditMemo.BillEmail.Address = pEmailAddr

        ' CLASS or Locations for QB / EnterpriseManager
        Dim bizClassId As String = pClassId
        ' An explicit class id takes precedence over the name. A name with no match leaves
        ' bizClassId as passed, so no ClassRef is added and no error is raised.
        If Not (String.IsNullOrEmpty(pClass) AndAlso String.IsNullOrEmpty(pClassId)) Then
            If String.IsNullOrEmpty(pClassId) Then
                Dim ListOfClass As List(Of [Class])
                ListOfClass = QBAPIClassQuerySub(pClass, Nothing, Nothing, "", Nothing, Nothing, Nothing, False, "")
                If ListOfClass IsNot Nothing AndAlso ListOfClass.Count > 0 Then
                    bizClassId = ListOfClass(0).Id
                End If
            End If
        End If
        Try
            If bizClassId IsNot Nothing Then
                creditMemo.ClassRef = New ReferenceType
                creditMemo.ClassRef.Value = bizClassId
            End If
        Catch ex As Exception
            pOutReason = " Credit Memo / Class failed class=" & pClass & "id=" & pClassId & " " & ex.Message & " " & ex.InnerException.Message
            Return OK2Go
        End Try

        If Not String.IsNullOrEmpty(pShipMethod) Then
            ' The ship method text is used as both the name and the value of the reference.
            creditMemo.ShipMethodRef = New ReferenceType
            creditMemo.ShipMethodRef.name = pShipMethod
            creditMemo.ShipMethodRef.Value = pShipMethod
        End If

        If aIsNotNil(pShipDate) Then
            ' Unlike a bad transaction date, a bad ship date exits through LogAndExit, so the
            ' failure is written to the audit log.
            If DateTime.TryParse(pShipDate, txnDate) = False Then
                pOutReason = "Invalid Ship Date " & pShipDate
                pOutReason = "Invalid ShipDate " & pShipDate
                GoTo LogAndExit
            Else
                creditMemo.ShipDate = txnDate
                creditMemo.ShipDateSpecified = True
            End If
        End If

        ' now do addresses
        WhereAt = "Do creditMemo Bill addr"
        ' WhereAt marks the current step in shared state. Each address array is converted by
        ' DoCommonAddr only when it is supplied.
        If pBillAddrAR IsNot Nothing Then
            creditMemo.BillAddr = DoCommonAddr(pBillAddrAR)
        End If
        WhereAt = "Do creditMemo Ship addr"
        If pShipAddrAR IsNot Nothing Then
            creditMemo.ShipAddr = DoCommonAddr(pShipAddrAR)
        End If

        ' GO get department or location if specified by name not Id
        Dim myDeptId As String = Nothing
        If Not (String.IsNullOrEmpty(pDepartment) AndAlso String.IsNullOrEmpty(pDepartmentID)) Then
            myDeptId = pDepartmentID
            If String.IsNullOrEmpty(myDeptId) Then
                ' Single quotes in the name are escaped with a backslash before the name goes into
                ' the query text, and MaxResults 1 keeps only the first match. Any exception
                ' during the lookup, including one raised when nothing matches, leaves myDeptId
                ' empty and only records a reason, so the memo is built without a DepartmentRef.
                workStr = "SELECT * FROM Department WHERE Name = '" & pDepartment.Replace("'", "\'") & "' MaxResults 1"
                Dim DeptQService As QueryService(Of Department) = New QueryService(Of Department)(theContext)
                Try
                    Dim aDept As Department = DeptQService.ExecuteIdsQuery(workStr).FirstOrDefault
                    myDeptId = aDept.Id
                Catch ex As Exception
                    pOutReason = " Dept/loc query failed " & ex.Message
                End Try
            End If
            If Not String.IsNullOrEmpty(myDeptId) Then
                creditMemo.DepartmentRef = New ReferenceType
                creditMemo.DepartmentRef.Value = myDeptId
            End If
        End If

        ' GO get terms if specified by name not Id
        Dim myTermsId As String = Nothing
        If Not (String.IsNullOrEmpty(pTerms) AndAlso String.IsNullOrEmpty(pTermsID)) Then
            myTermsId = pTermsID
            If String.IsNullOrEmpty(myTermsId) Then
                ' Terms are handled more strictly than departments: a name with no match aborts
                ' through LogAndExit, while a query exception only records a reason. The name is
                ' copied onto the reference only when pTerms was given.
                workStr = "SELECT * FROM Term WHERE Name = '" & pTerms.Replace("'", "\'") & "' MaxResults 1"
                Dim TermsQService As QueryService(Of Term) = New QueryService(Of Term)(theContext)
                Try
                    Dim aTerms As Term = TermsQService.ExecuteIdsQuery(workStr).FirstOrDefault
                    If aTerms Is Nothing Then
                        pOutReason = "Term not found " & pTerms
                        GoTo LogAndExit
                    End If
                    myTermsId = aTerms.Id
                Catch ex As Exception
                    pOutReason = " creditMemo Terms query failed " & ex.Message
                End Try
            End If
            If Not String.IsNullOrEmpty(myTermsId) Then
                creditMemo.SalesTermRef = New ReferenceType
                creditMemo.SalesTermRef.Value = myTermsId
                If pTerms <> "" Then
                    creditMemo.SalesTermRef.name = pTerms
                End If
            End If
        End If

        ' Without the line test flag, the function returns True having sent nothing. The caller
        ' receives the built header through the ByRef creditMemo, and pOutReason may still hold a
        ' non-fatal reason from an earlier lookup.
        If Not pDoLineTest Then
            Return True
        End If

        Dim qServiceItem As QueryService(Of Intuit.Ipp.Data.Item) = New QueryService(Of Intuit.Ipp.Data.Item)(theContext)
        workStr = "Select * From Item StartPosition 1 MaxResults 1"
        workStr = "Select * From Item Where Name='Test'  MaxResults 1"
        ' Only the second query text is run, so the line test needs an item named Test to exist.
        Dim aItem As Intuit.Ipp.Data.Item = qServiceItem.ExecuteIdsQuery(workStr).FirstOrDefault
        If aItem Is Nothing Then
            pOutReason = "Item not found Test"
            GoTo LogAndExit
        End If

        qCount = 3
        Dim Lines As New List(Of Line), aLine As New Line
        Dim salesItemLineDetailDisc As New SalesItemLineDetail
        Dim aLineNum = 0
        ' In the test line, 4 units at a unit price of 25 give 4 × 25 = 100, which matches Amount.
        ' The unit price goes into AnyIntuitObject, and ItemElementName tells the serializer that
        ' the value is a UnitPrice.
        aLine.Amount = 100
        aLine.AmountSpecified = True
        aLine.Description = "line 1"
        aLine.DetailType = LineDetailTypeEnum.SalesItemLineDetail
        aLine.DetailTypeSpecified = True
        salesItemLineDetailDisc.Qty = 4
        salesItemLineDetailDisc.QtySpecified = True
        salesItemLineDetailDisc.ItemRef = New ReferenceType With {
            .name = aItem.Name,
            .Value = aItem.Id
        }
        salesItemLineDetailDisc.AnyIntuitObject = 25D
        salesItemLineDetailDisc.ItemElementName = ItemChoiceType.UnitPrice
        salesItemLineDetailDisc.TaxCodeRef = New ReferenceType With {.Value = "TAX"}
        aLine.AnyIntuitObject = salesItemLineDetailDisc
        Lines.Add(aLine)
        creditMemo.Line = Lines.ToArray

        ' and create it
        Try
            ' A non-null result from Add counts as success. Execution then falls through to
            ' LogAndExit, which audits the outcome.
            Dim resultCreditMemo As CreditMemo = ds.Add(creditMemo)
            OK2Go = (resultCreditMemo IsNot Nothing)
            If OK2Go Then
                pOutReason = "creditMemo created OK "
            Else
                pOutReason = "creditMemo could not be created "
            End If
        Catch ex As System.Exception
            Dim workstring As String = ""
            ' When the SDK wraps an IdsException with inner details, its message is appended on a
            ' new line. This return skips the exit audit log.
            Dim myIDSex As IdsException = TryCast(ex.InnerException, IdsException)
            If myIDSex IsNot Nothing Then
                If myIDSex.InnerExceptions IsNot Nothing AndAlso myIDSex.InnerExceptions.Count > 0 Then
                    workstring = vbCrLf & myIDSex.Message
                End If
            End If
            pOutReason = " " & ex.Message & workstring
            Return OK2Go
        End Try

' This is the common exit for the posted path and for lookup failures. It logs the final result
' and reason at the same level as the entry message.
LogAndExit:
        AuditMsg = "QB API Credit Memo Add Sub Exit " & OK2Go & " " & pOutReason
        fnDebug(AuditMsg, 5, False, True, True, False, False)
        Return OK2Go
    End Function

    ' mod creditMemo
    Public Shared Function QBAPICreditMemoModSub(pCreditMemoRet As CreditMemo, pId As String, pSyncToken As String,
                                               pLinkingId As String, Optional pLinkingType As String = "Invoice", Optional pSparse As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        Dim qCount As Integer = 0, txnDate As DateTime
        Dim AuditMsg = "", OK2Go = False

        ' and go
        Dim workId As String = Nothing, workSynch As String = Nothing
        ' A fresh, empty CreditMemo is sent rather than pCreditMemoRet. With sparse set, only the
        ' Id, SyncToken and LinkedTxn fields are supplied for the update.
        Dim aCreditMemo As New CreditMemo

        ' pCreditMemoRet is required even when pId and pSyncToken are both given, because its Id
        ' and SyncToken are read first as defaults.
        If pCreditMemoRet Is Nothing Then
            pOutReason = "creditMemo Mod creditMemo ret is null"
            Return OK2Go
        End If
        workId = pCreditMemoRet.Id
        workSynch = pCreditMemoRet.SyncToken

        aCreditMemo.sparse = pSparse
        aCreditMemo.sparseSpecified = True
        ' Explicit arguments override the values from pCreditMemoRet. QuickBooks rejects an update
        ' whose sync token does not match the current version of the record, so a stale token
        ' makes Update throw.
        If pId <> "" Then workId = pId
        If Not String.IsNullOrEmpty(pSyncToken) Then workSynch = pSyncToken

        ' My link
        If Not String.IsNullOrEmpty(pLinkingId) Then
            Dim anInv As Intuit.Ipp.Data.LinkedTxn
            Dim LinkingTxns As New List(Of Intuit.Ipp.Data.LinkedTxn)

            ' Make a creditMemo Line with this
            anInv = New Intuit.Ipp.Data.LinkedTxn

            ' now make a link in this creditMemo add to list of links and create it in creditMemo
            anInv.TxnId = pLinkingId
            ' pLinkingType defaults to "Invoice". Exactly one linked transaction is sent in each
            ' call.
            anInv.TxnType = pLinkingType
            LinkingTxns.Add(anInv)

            ' and now do mod
            aCreditMemo.Id = workId
            aCreditMemo.SyncToken = workSynch
            aCreditMemo.LinkedTxn = LinkingTxns.ToArray

            Try
                ' This uses the shared TheDataService with no housekeeper call, so that service
                ' must already be set up before the call.
                Dim resultCreditMemo As CreditMemo = TheDataService.Update(aCreditMemo)
                OK2Go = (resultCreditMemo IsNot Nothing)
                If OK2Go Then
                    pOutReason = "creditMemo updated OK "
                Else
                    pOutReason = "creditMemo could not be updated "
                End If
                ' The return value becomes True whenever Update does not throw. The null check
                ' above only chooses the message.
                OK2Go = True
            Catch ex As System.Exception
                ' The exception text is dropped, so pOutReason gives only a fixed message.
                pOutReason = " Failed to updated creditMemo "
                Return OK2Go
            End Try
        Else
            ' Without a linking id nothing is sent, and the function returns False.
            pOutReason = "Linking ID is missing "
            Return OK2Go
        End If

        Return OK2Go

    End Function

End Class
