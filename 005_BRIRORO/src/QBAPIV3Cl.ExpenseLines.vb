' Builds QuickBooks Online expense lines with the Intuit IPP data objects and appends them to a
' list of Line objects owned by the caller. A line is either item-based (item, quantity, unit
' price) or account-based (expense account and amount). Each builder first calls QBAPIHouseKeeper
' when the shared theContext is Nothing, then resolves names to QuickBooks IDs through the item,
' class, customer and account lookup helpers, and finally attaches the filled detail object to a
' new Line and adds it to the list. Results come back as a Boolean plus a text reason in
' pOutReason, and some ID arguments are ByRef so a resolved ID can be passed in on the next call
' to skip a lookup. Passing pClear, or a Nothing list, starts a fresh list, so a transaction is
' built by calling these repeatedly with pClear False; Option Compare Text makes the string
' comparisons here case-insensitive.
Option Compare Text
Imports System.Xml.Serialization
Imports Intuit.Ipp
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Utility
Imports System.IO.Compression
Imports Intuit
Imports System
Imports System.Collections.Generic
Imports System.Xml.Schema
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Partial Public Class QBAPIV3Cl

    Public Shared Function QBAPIAddExpenseLineCommon(ByRef pLine As Intuit.Ipp.Data.Line, ByRef pSLine As Intuit.Ipp.Data.ItemBasedExpenseLineDetail, ByRef pLineAR As List(Of Intuit.Ipp.Data.Line),
                    pItemName As String, Optional pItemId As String = Nothing, Optional ByVal pDesc As String = Nothing, Optional ByVal pUnitPrice As String = Nothing, Optional ByVal pQty As String = Nothing, Optional ByVal pAmt As String = Nothing,
                    Optional ByVal pRatePercentNotUsed As String = Nothing, Optional ByVal pTaxCode As String = Nothing, Optional pServiceDate As String = Nothing, Optional ByVal pClass As String = Nothing, Optional ByVal pClassID As String = Nothing,
                    Optional ByVal pMarkUpPercentBase As String = Nothing, Optional ByVal pMarkUpValue As String = Nothing, Optional ByVal pMarkUpPC As String = Nothing, Optional ByVal pMarkUpPriceLevel As String = Nothing,
                    Optional ByVal pCust As String = "", Optional ByRef pOutInCustId As String = "",
                    Optional pClear As Boolean = False, Optional pAddTo As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        Dim I As Integer = 0
        Dim BillableL As String = ""
        Dim CustDispNCustomer As String = ""
        Dim RetVal As Boolean = False
        Dim BillAccountId As String = ""

        Dim MN As String = "AB API Add Expense Line Common Exit "

        MN = "AB API Add Expense Line Common Exit " & CStr(RetVal) & " " & pOutReason
        fnDebug(MN, 5, False, True, True, False, False)
        Return RetVal
    End Function

    ''' <summary>
    ''' Adds one item-based expense line. The amount comes from pAmt or is derived from quantity and
    ''' unit price, the item is resolved by name (first match wins) or taken from pItemId, and an
    ''' optional tax code, class and customer are attached. A customer makes the line billable
    ''' unless pBillable says otherwise. Returns True only after the line is added; on any lookup or
    ''' validation failure it returns False with pOutReason set and no line is added.
    ''' </summary>
    Public Shared Function QBAPIAddItemBasedExpenseLine(ByRef pLineAR As List(Of Intuit.Ipp.Data.Line),
                               pItemName As String, Optional pItemId As String = Nothing, Optional ByVal pDesc As String = Nothing, Optional ByVal pUnitPrice As String = Nothing, Optional ByVal pQty As String = Nothing, Optional ByVal pAmt As String = Nothing,
                               Optional ByVal pRatePercentNotUsed As String = Nothing, Optional ByVal pTaxCode As String = Nothing, Optional pServiceDate As String = Nothing, Optional ByVal pClass As String = Nothing, Optional ByRef pOutInClassID As String = Nothing,
                               Optional ByVal pMarkUpPercentBase As String = Nothing, Optional ByVal pMarkUpValue As String = Nothing, Optional ByVal pMarkUpPC As String = Nothing, Optional ByVal pMarkUpPriceLevel As String = Nothing,
                               Optional ByVal pCust As String = "", Optional pOutInCustId As String = "", Optional pClear As Boolean = False, Optional pBillable As String = "", Optional ByRef pOutIsProject As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim I As Integer = 0
        Dim BillableL As String = ""
        Dim TmpS As String = ""

        Dim RetVal As Boolean = False
        Dim TheDate As DateTime
        Dim CompanyIDL As String = ""
        Dim AppTokenL As String = ""
        Dim ConsumerKeyL As String = ""
        Dim ConsumerSecretL As String = ""
        Dim AuthTokenL As String = ""
        ' The shared data service and context are copied into locals so they can be handed to
        ' QBAPIHouseKeeper below.
        Dim oDataService As Intuit.Ipp.DataService.DataService = TheDataService
        Dim oServiceContext As Intuit.Ipp.Core.ServiceContext = theContext

        ' Reset the ByRef outputs so a caller reusing variables does not see values left from an
        ' earlier call.
        pOutReason = ""
        pOutIsProject = False
        Dim NewExpLine As New Intuit.Ipp.Data.Line
        Dim oLineDtl As New Intuit.Ipp.Data.ItemBasedExpenseLineDetail

        Try
            Dim MN As String = "QB API Add Item Based Expense Line Entered "
            fnDebug(MN, 5, False, True, True, False, False)

            ' With no amount given, derive one: with no quantity the unit price is the amount,
            ' otherwise quantity times unit price. A comparison with "" is also true for Nothing,
            ' so omitted optional arguments land here.
            If pAmt = "" Then
                If pQty = "" Then
                    pAmt = pUnitPrice
                Else
                    ' Val returns 0 for empty or non-numeric text, so qty "3" with price "2.50"
                    ' gives 7.5 while qty "3" with no price gives 0; the result is formatted with
                    ' FormatAmt and parsed again as the line amount below.
                    D = Val(pQty) * Val(pUnitPrice)
                    pAmt = Format(D, FormatAmt)
                End If
            End If

            ' Only initialise the service connection when no shared context exists yet; a
            ' housekeeping failure returns False straight away, without the exit log entry.
            If theContext Is Nothing Then
                If Not QBAPIHouseKeeper(CompanyIDL, AppTokenL, ConsumerKeyL, ConsumerSecretL, AuthTokenL,
                                        oServiceContext, oDataService, False, Nothing, pOutReason) Then
                    pOutReason = "abapi House Keeper Failed " & pOutReason
                    Return False
                End If
            End If

            Dim oItem As New Intuit.Ipp.Data.Item

            ' pLineAR is ByRef, so a new list here replaces the caller's variable; pClear discards
            ' lines added by earlier calls.
            If pClear OrElse pLineAR Is Nothing Then
                pLineAR = New List(Of Intuit.Ipp.Data.Line)
            End If

            Dim MyQty As Decimal = 0
            Dim MyTotal As Decimal = 0
            Dim MyUnitPrice As Decimal = 0

            pOutReason = "Adding Item Based Exp for item=" & pItemName
            ' A name takes priority over pItemId: the item query runs by name and the first
            ' returned item supplies both the reference name and ID, so pItemId is not used in
            ' that case. An unknown name returns False without logging the exit.
            If aIsNotNil(pItemName) Then
                Dim ItemIdL As String = pItemId
                Dim ItemList As List(Of Intuit.Ipp.Data.Item) = QBAPIItemQuerySub(pItemName, Nothing, "", False, CType(-1, Intuit.Ipp.Data.ItemTypeEnum), "", Nothing, True, True, False, CType(-4, ENMatchCriterion), "", "", False, "", False, Nothing, 0, -33, CType(-3, Intuit.Ipp.Data.ItemTypeEnum), Nothing, Nothing, False, "", "", "", "", "", "", "", "", "", "", False, "", "")
                If ItemList Is Nothing OrElse ItemList.Count < 1 Then
                    pOutReason = "item not found " & pItemName
                    Return RetVal
                End If
                ItemIdL = ItemList(0).Id
                oItem = ItemList(0)
                oLineDtl.ItemRef = New Intuit.Ipp.Data.ReferenceType With {.name = oItem.Name, .Value = oItem.Id}
            ElseIf String.IsNullOrEmpty(pItemId) = False Then
                oLineDtl.ItemRef = New Intuit.Ipp.Data.ReferenceType With {.name = pItemName, .Value = pItemId}
            End If

            WhereAt = "item=" & pItemName & " Have item "

            If String.IsNullOrEmpty(pDesc) = False Then
                NewExpLine.Description = pDesc
            End If
            NewExpLine.DetailType = Intuit.Ipp.Data.LineDetailTypeEnum.ItemBasedExpenseLineDetail
            NewExpLine.DetailTypeSpecified = True

            ' Quantity and unit price are set on the detail only when they parse as Decimal;
            ' unparsable text is left out rather than failing the line.
            If String.IsNullOrEmpty(pQty) = False AndAlso Decimal.TryParse(pQty, MyQty) = True Then
                oLineDtl.Qty = MyQty
                oLineDtl.QtySpecified = True
            End If

            ' The unit price goes into the detail's choice element, so ItemElementName must name
            ' it UnitPrice for the value to be read as a price.
            If String.IsNullOrEmpty(pUnitPrice) = False AndAlso Decimal.TryParse(pUnitPrice, MyUnitPrice) = True Then
                oLineDtl.AnyIntuitObject = MyUnitPrice
                oLineDtl.ItemElementName = Intuit.Ipp.Data.ItemChoiceType.[UnitPrice]
            End If

            If String.IsNullOrEmpty(pQty) = True Then
                pQty = "1"
            End If

            ' When no amount, quantity or unit price was supplied, the derivation above leaves
            ' pAmt empty and the line is rejected here.
            If String.IsNullOrEmpty(pAmt) = True Then
                If String.IsNullOrEmpty(pUnitPrice) = True Then
                    pOutReason = "No Amount, Price or Qty "
                    Return False
                End If
                MyTotal = MyQty * MyUnitPrice
                NewExpLine.Amount = MyTotal
                NewExpLine.AmountSpecified = True
            Else
                ' An amount that is not a valid Decimal, such as "abc", ends the call through
                ' TheExit with False.
                If Decimal.TryParse(pAmt, MyTotal) = True Then
                    NewExpLine.Amount = MyTotal
                    NewExpLine.AmountSpecified = True
                Else
                    I = 2
                    pOutReason = "Invalid Amt " & pAmt
                    GoTo TheExit
                End If
            End If

            pOutReason = " Do Taxes"
            ' Only the tax code ID is set; it is not looked up or checked against QuickBooks here.
            If pTaxCode <> "" Then
                oLineDtl.TaxCodeRef = New Intuit.Ipp.Data.ReferenceType
                oLineDtl.TaxCodeRef.Value = pTaxCode
            End If

            WhereAt = "Do Class"
            ' A class ID supplied by the caller skips the name query; otherwise the first class
            ' matching pClass is used and its ID is written back through the ByRef pOutInClassID,
            ' so later lines can pass it and avoid repeating the query. An unknown class returns
            ' False immediately.
            If String.IsNullOrEmpty(pClass) = False OrElse String.IsNullOrEmpty(pOutInClassID) = False Then
                If String.IsNullOrEmpty(pOutInClassID) = True Then
                    Dim ClassList As List(Of Intuit.Ipp.Data.[Class]) = QBAPIClassQuerySub(pClass, Nothing, Nothing, "", Nothing, Nothing, Nothing, False, "")
                    If ClassList Is Nothing OrElse ClassList.Count < 1 Then
                        pOutReason = "Class not found " & pClass
                        Return RetVal
                    End If
                    pOutInClassID = ClassList(0).Id
                End If
                If String.IsNullOrEmpty(pOutInClassID) = False Then
                    oLineDtl.ClassRef = New Intuit.Ipp.Data.ReferenceType
                    oLineDtl.ClassRef.Value = pOutInClassID
                End If
            End If

            ' GetCustomerNdx gives an index into the shared CustomerFNAR and CustomerIDAR arrays,
            ' or a negative value when not found, and that index supplies the customer's full name
            ' and ID. pOutInCustId is ByVal in this method, so the resolved ID does not reach the
            ' caller.
            If pOutInCustId <> "" OrElse pCust <> "" Then
                I = GetCustomerNdx(pCust, True, False, "", True, pOutInCustId, "", Nothing, "", "", False, "", pOutIsProject, pOutReason)
                If I < 0 Then
                    pOutReason = "Customer not found in QuickBooks " & pCust
                    GoTo TheExit
                Else
                    pCust = CustomerFNAR(I)
                    pOutInCustId = CustomerIDAR(I)
                    oLineDtl.CustomerRef = New Intuit.Ipp.Data.ReferenceType
                    oLineDtl.CustomerRef.Value = pOutInCustId
                End If
                ' Naming a customer makes the line billable by default; pass a non-billable value
                ' such as "N" to override it.
                If pBillable = "" Then
                    pBillable = "B"
                End If
            End If

            If pBillable <> "" Then
                ' Only the first character counts, uppercased: "Yes" and "1" mark the line
                ' Billable, which needs the customer reference set above, while any other first
                ' character, such as the "N" of "No", marks it NotBillable.
                BillableL = Left(pBillable, 1).ToUpper()

                If BillableL = "B" OrElse BillableL = "Y" OrElse BillableL = "Y" OrElse BillableL = "1" Then
                    If oLineDtl.CustomerRef Is Nothing Then
                        pOutReason = "Billable requires a customer "
                        GoTo TheExit
                    End If
                    oLineDtl.BillableStatus = Intuit.Ipp.Data.BillableStatusEnum.Billable
                    oLineDtl.BillableStatusSpecified = True
                Else
                    oLineDtl.BillableStatus = Intuit.Ipp.Data.BillableStatusEnum.NotBillable
                    oLineDtl.BillableStatusSpecified = True
                End If
            End If

            NewExpLine.AnyIntuitObject = oLineDtl
            pLineAR.Add(NewExpLine)
            RetVal = True

        Catch ex As System.Exception
            ' Record the error number and message in the shared error fields and build a reason
            ' that includes any inner exception message.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "AB API Add Item Based Expense Line Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim StackTail As String = Right(ex.StackTrace, 10)

            ' With MyTesting on, Stop breaks into an attached debugger before the error is
            ' reported.
            If MyTesting Then
                Stop
            End If
            ' Report the error with a Yes/No prompt, then fall through to TheExit, which returns
            ' False because RetVal is set only after the line is added.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try

' Common exit for validation failures and caught errors; logs the result with the last reason.
TheExit:
        Dim ExitMsg As String = "AB API Add Item Based Expense Line exit " & CStr(RetVal) & " " & pOutReason
        fnDebug(ExitMsg, 5, False, True, True, False, False)
        Return RetVal
    End Function

    ''' <summary>
    ''' Adds one account-based expense line with an explicit amount, an expense account resolved by
    ''' name or ID, and an optional tax code, class, customer and billable flag. Unlike the
    ''' item-based builder it never derives the amount and never defaults the line to billable.
    ''' Returns True only after the line is added.
    ''' </summary>
    Public Shared Function QBAPIAccountBasedExpenseLineAdd(ByRef pLineAR As List(Of Intuit.Ipp.Data.Line), pAmt As String, Optional pAccountName As String = "", Optional ByRef pOutInAccountId As String = "",
                                 Optional pDesc As String = Nothing, Optional pTaxCode As String = Nothing, Optional pServiceDate As String = Nothing,
                 Optional pClass As String = Nothing, Optional ByRef pOutInClassID As String = Nothing, Optional pCust As String = "", Optional ByRef pOutInCustID As String = "",
                 Optional pVend As String = "", Optional ByRef pOutInVendID As String = "", Optional ByRef pAccountObj As Account = Nothing,
                                                                                       Optional pBillableStatus As String = "", Optional pClear As Boolean = False, Optional pBillable As String = "",
                                 Optional ByRef pOutIsProject As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        Dim I As Integer = 0
        Dim BillableL As String = ""
        Dim TmpS As String = ""

        Dim RetVal As Boolean = False
        Dim TheDate As DateTime
        Dim CompanyIDL As String = ""
        Dim AppTokenL As String = ""
        Dim ConsumerKeyL As String = ""
        Dim ConsumerSecretL As String = ""
        Dim AuthTokenL As String = ""
        Dim oDataService As Intuit.Ipp.DataService.DataService = Nothing
        Dim oServiceContext As Intuit.Ipp.Core.ServiceContext = Nothing

        pOutIsProject = False

        Dim MN As String = "QB API Account Based Expense Line Add Entered "
        fnDebug(MN, 5, False, True, True, False, False)

        ' The connection check runs outside the Try, and a housekeeping failure leaves through
        ' TheExit so it is logged.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(CompanyIDL, AppTokenL, ConsumerKeyL, ConsumerSecretL, AuthTokenL,
                                    oServiceContext, oDataService, False, Nothing, pOutReason) Then
                pOutReason = "abapi House Keeper Failed " & pOutReason
                GoTo TheExit
            End If
        End If

        If pClear OrElse pLineAR Is Nothing Then
            pLineAR = New List(Of Intuit.Ipp.Data.Line)
        End If

        Dim MyAccount As Account = pAccountObj

        Dim MyQty As Decimal = 0
        Dim MyTotal As Decimal = 0
        Dim MyUnitPrice As Decimal = 0

        pOutReason = "Adding Account Based Exp for Account=" & pAccountName

        Try
            Dim NewExpLine As New Intuit.Ipp.Data.Line
            Dim oLineDtl As New Intuit.Ipp.Data.AccountBasedExpenseLineDetail

            ' GetAccountNdx looks up by name or ID and returns an index into the shared
            ' AccountIDAR and AccountFNAR arrays, negative when not found; the found entry
            ' supplies the ID, written back through pOutInAccountId, and the name for the
            ' reference. A missing account returns False at once without the exit log.
            If pAccountName <> "" OrElse pOutInAccountId <> "" Then
                I = GetAccountNdx(pAccountName, False, pOutInAccountId, True, "", -3, False, 0, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                If I < 0 Then
                    pOutReason = "Account not found " & pAccountName & "/" & pOutInAccountId
                    Return RetVal
                Else
                    pOutInAccountId = AccountIDAR(I)
                    pAccountName = AccountFNAR(I)
                    oLineDtl.AccountRef = New Intuit.Ipp.Data.ReferenceType With {.name = pAccountName, .Value = pOutInAccountId}
                End If
            Else
                If pOutInAccountId <> "" Then
                    oLineDtl.AccountRef = New Intuit.Ipp.Data.ReferenceType With {.name = pAccountName, .Value = pOutInAccountId}
                End If
            End If

            pOutReason = " Account=" & pAccountName & " Have Account "

            If String.IsNullOrEmpty(pDesc) = False Then
                ' The description is cut to its first 100 characters.
                NewExpLine.Description = Left(pDesc, 100)
            End If
            NewExpLine.DetailType = Intuit.Ipp.Data.LineDetailTypeEnum.AccountBasedExpenseLineDetail
            NewExpLine.DetailTypeSpecified = True

            ' The amount is required here; empty or non-numeric text ends with False through
            ' TheExit.
            If String.IsNullOrEmpty(pAmt) Then
                pOutReason = "Amount Missing"
                GoTo TheExit
            Else
                If Decimal.TryParse(pAmt, MyTotal) = True Then
                    NewExpLine.Amount = MyTotal
                    NewExpLine.AmountSpecified = True
                Else
                    pOutReason = "Invalid Amt " & pAmt
                    GoTo TheExit
                End If
            End If

            pOutReason = " Do Taxes"
            If String.IsNullOrEmpty(pTaxCode) = False Then
                oLineDtl.TaxCodeRef = New Intuit.Ipp.Data.ReferenceType
                oLineDtl.TaxCodeRef.Value = pTaxCode
            End If

            WhereAt = "Do Class"
            ' Class resolution matches the item-based builder, except an unknown class leaves
            ' through TheExit and is logged instead of returning at once.
            If String.IsNullOrEmpty(pClass) = False OrElse String.IsNullOrEmpty(pOutInClassID) = False Then
                If String.IsNullOrEmpty(pOutInClassID) = True Then
                    Dim ClassList As List(Of Intuit.Ipp.Data.[Class]) = QBAPIClassQuerySub(pClass, Nothing, Nothing, "", Nothing, Nothing, Nothing, False, "")
                    If ClassList Is Nothing OrElse ClassList.Count < 1 Then
                        pOutReason = "Class not found " & pClass
                        GoTo TheExit
                    End If
                    pOutInClassID = ClassList(0).Id
                End If
                If String.IsNullOrEmpty(pOutInClassID) = False Then
                    oLineDtl.ClassRef = New Intuit.Ipp.Data.ReferenceType
                    oLineDtl.ClassRef.Value = pOutInClassID
                End If
            End If

            WhereAt = "Do Cust"
            ' A supplied customer ID is used directly with pCust as the reference name; only when
            ' the ID is empty does GetCustomerNdx look the customer up by name, and a reference is
            ' added only if an ID is available afterwards.
            If pCust <> "" OrElse pOutInCustID <> "" Then
                If pOutInCustID = "" Then
                    I = GetCustomerNdx(pCust, True, False, "", True, pOutInCustID, TmpS, CustomerRet, "", "", False, "", pOutIsProject, pOutReason)
                    If I < 0 Then
                        pOutReason = " Customer not found " & pCust
                        GoTo TheExit
                    End If
                    pOutInCustID = pOutInCustID
                End If
                If pOutInCustID <> "" Then
                    oLineDtl.CustomerRef = New Intuit.Ipp.Data.ReferenceType With {.name = pCust, .Value = pOutInCustID}
                End If
            ElseIf pVend <> "" OrElse pOutInVendID <> "" Then
                MN = "QB API Account Based Expense Line Add - Vendor not supported by Intuit"
                fnDebug(MN, 5, False, True, True, False, False)
            End If

            ' The billable flag works as in the item-based builder but has no customer default, so
            ' when pBillable is empty no billable status is sent.
            If pBillable <> "" Then
                BillableL = Left(pBillable, 1).ToUpper()

                If BillableL = "B" OrElse BillableL = "Y" OrElse BillableL = "Y" OrElse BillableL = "1" Then
                    If oLineDtl.CustomerRef Is Nothing Then
                        pOutReason = "Billable requires a customer "
                        GoTo TheExit
                    End If
                    oLineDtl.BillableStatus = Intuit.Ipp.Data.BillableStatusEnum.Billable
                Else
                    oLineDtl.BillableStatus = Intuit.Ipp.Data.BillableStatusEnum.NotBillable
                End If
                oLineDtl.BillableStatusSpecified = True
            End If

            NewExpLine.AnyIntuitObject = oLineDtl
            pLineAR.Add(NewExpLine)
            RetVal = True

        Catch ex As System.Exception
            ' Errors return False at once with the message as the reason, skipping both the exit
            ' log and the prompt that the item-based builder shows.
            pOutReason = " Failed to create Account Expense line " & ex.Message
            pOutReason = " Failed to create Account Expense line " & ex.Message
            Return RetVal
        End Try

' Logs the result together with the account name and ID as resolved so far.
TheExit:
        MN = "AB API Add Account Based Expense Line Exit " & CStr(RetVal) & " " & pOutReason & " accnt=" & pAccountName & "/" & pOutInAccountId
        fnDebug(MN, 5, False, True, True, False, False)
        Return RetVal
    End Function

End Class
