' Queries QuickBooks Online accounts and adds items and item categories through the Intuit IPP
' .NET SDK, as shared members of QBAPIV3Cl. The account query builds one query-language string
' from whichever identifier the caller supplies and runs it on a QueryService bound to the given
' or default ServiceContext. It then filters the rows in memory and appends every kept account
' both to its own result and to the shared AccountsListOf list. Item adds first look for an
' existing item, fill a new Item through QBAPIItemAddModCommonSetupSub, send it with
' TheDataService.Add and can register the saved item with AddItemToARandCollection. Every routine
' reports through ByRef outputs and pOutReason and logs its exit with fnDebug. Option Compare Text
' makes every =, <> and Contains-free string comparison here case-insensitive.
Option Compare Text

Imports System.Web
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns the accounts matching the first non-empty key in the order Id, account number, full
    ''' name, then account type or short name, optionally narrowed by a creation-time range. The
    ''' result is never Nothing on normal exit; on a runtime error it holds whatever was collected
    ''' before the failure, and pOutReason carries the error text.
    ''' </summary>
    Public Shared Function QBAPIAccountQuerySubSQL(Optional ByVal pFullName As String = "", Optional ByVal pName As String = "", Optional ByVal pContext As ServiceContext = Nothing, Optional ByVal pId As String = Nothing, Optional ByVal pAccountNo As String = Nothing, Optional ByVal pAccountType As String = Nothing, Optional ByVal pAccountSubType As String = Nothing, Optional ByRef pOutID As String = "", Optional ByVal pOutSyncToken As String = "", Optional ByVal pFromCreateDate As Date = Nothing, Optional ByVal pToCreateDate As Date = Nothing, Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Account)
        Dim Value As String = ""
        Dim NameHier As String = ""
        Dim ResultStr As String = ""
        Dim SavedPId As String = pId
        Dim QBAPISQL As String = "SELECT * FROM Account "
        Dim SQLWhere As String = " WHERE "
        Dim ListOfAccts As List(Of Account) = New List(Of Account)
        Dim ContextLcl As ServiceContext = pContext
        Dim WhereStr As String = " WHERE "
        Dim dbg As String
        Dim AcctNo As String
        Dim Limit As String
        Dim AcctSvc As QueryService(Of Account)
        Dim AcctList As Object
        Const WhereAnd As String = " AND "

        ' Unstructured handling: any runtime error jumps to lAcctQueryErr, which resumes at the
        ' common exit so the caller still gets a list.
        On Error GoTo lAcctQueryErr

        ' Upper-cased once so the per-row account number test below compares against a fixed
        ' value; an empty AcctNo turns that test off.
        AcctNo = UCase(pAccountNo)
        NameHier = UCase(pFullName)
        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        ' Default page size from QBOGetLimit; exact-key lookups shrink it to 1 and a date filter
        ' restores it.
        Limit = QBOGetLimit
        ' A caller that passes no context gets the shared theContext.
        If (ContextLcl Is Nothing) Then
            ContextLcl = theContext
        End If

        AcctSvc = New QueryService(Of Account)(ContextLcl)
        AcctList = Nothing
        'check the starting string for a match

        If pId <> "" Then
            ' An Id match wins over every other argument and can return at most one account.
            QBAPISQL = "SELECT * FROM Account WHERE Id = '" & pId & "' " 'find the specific account with the Id
            Limit = "1"
        ElseIf Not String.IsNullOrEmpty(pAccountNo) Then
            QBAPISQL = "SELECT * FROM Account WHERE AcctNum = '" & EscapeQBOFld(pAccountNo) & "' "
            Limit = "1"
        ElseIf pFullName <> "" Then
            ' A colon-separated full name is looked up by its last segment, since the Name field
            ' holds only the leaf; pName is set to the whole path so the row loop can then compare
            ' FullyQualifiedName.
            If pFullName.Contains(":") Then
                sAR = Split(pFullName, ":")
                pName = pFullName
                ' For "Expenses:Office", Split gives {"Expenses","Office"} and the query asks for
                ' Name = 'Office'.
                QBAPISQL = "SELECT * FROM Account WHERE Name = '" & EscapeQBOFld(sAR(sAR.Length - 1)) & "' "
            Else
                QBAPISQL = "SELECT * FROM Account WHERE Name = '" & EscapeQBOFld(pFullName) & "' "
            End If
        ElseIf pName <> "" Then
            QBAPISQL = "SELECT * FROM Account WHERE Name = '" & EscapeQBOFld(sAR(sAR.Length - 1)) & "' "
        Else
            QBAPISQL = "SELECT * FROM Account WHERE Name = '" & EscapeQBOFld(pName) & "' "
        End If

        ' Second pass: for Id, number or full name the query above stands and later conditions are
        ' joined with AND; otherwise this block rewrites the query, preferring account type over
        ' short name.
        If pId <> "" OrElse Not String.IsNullOrEmpty(pAccountNo) OrElse pFullName <> "" Then
            WhereStr = WhereAnd
        ElseIf Not String.IsNullOrEmpty(pAccountType) Then
            QBAPISQL = "SELECT * FROM Account WHERE AccountType = '" & EscapeQBOFld(pAccountType) & "' "
            WhereStr = WhereAnd
        ElseIf pName <> "" Then
            QBAPISQL = "SELECT * FROM Account WHERE Name = '" & EscapeQBOFld(pName) & "' "
            WhereStr = WhereAnd
        Else
            ' With no key at all the query selects every account, so a following date filter must
            ' begin with WHERE, which WhereStr still holds.
            QBAPISQL = "SELECT * FROM Account"
        End If

        ' An omitted Date argument is Date.MinValue, so the range filter is only added when a real
        ' date is given.
        If pFromCreateDate > Date.MinValue Then
            QBAPISQL = QBAPISQL & WhereStr & "MetaData.CreateTime >= '" & pFromCreateDate.ToString("yyyy-MM-ddTHH:mm:ss") & "' "
            WhereStr = WhereAnd
            ' A date range can match many rows, so the single-row limit set by an Id or number
            ' lookup is replaced by the default.
            Limit = QBOGetLimit
        End If

        If pToCreateDate > Date.MinValue Then
            QBAPISQL = QBAPISQL & WhereStr & "MetaData.CreateTime <= '" & pToCreateDate.ToString("yyyy-MM-ddTHH:mm:ss") & "' "
            WhereStr = WhereAnd
            Limit = QBOGetLimit
        End If

        ' An empty limit sends the query with no MaxResults clause.
        If Limit <> "" Then
            QBAPISQL = QBAPISQL & " MaxResults " & Limit
        End If
        If AcctList Is Nothing Then
            AcctList = AcctSvc.ExecuteIdsQuery(QBAPISQL)
        End If

        If Not AcctList Is Nothing Then
            For Each Acct As Account In AcctList
                ' With an account number given, only rows whose AcctNum, read through QBGetVal
                ' into Value, equals it are kept; rows with an empty number never match.
                If AcctNo <> "" Then
                    Call QBGetVal(Acct.AcctNum, Value, False, False, True)
                    If AcctNo = Value AndAlso Value <> "" Then
                        ListOfAccts.Add(Acct)
                        AccountsListOf.Add(Acct)
                    End If
                    Continue For
                End If
                If pName <> "" Then
                    ' A path name keeps only the account whose fully qualified name equals it,
                    ' which separates same-named leaves under different parents, e.g.
                    ' "Expenses:Office" versus "Assets:Office".
                    If pName.Contains(":") Then
                        Value = Acct.FullyQualifiedName.ToUpper 'as the Full qualifed names
                        If Value = UCase(pName) Then
                            ListOfAccts.Add(Acct)
                            AccountsListOf.Add(Acct)
                        End If
                    Else
                        ' A plain name was already matched exactly by the query, so every returned
                        ' row is kept.
                        ListOfAccts.Add(Acct)
                        AccountsListOf.Add(Acct)
                    End If
                    Continue For
                End If
                ' Rows reached here (Id, type, date or unfiltered queries) are all kept and also
                ' appended to the shared AccountsListOf.
                ListOfAccts.Add(Acct)
                AccountsListOf.Add(Acct)
            Next
        End If

