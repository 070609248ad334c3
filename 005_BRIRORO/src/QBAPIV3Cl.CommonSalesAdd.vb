' Fills in the header of a QuickBooks Online sales transaction from loosely typed string
' arguments. The transaction is an Invoice, SalesReceipt or Estimate, either passed in or created
' here, and names are resolved to IDs through cached lookup tables and live queries. Control runs
' top to bottom through one function: check the object and customer, resolve an optional project,
' make sure the shared service context exists, then set each group of fields in turn. Most failed
' lookups and invalid values leave through ExitFunct with a reason in pOutReason. The shared
' theContext is created on demand, and its Include list is rewritten on every call that reaches
' it. Because of Option Compare Text, every = and <> string test here ignores case.
Option Compare Text

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns True when it reaches the end of the Try block; early exits and most exceptions leave
    ''' the result False, with pOutReason saying why. The object is declared As Object, so each
    ''' property access is resolved at run time: a property the actual transaction type lacks
    ''' throws, and the outer Catch reports it. ByRef outputs such as pOutInCustId, pOutInAccntRecId
    ''' and pOutInCustomerRet carry resolved values back, while ByVal ones like
    ''' pOutInPaymentMethodId and pOutInAccntDepositToId are resolved only locally. An omitted
    ''' Nothing string equals "" in VB, so omitted arguments pass the blank checks.
    ''' </summary>
    Public Shared Function QBAPICommonSalesAddSub(ByVal pType As String, ByRef pOutInCommonSalesAddObj As Object, ByRef pOutInCustId As String,
                    Optional ByVal pName As String = Nothing,
                    Optional ByVal pTxnDate As String = Nothing,
                    Optional ByVal pDocNum As String = Nothing,
                    Optional ByVal pRefNoNotUsed As String = "",
                    Optional ByVal pDoLineTest As Boolean = False,
                    Optional ByVal pPrivateNote As String = Nothing,
                    Optional ByVal pCustomerMemo As String = Nothing,
                    Optional ByVal pBillAddrAR() As String = Nothing,
                    Optional ByVal pShipAddrAR() As String = Nothing,
                    Optional ByVal pClass As String = Nothing,
                    Optional ByVal pClassId As String = Nothing,
                    Optional ByVal pPaymentMethod As String = Nothing,
                    Optional ByVal pOutInPaymentMethodId As String = Nothing,
                    Optional ByVal pDueDate As String = Nothing,
                    Optional ByVal pShipDate As String = Nothing,
                    Optional ByVal pShipMethod As String = Nothing,
                    Optional ByRef pOutInShipMethodId As String = Nothing,
                    Optional ByVal pPrintStatus As String = "",
                    Optional ByVal pEmailStatus As String = "",
                    Optional ByVal pAccntRec As String = Nothing,
                    Optional ByRef pOutInAccntRecId As String = Nothing,
                    Optional ByVal pAccntDepositTo As String = "",
                    Optional ByVal pOutInAccntDepositToId As String = "",
                    Optional ByVal pAutoDoc As Boolean = False,
                    Optional ByVal pEmailAddr As String = Nothing,
                    Optional ByVal pUseEmailByDefault As Boolean = True,
                    Optional ByVal pDepartment As String = Nothing,
                    Optional ByVal pDepartmentID As String = Nothing,
                    Optional ByVal pDepartmentErrCausesErr As Boolean = True,
                    Optional ByVal pTerms As String = Nothing,
                    Optional ByVal pTermsID As String = Nothing,
                    Optional ByVal pTaxCode As String = Nothing,
                    Optional ByVal pTaxCodeID As String = Nothing,
                    Optional ByVal pTaxAmt As Decimal = 0,
                    Optional ByVal pTaxLetQBODo As Boolean = False,
                    Optional ByVal pTaxIncludedStr As String = "",
                    Optional ByVal pApplyTaxAfterDiscount As Boolean = False,
                    Optional ByVal pDoTax As Boolean = True,
                    Optional ByVal pDiscountCode As String = Nothing,
                    Optional ByVal pDiscountCodeID As String = Nothing,
                    Optional ByVal pDiscountAmt As String = Nothing,
                    Optional ByVal pTemplate As String = "",
                    Optional ByVal pTemplateListId As String = "",
                    Optional ByVal pPending As Object = Nothing,
                    Optional ByVal pAllowBlankRefNO As Boolean = False,
                    Optional ByVal pPONum As String = "",
                    Optional ByVal pRep As String = "",
                    Optional ByVal pClearAddObj As Boolean = True,
                    Optional ByRef pLineAR As List(Of Line) = Nothing,
                    Optional ByVal pLinkedId As String = "",
                    Optional ByVal pLinkedAmt As String = "",
                    Optional ByVal pLinkedType As String = "",
                    Optional ByRef pOutId As String = "",
                    Optional ByRef pOutSyncToken As String = "",
                    Optional ByVal pTrackingNum As String = "",
                    Optional ByVal pAllowDupDocNum As Boolean = False,
                    Optional ByVal pIncludeQueryParam As List(Of String) = Nothing,
                    Optional ByVal pAllowIPNPayment As Boolean = True,
                    Optional ByVal pAllowACHPayment As Boolean = True,
                    Optional ByVal pAllowOnlinePayment As Boolean = True,
                    Optional ByVal pAllowCreditCardPayment As Boolean = True,
                    Optional ByVal pCFAR() As String = Nothing,
                    Optional ByVal pPaymentRefNo As String = "",
                    Optional ByVal pCurrencyCode As String = "",
                    Optional ByVal pExchangeRate As String = "",
                    Optional ByVal pAsOfDate As Date = Nothing,
                    Optional ByVal pDepositStr As String = "",
                    Optional ByVal pStatusStr As String = "",
                    Optional ByVal pProjectID As String = "",
                    Optional ByRef pOutInCustomerRet As Customer = Nothing,
                    Optional ByRef pOutFunctionNotes As String = "",
                    Optional ByRef pOutIsProject As Boolean = False,
                    Optional ByRef pOutReason As String = "") As Boolean

        ' Print and email status values are built in these enum locals, which start at 0; that is
        ' the value assigned when a status string matches none of the recognized forms.
        Dim QBOAPIV3Lst As PrintStatusEnum
        Dim QBOAPIV3Lst1 As EmailStatusEnum
        Dim TempDecimal As Decimal
        ' Ndx is reused as the result index of every lookup and as the custom-field loop counter,
        ' so each section sets it before reading it.
        Dim Ndx As Integer = 0
        Dim SD As Date
        Dim TempStr As String = ""
        Dim TempStr8 As String = ""
        pOutReason = ""
        Dim QBService As Intuit.Ipp.DataService.DataService = Nothing
        Dim ctxt As ServiceContext = Nothing
        Dim MethodName As String = ""
        pOutFunctionNotes = ""
        pOutIsProject = False
        ' These housekeeping strings are passed empty to QBAPIHouseKeeper when the shared context
        ' must be created.
        Dim HKAppName, HKAppVersion, HKCookies, HKAccessToken, HKAccessTokenSecret As String
        Dim TaxCodeQueryFilterService As QueryService(Of TaxCode)
        Dim TaxCode1 As TaxCode
        Dim TaxCodeQuery As String
        Dim OutCust As Customer
        Dim TxnTaxDetail1 As TxnTaxDetail
        Dim TaxLineDetail1 As TaxLineDetail
        Dim TermRefVal As String
        Dim TempStr2 As String
        Dim PendingBool As Boolean
        Dim ProjName, TempStr3 As String
        Dim NeedsID As Boolean
        Dim CustomerList As List(Of Customer)

        Try
            ' Logs the tax, print, email, project and currency inputs on entry, to pair with the
            ' exit log at ExitFunct.
            TempStr = "AB API Common Sales Add Sub Entered" _
                & " DoTax=" & pDoTax _
                & " TaxAmt=" & pTaxAmt _
                & " TaxCode=" & pTaxCode _
                & " TaxCodeId=" & pTaxCodeID _
                & " TaxIncl=" & pTaxIncludedStr _
                & " pTaxLetQBODo" & pTaxLetQBODo _
                & " Print=" & pPrintStatus _
                & " Email=" & pEmailStatus _
                & " ProjectId=" & pProjectID _
                & " Curr=" & pCurrencyCode

            Call fnDebug(TempStr, 5, False, True, True, False, False)
            HKAppName = ""
            HKAppVersion = ""
            HKCookies = ""
            HKAccessToken = ""
            HKAccessTokenSecret = ""
            ' Outputs are cleared first, so a failed call never hands back the Id or SyncToken
            ' left in the caller's variables from an earlier call.
            pOutReason = ""
            pOutId = ""
            pOutSyncToken = ""
            ' The line list is created or emptied on every call and nothing in this function adds
            ' to it, so callers always receive an empty list.
            If pLineAR Is Nothing Then
                pLineAR = New List(Of Line)
            Else
                pLineAR.Clear()
            End If
            ' When the caller supplies the object, its type name fills a blank pType; otherwise
            ' pType chooses which transaction to create.
            If Not pOutInCommonSalesAddObj Is Nothing Then
                MethodName = GetIppObjType(pOutInCommonSalesAddObj.ToString)
                If pType = "" Then pType = MethodName
            Else
                ' Only "I", "SalesReceipt" and "Estimate", in any letter case, create an object;
                ' any other code leaves it Nothing, and the check below ends the call. An Estimate
                ' also gets its TxnStatus from pStatusStr here.
                Select Case pType
                    Case "I"
                        pOutInCommonSalesAddObj = New Invoice
                    Case "SalesReceipt"
                        pOutInCommonSalesAddObj = New SalesReceipt
                    Case "Estimate"
                        pOutInCommonSalesAddObj = New Estimate
                        QBSetVal(pOutInCommonSalesAddObj.TxnStatus, pStatusStr, False, False, False, True, False, -4, "")
                    Case Else
                End Select
            End If

            If pOutInCommonSalesAddObj Is Nothing Then
                pOutReason = "Command Sales Add obj is nothing type=" & pType
                GoTo ExitFunct
            End If

            ' From here on, pType is the object's own type name, replacing the code the caller
            ' passed, so later tests against "SalesReceipt" and "Invoice" depend on the real
            ' object.
            pType = GetIppObjType(pOutInCommonSalesAddObj)

            If pClearAddObj Then
                ' A SalesReceipt may have no customer, but other types need a name or an ID. With
                ' pClearAddObj False this check is skipped, though the same rule is tested again
                ' once the context is ready.
                If pName = "" AndAlso pOutInCustId = "" AndAlso pType <> "SalesReceipt" Then
                    pOutReason = "Name and ID are blank"
                    GoTo ExitFunct
                End If
            Else
            End If

            ' only allow intuit.project (if cust is not project)
            If ProjectsEnabled AndAlso pProjectID = "" AndAlso pOutInCustomerRet Is Nothing AndAlso pName <> "" Then
                ' Only a colon-separated name is treated as a customer:project path, and ProjName
                ' keeps the full path so pName can be set back to it below.
                ProjName = pName
                sAR = pName.Split(":"c)
                ' See if a project exists
                If sAR.Length > 1 Then
                    ' Example: "Acme:Site 1" splits into "Acme" and "Site 1", so TempStr3 gets
                    ' "Site 1". Blanking the last element and joining gives "Acme:", and dropping
                    ' the final character leaves "Acme" in TempStr8.
                    TempStr3 = sAR.Last
                    TempStr = sAR.Last
                    sAR(sAR.Length - 1) = ""
                    TempStr8 = Join(sAR, ":")
                    TempStr8 = Left(TempStr8, TempStr8.Length - 1)
                    NeedsID = Not ProjectNamesNot2BUsed AndAlso TempStr3.StartsWith(ProjectsPrefixQB)
                    ' GetCustomerNdx is given the full path, and a valid index reads the entry at
                    ' Ndx + 1 of CustomerCollection. If that entry is a project, its Id becomes
                    ' the ProjectRef and its parent's Id becomes the customer ID, which also skips
                    ' the customer-by-name query further down.
                    Ndx = GetCustomerNdx(pName, True, False, "", True, "", "", pOutInCustomerRet, "", "", False, "", pOutIsProject, pOutReason)
                    If Ndx > -1 AndAlso Not CustomerCollection Is Nothing AndAlso CustomerCollection.Count > Ndx Then
                        pOutInCustomerRet = DirectCast(CustomerCollection.Item(Ndx + 1), Customer)
                        If pOutInCustomerRet.IsProject Then
                            pProjectID = pOutInCustomerRet.Id
                            pOutInCustId = pOutInCustomerRet.ParentRef.Value
                        Else
                            ' A match that is a plain customer sets pOutReason but does not stop
                            ' the call. pOutReason is cleared again once the context is ready, so
                            ' only pOutFunctionNotes keeps this message.
                            pOutFunctionNotes &= "Customer not a project " & pName & " "
                            pOutReason = "Project name not found " & TempStr3 & " in " & ProjName & " "
                            pName = ProjName
                        End If
                    Else
                        ' No match only adds a note; the full path stays as the customer name and
                        ' is looked up below as one customer.
                        pOutFunctionNotes &= "Project not found " & TempStr3 & " in " & ProjName & " "
                        pName = ProjName
                    End If
                End If
            End If

            Select Case pType
                ' A SalesReceipt gets its payment reference and a document number passed through
                ' QBTrunc with a limit of 21. The general DocNumber step below applies the same
                ' limit to every type.
                Case "SalesReceipt"
                    PendingBool = False
                    QBSetVal(pOutInCommonSalesAddObj.PaymentRefNum, pPaymentRefNo, False, False, False, True, False, -4, "")
                    QBSetVal(pOutInCommonSalesAddObj.DocNumber, QBTrunc(pDocNum, 21, False, ""), False, False, False, True, False, -4, "")
                Case "I"
                    Ndx = Ndx
            End Select

            ' The shared context is built once, on first use. If that fails, the function returns
            ' False at once and skips the exit log at ExitFunct.
            If theContext Is Nothing Then
                If Not QBAPIHouseKeeper(HKAppName, HKAppVersion, HKCookies, HKAccessToken, HKAccessTokenSecret, theContext, QBService, False, Nothing, pOutReason) Then
                    Return False
                End If
            End If
            ctxt = theContext
            TaxCodeQueryFilterService = New QueryService(Of TaxCode)(theContext)
            TaxCode1 = Nothing
            TaxCodeQuery = Nothing

            ' Clears any message left by the project lookup or the context setup, so only later
            ' failures are reported.
            pOutReason = ""
            ' Applies the same customer rule as above, now whatever pClearAddObj is, and after a
            ' project match may have supplied the customer ID.
            If String.IsNullOrEmpty(pOutInCustId) AndAlso pName = "" AndAlso pType <> "SalesReceipt" Then
                pOutReason = "pOutInCommonSalesAddObj Customer is missing "
                GoTo ExitFunct
            End If

            ' ProjectRef comes either from the caller's pProjectID or from the project match
            ' above.
            If pProjectID <> "" Then
                pOutInCommonSalesAddObj.ProjectRef = New ReferenceType
                pOutInCommonSalesAddObj.ProjectRef.Value = pProjectID
            End If

            ' The Include list is set on the shared context, and it is emptied when neither option
            ' is given, so it does not carry over to later calls. "allowduplicatedocnum" is
            ' added only when the caller gave no list. A caller's list is used exactly as given.
            If pAllowDupDocNum OrElse Not pIncludeQueryParam Is Nothing Then
                If pIncludeQueryParam Is Nothing Then
                    pIncludeQueryParam = New List(Of String)
                    pIncludeQueryParam.Add("allowduplicatedocnum")
                    theContext.Include = pIncludeQueryParam
                Else
                    theContext.Include = pIncludeQueryParam
                End If
            Else
                theContext.Include = New List(Of String)
            End If
            OutCust = Nothing
            ' When only a name is given, the first customer the query returns is used, and its Id
            ' is written back to the ByRef pOutInCustId. An empty result is reported as "could not
            ' be obtained" when the query's reason contains the Unauthorized401Con text, and as
            ' "not found" otherwise. The message is also copied to frmMain_lblMsg_Text.
            If pName <> "" OrElse pOutInCustId <> "" Then
                If pOutInCustId = "" Then
                    CustomerList = QBAPICustomerQuerySub(pName, Nothing, Nothing, "", "", "", 0, Nothing, Nothing, False, False, Nothing, pOutReason)
                    If aIsNothingOrEmpty(CustomerList, "") Then
                        If pOutReason.Contains(Unauthorized401Con) Then
                            pOutReason = "Customer Name could not be obtained in QuickBooks " & pName & " " & pOutReason
                        Else
                            pOutReason = "Customer Name was not found in QuickBooks " & pName & " " & pOutReason
                        End If
                        frmMain_lblMsg_Text = pOutReason
                        GoTo ExitFunct
                    End If
                    OutCust = CustomerList.Item(0)
                    pOutInCustId = OutCust.Id
                End If

                ' CustomerRef.name is pName even when the ID came from the caller or from a
                ' project match, so the name may be blank or a full customer:project path.
                pOutInCommonSalesAddObj.CustomerRef = New ReferenceType
                pOutInCommonSalesAddObj.CustomerRef.name = pName
                pOutInCommonSalesAddObj.CustomerRef.Value = pOutInCustId
            End If

            ' Applies to every transaction type. A Nothing pDocNum leaves any existing DocNumber
            ' alone, while an empty string is still passed through QBTrunc and assigned.
            If Not pDocNum Is Nothing Then pOutInCommonSalesAddObj.DocNumber = QBTrunc(pDocNum, 21, False, "")
            ' IsDate is checked first so that Date.Parse cannot throw. Following the .NET
            ' XmlSerializer Specified pattern, the date is sent only when its Specified flag is
            ' True.
            If pTxnDate <> "" Then 'invoice date  
                If Not IsDate(pTxnDate) Then
                    pOutReason = "Invalid TxnDate " & pTxnDate
                    frmMain_lblMsg_Text = pOutReason
                    GoTo ExitFunct
                End If
                pOutInCommonSalesAddObj.TxnDate = Date.Parse(pTxnDate)
                pOutInCommonSalesAddObj.TxnDateSpecified = True
            End If

            If pDueDate <> "" Then
                If Not IsDate(pDueDate) Then
                    pOutReason = "Invalid DueDate " & pDueDate
                    frmMain_lblMsg_Text = pOutReason
                    GoTo ExitFunct
                End If
                pOutInCommonSalesAddObj.DueDate = Date.Parse(pDueDate)
                pOutInCommonSalesAddObj.DueDateSpecified = True
            End If

            ' BillEmail is always replaced, even when no address is found. When pEmailAddr is
            ' empty and pUseEmailByDefault is True, the customer's stored address is used.
            pOutInCommonSalesAddObj.BillEmail = New EmailAddress
            ' The lookup uses the customer ID resolved above. It is skipped when
            ' pUseEmailByDefault is False, which leaves an empty EmailAddress on the transaction.
            If pEmailAddr = "" AndAlso pUseEmailByDefault Then pEmailAddr = GetEmailFromCustomerId(pOutInCustId, pOutReason)
            If pEmailAddr <> "" Then
                pOutInCommonSalesAddObj.BillEmail.Address = pEmailAddr
            Else
            End If

            ' TxnTaxDetail1 starts as an empty object and is either replaced by the
            ' QBAPITaxLineAdd result below or never assigned to the transaction.
            TxnTaxDetail1 = New TxnTaxDetail
            ' Because of AndAlso, pTaxIncludedStr is converted to Boolean only after the blank
            ' check. Text such as "True" or "1" selects tax-inclusive pricing, and this only
            ' outside the US. Text that cannot convert throws and ends in the outer Catch.
            If QBCountry <> "US" AndAlso pTaxIncludedStr <> "" AndAlso pTaxIncludedStr Then
                pOutInCommonSalesAddObj.GlobalTaxCalculation = GlobalTaxCalculationEnum.TaxInclusive
                pOutInCommonSalesAddObj.GlobalTaxCalculationSpecified = True
            Else
                Ndx = Ndx
            End If

            TaxLineDetail1 = New TaxLineDetail
            ' Tax detail is built whenever there is a tax amount, pDoTax is set, or the company is
            ' outside the US; with the default pDoTax of True, it is built on every call.
            If pTaxAmt <> 0 OrElse pDoTax OrElse QBCountry <> "US" Then 'hack for errs in Sandbox for some countries
                ' this sets the TxnTaxDetail but doesn't set the totals.
                If pTaxCodeID <> "" Then
                    TxnTaxDetail1 = QBAPITaxLineAdd(pTaxCode, pTaxCodeID, "", pTaxAmt, pTaxLetQBODo, pOutReason)
                Else
                    TxnTaxDetail1 = QBAPITaxLineAdd(pTaxCode, pTaxCodeID, "", pTaxAmt, pTaxLetQBODo, pOutReason)
                End If
                ' A Nothing result ends the call only when the reason mentions "not found" in any
                ' letter case; other failures continue without tax detail.
                If Not TxnTaxDetail1 Is Nothing Then
                    L = 0
                    If L = 0 Then
                        pOutInCommonSalesAddObj.TxnTaxDetail = TxnTaxDetail1
                    End If
                Else
                    If pOutReason <> "" AndAlso pOutReason.ToLower.Contains("not found") Then
                        GoTo ExitFunct
                    End If
                End If
            Else
                ' Logs why tax was skipped, together with the three values that decided it.
                TempStr2 =
                                "AB API Common Sales Add Sub not " &
                                " pTaxAmt <> 0 OrElse pDoTax OrElse QBCountry <> US Then " & pTaxAmt & "/" & pDoTax & "/" & QBCountry

                Call fnDebug(TempStr2, 5, False, True, True, False, False)
            End If

            ' Either the account name or the ID is enough. When one is missing, GetAccountNdx
            ' resolves the pair, and both values come from the parallel AccountFNAR and
            ' AccountIDAR arrays at that index. When both are given, they are used without a
            ' lookup. The resolved ID returns to the caller through the ByRef pOutInAccntRecId.
            If pAccntRec <> "" OrElse pOutInAccntRecId <> "" Then
                If pAccntRec = "" OrElse pOutInAccntRecId = "" Then
                    Ndx = GetAccountNdx(pAccntRec, False, pOutInAccntRecId, True, "", -3, False, 0, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                    If Ndx < 0 Then
                        pOutReason = "Rec Accnt not found " & pAccntRec & "/" & pOutInAccntRecId
                        GoTo ExitFunct
                    Else
                        pAccntRec = AccountFNAR(Ndx)
                        pOutInAccntRecId = AccountIDAR(Ndx)
                    End If
                End If
                If pOutInAccntRecId <> "" Then
                    pOutInCommonSalesAddObj.ARAccountRef = New ReferenceType With {
                        .name = pAccntRec,
                        .Value = pOutInAccntRecId
                        }
                End If
            End If

            ' The deposit account is resolved the same way. Because pOutInAccntDepositToId is
            ' ByVal, the resolved ID stays inside this call.
            If pAccntDepositTo <> "" OrElse pOutInAccntDepositToId <> "" Then
                If pAccntDepositTo = "" OrElse pOutInAccntDepositToId = "" Then
                    Ndx = GetAccountNdx(pAccntDepositTo, False, pOutInAccntDepositToId, True, "", -3, False, 0, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                    If Ndx < 0 Then
                        pOutReason = "DepositTo Accnt not found " & pAccntDepositTo & "/" & pOutInAccntDepositToId
                        GoTo ExitFunct
                    Else
                        pAccntDepositTo = AccountFNAR(Ndx)
                        pOutInAccntDepositToId = AccountIDAR(Ndx)
                    End If
                End If
                If pOutInAccntDepositToId <> "" Then
                    pOutInCommonSalesAddObj.DepositToAccountRef = New ReferenceType With {
                        .name = pAccntDepositTo,
                        .Value = pOutInAccntDepositToId}
                End If
            End If

            ' The note and the memo are set only for non-empty text, so an existing value on a
            ' passed-in object is kept otherwise.
            If Not String.IsNullOrEmpty(pPrivateNote) Then pOutInCommonSalesAddObj.PrivateNote = pPrivateNote

            If Not String.IsNullOrEmpty(pCustomerMemo) Then
                pOutInCommonSalesAddObj.CustomerMemo = New MemoRef
                pOutInCommonSalesAddObj.CustomerMemo.Value = pCustomerMemo
            End If

            ' now add Custom field stuff
            Dim CustomFieldList As List(Of CustomField)
            Dim CustFldAR() As CustomField
            Dim CustFld As CustomField
            Dim TempSAR() As String
            ' Each pCFAR entry is "name<TAB>value" or a bare value, and its position in the array
            ' fixes DefinitionId. Example: {"Color" & vbTab & "Red", "", "Rush"} gives field 1
            ' named Color with value Red, a Nothing slot 2, and field 3 with value Rush and no
            ' name. Blank or tab-only entries are skipped but keep their slot, and any parts after
            ' the second tab are ignored.
            If Not pCFAR Is Nothing AndAlso pCFAR.Length > 0 Then
                CustomFieldList = New List(Of CustomField)
                CustFldAR = Nothing
                ReDim CustFldAR(pCFAR.Length - 1)
                For Ndx = 0 To pCFAR.Length - 1
                    CustFld = New CustomField
                    If Trim(Replace(pCFAR(Ndx), vbTab, "")) = "" Then Continue For
                    TempSAR = pCFAR(Ndx).Split(ChrW(9))
                    If TempSAR.Length >= 2 Then
                        CustFld.DefinitionId = Ndx + 1
                        CustFld.Name = TempSAR(0)
                        CustFld.AnyIntuitObject = TempSAR(1)
                        CustFld.Type = CustomFieldTypeEnum.StringType
                        CustomFieldList.Add(CustFld)
                        CustFldAR(Ndx) = CustFld
                    ElseIf TempSAR.Length = 1 Then
                        CustFld.DefinitionId = Ndx + 1
                        CustFld.AnyIntuitObject = TempSAR(0)
                        CustFld.Type = CustomFieldTypeEnum.StringType
                        CustomFieldList.Add(CustFld)
                        CustFldAR(Ndx) = CustFld
                    End If
                Next
                ' The array has one slot per input entry, so once pCFAR is non-empty this test
                ' holds, and the array is assigned with any Nothing slots left in.
                If Not CustFldAR Is Nothing AndAlso CustFldAR.Count > 0 Then
                    pOutInCommonSalesAddObj.CustomField = CustFldAR
                End If
            End If

            ' When both the class name and the ID are given, no lookup is done. With only one,
            ' GetClassNdx resolves both from ClassFNAR and ClassIDAR, and a miss ends the call.
            If pClass <> "" AndAlso pClassId <> "" Then
                Ndx = Ndx
            Else
                If pClass <> "" OrElse pClassId <> "" Then
                    Ndx = GetClassNdx(pClass, pClassId, True, pOutReason)
                    If Ndx < 0 Then
                        pOutReason = "Class not found " & pClass & "/" & pClassId
                        GoTo ExitFunct
                    Else
                        pClass = ClassFNAR(Ndx)
                        pClassId = ClassIDAR(Ndx)
                    End If
                End If
            End If
            If Not String.IsNullOrEmpty(pClassId) Then
                pOutInCommonSalesAddObj.ClassRef = New ReferenceType With {
                    .name = pClass,
                    .Value = pClassId}
            End If

            ' The ship method text is used as both the name and the Value of ShipMethodRef; no ID
            ' lookup is done here.
            If Not String.IsNullOrEmpty(pShipMethod) Then
                pOutInCommonSalesAddObj.ShipMethodRef = New ReferenceType
                pOutInCommonSalesAddObj.ShipMethodRef.name = pShipMethod
                pOutInCommonSalesAddObj.ShipMethodRef.Value = pShipMethod
            End If

            ' TryParse rejects a bad date without throwing. SD is reused later for the
            ' exchange-rate date.
            If aIsNotNil(pShipDate) Then
                If Not Date.TryParse(pShipDate, SD) Then
                    pOutReason = "Invalid Ship Date " & pShipDate
                    pOutReason = "Invalid ShipDate " & pShipDate
                    GoTo ExitFunct
                End If
                pOutInCommonSalesAddObj.ShipDate = SD
                pOutInCommonSalesAddObj.ShipDateSpecified = True
            End If

            WhereAt = "Do pOutInCommonSalesAddObj Bill addr"
            ' DoCommonAddr turns each address array into an address object; a Nothing array leaves
            ' the existing address untouched.
            If Not pBillAddrAR Is Nothing Then pOutInCommonSalesAddObj.BillAddr = DoCommonAddr(pBillAddrAR)
            WhereAt = "Do pOutInCommonSalesAddObj Ship addr"
            If Not pShipAddrAR Is Nothing Then pOutInCommonSalesAddObj.ShipAddr = DoCommonAddr(pShipAddrAR)

            ' Unlike the class and the accounts, the department is always looked up, even when
            ' both name and ID are given. A miss ends the call only when pDepartmentErrCausesErr
            ' is True. Otherwise the reason stays in pOutReason, no DepartmentRef is set, and the
            ' function can still return True.
            If Not String.IsNullOrEmpty(pDepartment) OrElse Not String.IsNullOrEmpty(pDepartmentID) Then
                Ndx = GetDepartmentNdx(pDepartment, pDepartmentID, False, True, pOutReason)
                If Ndx < 0 Then
                    pOutReason = "Department/Location not found " & pDepartment
                    If pDepartmentErrCausesErr Then
                        GoTo ExitFunct
                    End If
                Else : pDepartmentID = DepartmentIDAR(Ndx)
                    pDepartment = DepartmentFNAR(Ndx)
                    If pDepartmentID <> "" Then
                        pOutInCommonSalesAddObj.DepartmentRef = New ReferenceType With {
                            .name = pDepartment,
                            .Value = pDepartmentID
                            }
                    End If
                End If
            End If

            ' See if term/terms
            TermRefVal = Nothing
            Dim TermQueryServ As QueryService(Of Term)
            Dim ATermList As Term
            ' A given pTermsID is used directly; only a term name triggers a query.
            If Not String.IsNullOrEmpty(pTerms) OrElse Not String.IsNullOrEmpty(pTermsID) Then
                TermRefVal = pTermsID
                If String.IsNullOrEmpty(TermRefVal) Then
                    ' Backslashes are doubled before quotes are escaped, so the backslash added
                    ' for a quote is not doubled itself. Example: O'Neil becomes 'O\'Neil' in the
                    ' WHERE clause. MaxResults 1 limits the reply to one term.
                    TempStr = "SELECT * FROM Term WHERE Name = '" & Replace(Replace(pTerms, "\", "\\"), "'", "\'") & "' MaxResults 1"
                    TermQueryServ = New QueryService(Of Term)(theContext)
                    WhereAt = "Terms Not Found " & pTerms
                    ATermList = TermQueryServ.ExecuteIdsQuery(TempStr).FirstOrDefault
                    If ATermList Is Nothing Then
                        pOutReason = "Term not found " & pTerms
                        GoTo ExitFunct
                    Else
                        WhereAt = "Terms Found"
                        TermRefVal = ATermList.Id
                    End If
                End If
                If Not String.IsNullOrEmpty(TermRefVal) Then
                    pOutInCommonSalesAddObj.SalesTermRef = New ReferenceType
                    pOutInCommonSalesAddObj.SalesTermRef.Value = TermRefVal
                    ' The name is set only when a term name was given; with only an ID, the
                    ' reference carries just the Value.
                    If pTerms <> "" Then
                        pOutInCommonSalesAddObj.SalesTermRef.name = pTerms
                    End If
                End If
            End If

            Dim PmList As List(Of PaymentMethod)
            If pPaymentMethod <> "" OrElse pOutInPaymentMethodId <> "" Then
                ' Without an ID, the first payment method that QBAPIPaymentMethodQuerySub returns
                ' supplies both the ID and the name. With an ID, the caller's name is used as
                ' given. Because pOutInPaymentMethodId is ByVal, a found ID is not returned.
                If pOutInPaymentMethodId = "" Then
                    PmList = QBAPIPaymentMethodQuerySub(pPaymentMethod, Nothing, pOutInPaymentMethodId, pOutReason)
                    If aIsNothingOrEmpty(PmList, "") Then
                        pOutReason = "Payment method not found " & pPaymentMethod
                        GoTo ExitFunct
                    End If
                    pOutInPaymentMethodId = PmList.Item(0).Id
                    pOutInCommonSalesAddObj.PaymentMethodRef = New ReferenceType With {
                        .Value = pOutInPaymentMethodId,
                        .name = PmList.Item(0).Name
                        }
                Else
                    pOutInCommonSalesAddObj.PaymentMethodRef = New ReferenceType With {
                        .Value = pOutInPaymentMethodId,
                        .name = pPaymentMethod
                        }
                End If
            End If

            ' The tracking number goes through QBTrunc with a limit of 30, and the PO number is
            ' set through QBSetVal with the same flags.
            QBSetVal(pOutInCommonSalesAddObj.TrackingNum, QBTrunc(pTrackingNum, 30, False, ""), False, False, False, True, False, -4, "")
            QBSetVal(pOutInCommonSalesAddObj.PONumber, pPONum, False, False, False, True, False, -4, "")

            ' The text is parsed straight into the object's Deposit. DepositSpecified is set only
            ' after a successful parse, and invalid text ends the call.
            If pDepositStr <> "" Then
                If Not Decimal.TryParse(pDepositStr, pOutInCommonSalesAddObj.Deposit) Then
                    pOutReason = "Deposit amount is invalid " & pDepositStr
                    GoTo ExitFunct
                End If
                pOutInCommonSalesAddObj.DepositSpecified = True
            End If

            ' Currency is set only for a foreign code; a code equal to QBHomeCurrencyCode, in any
            ' letter case, leaves the home currency implied.
            If pCurrencyCode <> "" AndAlso pCurrencyCode <> QBHomeCurrencyCode Then
                pOutInCommonSalesAddObj.CurrencyRef = New ReferenceType With {
                    .Value = pCurrencyCode
                    }
                ' The currency is checked against the currency list only when the rate must be
                ' looked up; a rate supplied by the caller skips that check.
                If pExchangeRate = "" Then
                    ' validate currency exists
                    Ndx = GetCurrencyNdx("", pCurrencyCode, "", False, True, pOutReason)
                    If Ndx < 0 Then
                        pOutReason = "Currency code not found " & pCurrencyCode
                        GoTo ExitFunct
                    End If
                End If

                If pExchangeRate <> "" Then
                    If Not Decimal.TryParse(pExchangeRate, pOutInCommonSalesAddObj.ExchangeRate) Then
                        pOutReason = "Exchange rate is invalid " & pExchangeRate
                        GoTo ExitFunct
                    End If
                Else
                    ' pTxnDate is converted to a date only when pAsOfDate is not set. A
                    ' non-empty pAsOfDate takes precedence as the rate date. The lookup key
                    ' is the currency code followed directly by the date in yyyy-MM-dd form, with
                    ' no separator.
                    If pAsOfDate = Nothing Then
                        ' Converting pTxnDate to a Date throws for text that is not a date, such
                        ' as an empty string, and the outer Catch then reports it.
                        SD = pTxnDate
                        TempStr = pCurrencyCode & Format(SD, "yyyy-MM-dd")
                    Else
                        TempStr = pCurrencyCode & Format(pAsOfDate, "yyyy-MM-dd")
                    End If
                    ' GetExchangeRateNdx returns the rate through TempDecimal. A negative rate is
                    ' rejected, while zero is accepted.
                    Ndx = GetExchangeRateNdx(TempStr, TempDecimal, False, pOutReason)
                    If Ndx < 0 Then
                        pOutReason = "Exchange Rate for Currency/date not found " & TempStr
                        GoTo ExitFunct
                    End If
                    If TempDecimal < 0 Then
                        pOutReason = "Exchange Rate for Currency/date not invalid" _
                            & " key=" & TempStr & " rate=" & TempDecimal
                        GoTo ExitFunct
                    End If
                    pOutInCommonSalesAddObj.ExchangeRate = TempDecimal
                End If
                pOutInCommonSalesAddObj.ExchangeRateSpecified = True
            End If

            ' pType holds the object's own type here, so an Invoice gets these payment flags
            ' whether it was passed in or built in this function.
            If pType = "Invoice" Then
                pOutInCommonSalesAddObj.AllowIPNPayment = pAllowIPNPayment
                pOutInCommonSalesAddObj.AllowIPNPaymentSpecified = True
                pOutInCommonSalesAddObj.AllowOnlineACHPayment = pAllowACHPayment
                pOutInCommonSalesAddObj.AllowOnlineACHPaymentSpecified = True
                pOutInCommonSalesAddObj.AllowOnlinePayment = pAllowOnlinePayment
                pOutInCommonSalesAddObj.AllowOnlinePaymentSpecified = True
                pOutInCommonSalesAddObj.AllowOnlineCreditCardPayment = pAllowCreditCardPayment
                pOutInCommonSalesAddObj.AllowOnlineCreditCardPaymentSpecified = True
            End If

            ' Numeric text is cast straight to the enum. Otherwise, text starting with "Need"
            ' means NeedToPrint, as does text whose first character is T or Y in either case, or
            ' 1. Unlike the = tests, StartsWith is case-sensitive. Any other text leaves the enum
            ' at 0. A failed assignment only appends to pOutReason and does not fail the call.
            If pPrintStatus <> "" Then   'make sure to do this before Email status
                Ern = 0
                Erd = ""
                TempStr = UCase(Left(pPrintStatus, 1))
                If IsNumeric(pPrintStatus) Then
                    QBOAPIV3Lst = CInt(pPrintStatus)
                Else
                    If pPrintStatus.StartsWith("Need") OrElse TempStr = "T" OrElse TempStr = "Y" OrElse TempStr = "1" Then
                        QBOAPIV3Lst = PrintStatusEnum.NeedToPrint
                    End If
                End If
                Try
                    pOutInCommonSalesAddObj.PrintStatus = QBOAPIV3Lst
                    pOutInCommonSalesAddObj.PrintStatusSpecified = True
                Catch ex As Exception
                    Ern = Err.Number
                    Erd = ex.Message
                    pOutReason &= " Print status failed " & Ern & " " & Erd
                End Try
            End If

            ' Uses the same rules as the print status, but maps to NeedToSend.
            If pEmailStatus <> "" Then
                Ern = 0
                Erd = ""
                TempStr = UCase(Left(pEmailStatus, 1))
                If IsNumeric(pEmailStatus) Then
                    QBOAPIV3Lst1 = CInt(pEmailStatus)
                Else
                    If pEmailStatus.StartsWith("Need") OrElse TempStr = "T" OrElse TempStr = "Y" OrElse TempStr = "1" Then
                        QBOAPIV3Lst1 = EmailStatusEnum.NeedToSend
                    End If
                End If
                Try
                    pOutInCommonSalesAddObj.EmailStatus = QBOAPIV3Lst1
                    pOutInCommonSalesAddObj.EmailStatusSpecified = True
                Catch ex As Exception
                    Ern = Err.Number
                    Erd = ex.Message
                    pOutReason &= " Email status failed " & Ern & " " & Erd
                End Try
            End If

            ' The Id and SyncToken are read from the object as it stands when the function
            ' finishes.
            QBAPICommonSalesAddSub = True
            pOutId = pOutInCommonSalesAddObj.Id
            pOutSyncToken = pOutInCommonSalesAddObj.SyncToken

        Catch ex As Exception
            ' An exception raised before the result is set leaves it False. The reason joins the
            ' error number, the message and any inner exception message. With MyTesting set, Stop
            ' breaks into the debugger before DoErrorsNoReturn reports the error.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "AB API Common Sales Add Sub Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then pOutReason &= " " & ex.InnerException.Message
            TempStr = Right(ex.StackTrace, 20)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason,
                          "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                          "Hit YES to continue, NO to terminate",
                          vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
' Reached from the GoTo exits, from the Catch block and after normal completion, so every path
' except the early Return logs the result, reason, notes, type and ID here.
ExitFunct:
        TempStr2 = "AB API Common Sales Add Sub Exit " & QBAPICommonSalesAddSub & " " & pOutReason & " FunctionNotes=" & pOutFunctionNotes &
            " type=" & pType &
            " Id=" & pOutId
        Call fnDebug(TempStr2, 5, False, True, True, False, False)
    End Function

End Class