' Common exit reached both normally and from the error handler; the log line records the result
' count and any reason.
lAcctQueryCommonExit:
        ResultStr = DeliverMethodNoneCon
        If Not ListOfAccts Is Nothing Then ResultStr = " cnt=" & ListOfAccts.Count
        dbg = "AB API Account Query Sub SQL Exit " & ResultStr & " " & pOutReason
        Call fnDebug(dbg, 5, False, True, True, False, False)
        Return ListOfAccts

' Captures the error number and description into pOutReason before choosing how to continue.
lAcctQueryErr:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "" & "AB API Account Query Sub SQL Err=" & Ern & " " & Erd
        ' In testing mode the debugger stops here; L, set to 0 before Stop, then picks retrying
        ' the failing line (0), skipping it (1) or returning Nothing (2).
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then
                Resume
            End If
            If L = 1 Then
                Resume Next
            End If
            If L = 2 Then
                Return Nothing
            End If
        End If
        ' Outside those choices the routine leaves through the common exit and returns the partial
        ' list.
        Resume lAcctQueryCommonExit
    End Function
    ''' <summary>
    ''' Creates a QuickBooks item named pName unless one already exists, returning True only when
    ''' the service returns a saved item. An existing item is returned in pOutItem, pOutId and
    ''' pOutSyncToken with a False result and an "Item Already Exists" reason, so callers must check
    ''' those outputs rather than the Boolean alone.
    ''' </summary>
    Public Shared Function QBAPIItemAddSub(ByRef pOutItem As Intuit.Ipp.Data.Item,
                                           ByVal pName As String,
                                           ByVal pType As Intuit.Ipp.Data.ItemTypeEnum,
                                           Optional ByVal pAccntIncome As String = Nothing,
                                           Optional ByVal pAccntIncomeId As String = Nothing,
                                           Optional ByVal pAccntCogsExp As String = Nothing,
                                           Optional ByVal pAccntCogsExpId As String = Nothing,
                                           Optional ByVal pAccntAsset As String = Nothing,
                                           Optional ByVal pAccntAssetId As String = Nothing,
                                           Optional ByVal pDesc As String = Nothing,
                                           Optional ByVal pDescPurchase As String = Nothing,
                                           Optional ByVal pPrice As String = Nothing,
                                           Optional ByVal pCost As String = Nothing,
                                           Optional ByVal pTaxCode As String = Nothing,
                                           Optional ByVal pTaxCodeId As String = Nothing,
                                           Optional ByVal pTaxCodePurchase As String = Nothing,
                                           Optional ByVal pTaxCodePurchaseId As String = Nothing,
                                           Optional ByVal pTaxIncludedStr As String = "",
                                           Optional ByVal pTaxable As String = Nothing,
                                           Optional ByVal pVendor As String = Nothing,
                                           Optional ByVal pVendorId As String = Nothing,
                                           Optional ByVal pMPN As String = Nothing,
                                           Optional ByVal pActive As String = Nothing,
                                           Optional ByVal pParent As String = Nothing,
                                           Optional ByVal pParentId As String = Nothing,
                                           Optional ByVal pQty As String = Nothing,
                                           Optional ByVal pReOrderPoint As String = Nothing,
                                           Optional ByVal pDOModIfExists As Boolean = False,
                                           Optional ByVal pAddToARandCol As Boolean = True,
                                           Optional ByVal pTrackQtyOnHandStr As String = "",
                                           Optional ByVal pInvStartDate As Date = Nothing,
                                           Optional ByRef pOutItemAdd As Intuit.Ipp.Data.Item = Nothing,
                                           Optional ByRef pOutId As String = "",
                                           Optional ByRef pOutSyncToken As String = "",
                                           Optional ByVal pSKU As String = "",
                                            Optional ByVal pClass As String = "",
                                            Optional ByVal pClassID As String = "",
                                           Optional ByRef pOutReason As String = "") As Boolean
        Dim dbg As String
        Dim tempAccountStr As String = Nothing
        Dim ErrorMessage As String
        ' Cleared first so a failed call never leaves a stale item in the caller's variable.
        pOutItem = Nothing
        Dim Retc As Boolean = False
        Dim ItemLst() As String = Nothing
        Dim ItemSQL As String = ""
        Dim AcctNam As String = ""
        Dim UBL As Integer
        Dim BuildAcctTotal As Decimal = Nothing
        pOutReason = ""

        Dim List0rtn As List(Of Intuit.Ipp.Data.Item)
        Dim ItemList As Collection
        Dim Cnt1 As Integer
        Dim Cnt2 As Integer
        Dim itemTyp As Intuit.Ipp.Data.ItemTypeEnum
        Dim pOutItemTest As Intuit.Ipp.Data.Item
        Dim pOutId1 As String
        Dim pOutSyncToken1 As String
        Dim pOutChgData1 As String
        Dim pOutChgCode1 As String

        Try
            dbg = "QB API Item Add Sub entered " & pName & " Parent=" & pParent & "/" & pParentId
            Call fnDebug(dbg, 5, False, True, True, False, False)
            ' A blank or all-space name is rejected before any service call.
            pName = Trim(pName)
            If pName = "" Then
                pOutReason = ("No item name")
                GoTo Done
            End If
            ' Removes spaces beside colons, e.g. "Parts : Bolts" becomes "Parts:Bolts", before the
            ' path is split.
            tempAccountStr = Replace(Replace(pName, " :", ":"), ": ", ":") 'Remove spaces between names and commas

            ItemLst = Split(tempAccountStr, ":") 'If the name has the long / parent name in it split it up
            UBL = UBound(ItemLst)
            ' ItemSQL receives the last path segment, e.g. "Bolts" from "Parts:Bolts".
            ItemSQL = ItemLst(UBL)

            ' Existence check by name and SKU; this call also writes pOutId, pOutSyncToken and
            ' pOutReason through its ByRef arguments.
            List0rtn = QBAPIItemQuerySub(pName, Nothing, "", False, -1, "", Nothing, True, True, False, ENMatchCriterion.StartMatch, "", "", False, pSKU, False, Nothing, 0, -33, -3, Nothing, Nothing, True, pOutId, pOutSyncToken, "", "", "", "", "", "", "", "", False, "", pOutReason)
            If Not List0rtn Is Nothing Then
                If List0rtn.Count > 0 Then
                    pOutReason = Convert.ToString("Item Already Exists ") & pName
                    ' Only the first match is reported when several items come back.
                    pOutItem = List0rtn.Item(0)
                    pOutId = pOutItem.Id
                    pOutSyncToken = pOutItem.SyncToken
                    pOutItemAdd = pOutItem
                    GoTo Done
                End If
            End If
            ' The new Item's Name and FullyQualifiedName both get pName exactly as trimmed, colons
            ' included.
            pOutItemAdd = New Intuit.Ipp.Data.Item 'Create a new account object
            pOutItemAdd.Name = pName 'Set the name of the account
            pOutItemAdd.FullyQualifiedName = pName
            pOutItemAdd.Type = pType
            ' The SDK serializes an enum value only when its matching Specified flag is True, so
            ' without this the type would not be sent.
            pOutItemAdd.TypeSpecified = True
            ' Shared setup fills accounts, prices, tax codes, quantities, SKU and class on
            ' pOutItemAdd; a False result aborts before the service call and wraps its reason.
            If Not QBAPIItemAddModCommonSetupSub(pOutItemAdd, pName, pType, pAccntIncome, pAccntIncomeId, pAccntCogsExp, pAccntCogsExpId, pAccntAsset, pAccntAssetId, pDesc, pDescPurchase, pPrice, pCost, pTaxCode, pTaxIncludedStr, pTaxCodeId, pTaxCodePurchase, pTaxCodePurchaseId, pTaxable, pVendor, pVendorId, Nothing, Nothing, Nothing, Nothing, pQty, Nothing, False, pAddToARandCol, pTrackQtyOnHandStr, pInvStartDate, pSKU, "A", pClass, pClassID, False, "", pOutReason) Then
                pOutReason = " Item Add/Mod item failed " & pName & " " & pOutReason
                GoTo Done
            End If
        Catch ex As Exception
            pOutReason = "AB API Item Add Err before Service " & ex.Message
            GoTo Done
        End Try

        Try
            ' The service returns the saved item, whose Id and SyncToken replace the request
            ' object in the outputs.
            pOutItem = TheDataService.Add(pOutItemAdd)
            Retc = Not pOutItem Is Nothing
            If Retc Then
                If pAddToARandCol Then
                    ' Registers the saved item through AddItemToARandCollection; its result does
                    ' not change the True return, though it can write pOutReason.
                    If Not AddItemToARandCollection(pName, pOutItem, pType, Nothing, ItemXndx, True, ItemCollection, False, pOutReason) Then
                    End If
                End If
                pOutId = pOutItem.Id
                pOutSyncToken = pOutItem.SyncToken
                pOutItemAdd = pOutItem
            Else
                pOutReason = " item failed to be created "
            End If
        Catch ex As Exception
            ErrorMessage = ex.Message
            pOutReason = "AB API Item Add Sub Err= " & ErrorMessage & vbCrLf & pOutReason
            If MyTesting Then
                L = 0
                Stop
            End If
            ' An IdsException wrapped inside the thrown exception carries the service's own fault;
            ' its message is appended when it lists inner errors.
            Dim errs As IdsException
            errs = TryCast(ex.InnerException, IdsException)
            If Not errs Is Nothing Then
                If Not errs.InnerExceptions Is Nothing Then
                    If errs.InnerExceptions.Count > 0 Then
                        pOutReason = pOutReason & vbCrLf & errs.Message
                    End If
                End If
            End If
            ' The request is serialized to XML in the debug log so the rejected payload can be
            ' inspected.
            If pOutItemAdd IsNot Nothing Then
                dbg = "Item Request=" & vbCrLf & XmlSerializeObj2String(pOutItemAdd, "", "")
                Call fnDebug(dbg, 5, False, True, True, False, False)
            End If
            GoTo Done
        End Try
' Shared exit for success, existing item and every failure; logs the outcome with the name, Id and
' SyncToken.
Done:
        dbg = "AB API Item Add Sub Exit " & Retc & " " & pOutReason & " Item=" & pName & " Id=" & pOutId & " Sync=" & pOutSyncToken
        Call fnDebug(dbg, 5, False, True, True, False, False)
        Return Retc
    End Function
    ''' <summary>
    ''' Adds an item of type Category named pName and reports its Id and SyncToken, returning True
    ''' only when the service returns the saved item. Of the optional arguments only pAddToARandCol
    ''' and the ByRef outputs affect the result; nothing is looked up first, so a duplicate name
    ''' goes straight to the service.
    ''' </summary>
    Public Shared Function QBAPIItemCategoryAddSub(ByRef pOutItem As Intuit.Ipp.Data.Item,
                                               ByVal pName As String,
                                               Optional ByVal pType As Intuit.Ipp.Data.ItemTypeEnum = ItemTypeEnum.Category,
                                               Optional ByVal pAccntIncome As String = Nothing,
                                               Optional ByVal pAccntIncomeId As String = Nothing,
                                               Optional ByVal pAccntCogsExp As String = Nothing,
                                               Optional ByVal pAccntCogsExpId As String = Nothing,
                                               Optional ByVal pAccntAsset As String = Nothing,
                                               Optional ByVal pAccntAssetId As String = Nothing,
                                               Optional ByVal pDesc As String = Nothing,
                                               Optional ByVal pDescPurchase As String = Nothing,
                                               Optional ByVal pPrice As String = Nothing,
                                               Optional ByVal pCost As String = Nothing,
                                               Optional ByVal pTaxCode As String = Nothing,
                                               Optional ByVal pTaxCodeId As String = Nothing,
                                               Optional ByVal pTaxCodePurchase As String = Nothing,
                                               Optional ByVal pTaxCodePurchaseId As String = Nothing,
                                               Optional ByVal pTaxIncludedStr As String = "",
                                               Optional ByVal pTaxable As String = Nothing,
                                               Optional ByVal pVendor As String = Nothing,
                                               Optional ByVal pVendorId As String = Nothing,
                                               Optional ByVal pMPN As String = Nothing,
                                               Optional ByVal pActive As String = Nothing,
                                               Optional ByVal pParent As String = Nothing,
                                               Optional ByVal pParentId As String = Nothing,
                                               Optional ByVal pQty As String = Nothing,
                                               Optional ByVal pReOrderPoint As String = Nothing,
                                               Optional ByVal pDOModIfExists As Boolean = False,
                                               Optional ByVal pAddToARandCol As Boolean = True,
                                               Optional ByVal pTrackQtyOnHandStr As String = "",
                                               Optional ByVal pInvStartDate As Date = Nothing,
                                               Optional ByRef pOutItemAdd As Intuit.Ipp.Data.Item = Nothing,
                                               Optional ByRef pOutId As String = "",
                                               Optional ByRef pOutSyncToken As String = "",
                                               Optional ByVal pSKU As String = "",
                                               Optional ByRef pOutReason As String = "") As Boolean
        Dim dbg As String
        Dim Retc As Boolean

        dbg = "QB API Item Category Add Sub Name=" & pName & "/" & pParent & "/" & pParentId
        Call fnDebug(dbg, 5, False, True, True, False, False)
        Try
            ' When categories are not available, the call returns False with "Not supported" and
            ' sends nothing.
            If Not ItemCategorySupported Then
                pOutReason = "Not supported"
                GoTo Done
            End If
            ' Whatever type the caller passed, the item is always created as a Category.
            pType = ItemTypeEnum.Category
            pOutItemAdd = New Intuit.Ipp.Data.Item  'Create a new account object
            pOutItemAdd.Name = pName 'Set the name of the account
            pOutItemAdd.FullyQualifiedName = pName
            pOutItemAdd.Type = pType
            pOutItemAdd.TypeSpecified = True
            ' Only Name, FullyQualifiedName and Type are set on the request before it is sent.
            pOutItem = TheDataService.Add(pOutItemAdd)
            Retc = Not pOutItem Is Nothing
            If Retc Then
                If pAddToARandCol Then
                    If Not AddItemToARandCollection(pName, pOutItem, pType, Nothing, ItemXndx, True, ItemCollection, False, pOutReason) Then
                    End If
                End If
                pOutId = pOutItem.Id
                pOutSyncToken = pOutItem.SyncToken
                pOutItemAdd = pOutItem
            Else
                pOutReason = " item failed to be created "
            End If
        Catch ex As Exception
            ' The reason joins the VB error number, the exception message and any inner exception
            ' message.
            pOutReason = "QB API Item Category Add Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Stop
            End If
            ' A tab-separated CRITICAL line with the current working count and name is passed to
            ' DoErrorsNoReturn together with the reason and a Yes/No prompt.
            dbg = "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
            Call DoErrorsNoReturn(pOutReason, dbg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
            GoTo Done
        End Try
' Shared exit for unsupported, success and failure paths; logs the Boolean result and reason.
Done:
        dbg = "QB API Item Category Add Sub Exit " & Retc & " " & pOutReason
        Call fnDebug(dbg, 5, False, True, True, False, False)
        Return Retc
    End Function
End Class
