' Looks up an account's type in a set of parallel account arrays, falling back to a cached account
' collection or a live QuickBooks account query, and deletes QuickBooks list entities and
' transactions through the Intuit IPP DataService. GetAccntTypeStrFromArray wraps
' GetAccntTypeFromArray, which writes a newly queried account into the next free array slot
' (AccountNdx). QBAPIDeleteFromListSub and QBAPIDeleteFromTxnSub walk a list, filter it by type
' and pass each item to QBAPIDeleteObjectSub. QBAPIDeleteObjectSub connects on first use and sets
' the serialization format on the shared theContext before each delete. Option Compare Text makes
' every string = comparison in this file case-insensitive.
Option Compare Text

Imports System.Collections
Imports System.Collections.Generic
Imports System.Web
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Microsoft.VisualBasic.Collection
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Core.Configuration
Imports System.Xml
Imports System.Linq
Imports Intuit.Ipp.Security
Imports System.Collections.ObjectModel
Imports System.Diagnostics
Imports System.Web.UI.WebControls

Partial Public Class QBAPIV3Cl

    ' used for querys and lookups

    Public Function GetAccntTypeStrFromArray(pAccnt As String, Optional ByRef pOutAccntType As Intuit.Ipp.Data.AccountTypeEnum = CType(-3, AccountTypeEnum), Optional ByRef pOutNdx As Integer = -3, Optional pDoQueryCollectionIfNotFnd As Boolean = False, Optional pDoQueryIfNotFnd As Boolean = False, Optional pDoQueryAlways As Boolean = False, Optional ByRef pOutReason As String = "") As String
        Dim RetStr As String

        RetStr = ""

        ' The type string comes back through RetStr, which fills the ByRef pOutAccntTypeStr slot,
        ' and the enum goes to the caller's pOutAccntType. The string stays blank whenever
        ' GetAccntTypeFromArray leaves pOutNdx negative.
        pOutAccntType = GetAccntTypeFromArray(pAccnt, RetStr, pOutNdx, pDoQueryCollectionIfNotFnd, pDoQueryIfNotFnd, pDoQueryAlways, pOutReason)

        GetAccntTypeStrFromArray = RetStr

    End Function


    Public Function GetAccntTypeFromArray(pAccnt As String, Optional ByRef pOutAccntTypeStr As String = "", Optional ByRef pOutNdx As Integer = -3, Optional pDoQueryCollectionIfNotFnd As Boolean = False, Optional pDoQueryIfNotFnd As Boolean = False, Optional pDoQueryAlways As Boolean = False, Optional ByRef pOutReason As String = "") As AccountTypeEnum
        Dim i As Integer, K As Integer, AccountName As String, S As String
        Dim ar As Account, RL As List(Of Account), Query As String, TheCollection1 As Collection
        Dim TheMaxID As Integer

        i = 0
        S = ""
        AccountName = ""
        ' -1 means not found, and the query condition below tests for it with < 0.
        GetAccntTypeFromArray = CType(-1, AccountTypeEnum)

        ' Any runtime error jumps to L1, which reports it and leaves with whatever result was
        ' already set.
        On Error GoTo L1


        pOutReason = ""

        ' This is an exact match on the untrimmed name. Array.IndexOf uses Equals, so Option
        ' Compare Text does not apply and case differences fall through to the loop below.
        pOutNdx = Array.IndexOf(AccountFNAR, pAccnt)

        pAccnt = Trim(pAccnt)

        ' Blank or all-space input stops here with the -1 result.
        If pAccnt = "" Then
            pOutReason = "Is Blank "
            Exit Function
        End If

        AccountName = UCase(pAccnt)

        ' pDoQueryAlways skips both local searches, so pOutNdx then comes only from the exact
        ' IndexOf above.
        If Not pDoQueryAlways Then

            If pOutNdx < 0 Then

                For i = 0 To UBound(AccountFNAR)

                    S = UCase(AccountFNAR(i))

                    If AccountName = S Then

                        pOutNdx = i

                        Exit For

                    End If

                Next  ' i

            End If


            ' A hit in the collection sets only the result type, not pOutNdx. On a collection-only
            ' hit no type string is returned and no array slot is touched.
            If pDoQueryCollectionIfNotFnd = True AndAlso pOutNdx < 0 AndAlso AccountCollection IsNot Nothing Then ' ** else look for it in the collection

                i = 0

                For Each ar In AccountCollection

                    S = UCase(ar.FullyQualifiedName)

                    If AccountName = S Then

                        GetAccntTypeFromArray = ar.AccountType

                        Exit For

                    End If

                    i += 1

                Next  ' acct

            End If

        End If

        ' An array hit overrides any collection result with the type stored in the matching
        ' AccountTypeAR slot.
        If pOutNdx > -1 Then

            GetAccntTypeFromArray = AccountTypeAR(pOutNdx)

        End If

        If pDoQueryAlways OrElse (pDoQueryIfNotFnd = True AndAlso GetAccntTypeFromArray < 0) Then ' ** the account isn't in our str or collection, so look for in Adaptor

            ' K is the slot to fill: the found index, otherwise the next free slot AccountNdx. For
            ' example, a name already at index 7 refreshes slot 7 and leaves AccountNdx alone. A
            ' new name with AccountNdx 40 fills slot 40 and moves AccountNdx to 41.
            K = pOutNdx

            If K < 0 Then
                K = AccountNdx
            End If

            Query = ""

            RL = QBAPIAccountQuerySub("", pAccnt, Nothing, Nothing, Nothing, Nothing, Nothing, Query, "", False, False, TheCollection1, "true", pOutReason)

            Query = ""

            TheMaxID = 0

            ' The found account is read from AccountRet. It is keyed in AccountCollection by its
            ' fully qualified name and also added to AccountsListOf, so the two stay in step. A
            ' key already in the collection makes Add raise an error, which ends in L1.
            If Not aIsNothingOrEmpty(RL, Query) Then

                ' ** add to our collection
                '
                AccountCollection.Add(AccountRet, AccountRet.FullyQualifiedName)
                AccountsListOf.Add(AccountRet)  ' ** have to add it to the List Of also

                ' When the next free slot is past the end of the arrays, CheckAccountBounds is
                ' called with TheMaxID ten past AccountNdx; for example, AccountNdx 100 gives 110.
                If AccountNdx > UBound(AccountNameAR) Then

                    TheMaxID = AccountNdx + 10

                    CheckAccountBounds(False, 50, 20, TheMaxID, False, False, "")

                End If

                ' Every parallel array is written at the same K, so one index describes one
                ' account.
                AccountFNAR(K) = AccountRet.FullyQualifiedName
                AccountNameAR(K) = AccountRet.Name

                AccountTypeAR(K) = AccountRet.AccountType
                AccountTypeStrAR(K) = AccountRet.AccountType.ToString

                ' Without a subtype, the slot keeps whatever subtype string it held before.
                If AccountRet.AccountSubType IsNot Nothing Then
                    AccountSubTypeStrAR(K) = AccountRet.AccountSubType.ToString
                End If
                QBGetVal(AccountRet.AcctNum, AccountNumAR(K), False, False, False)
                QBGetVal(AccountRet.Description, AccountDescAR(K), False, False, False)

                GetAccntTypeFromArray = AccountTypeAR(K)
                pOutNdx = K

                pOutAccntTypeStr = AccountTypeStrAR(K)

                ' AccountNdx advances only when the free slot was the one used.
                If K <> AccountNdx Then
                    i = 0
                Else
                    AccountNdx += 1
                End If

            End If

        End If

        If pOutNdx > -1 Then
            pOutAccntTypeStr = AccountTypeStrAR(pOutNdx)
        End If

L0:
        Exit Function

L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Accnt Type From Array Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd

        ' In testing, the debugger stops and Resume retries the failing statement. Otherwise the
        ' error is shown with Yes/No/Cancel and the SKIPSPLs and bAnyTransErrs flags are cleared.
        ' A RetB of 2, the Cancel value, sets the main form's status text.
        If MyTesting Then
            Debugger.Break()
            Resume
            pOutReason = Msg
            Resume L0
        Else

            pOutReason = Msg
            DoErrorsNoReturnCancelStop(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", vbYesNoCancel, vbNo, False, False, True, 1, True, Nothing)

            SKIPSPLs = False
            bAnyTransErrs = False
            pOutReason = Msg
            If RetB = 2 Then
                formMainlblMsgText = "Operation Canceled Amazon New Settlement Process (GAFFA23990)"
            End If

        End If
        ' Resume L0 clears the error state and exits with the result set so far.
        Resume L0

    End Function

    ''' <summary>
    ''' Runs each supported entity through its type's mod routine and then deletes it. Per-item
    ''' success is recorded in pResultAR, and the delete and not-delete counts are kept.
    ''' </summary>
    Public Function QBAPIDeleteFromListSub(pList As List(Of Object), Optional pFormat As String = "", Optional pStopOnFirstErr As Boolean = False, Optional ByRef pResultAR() As Boolean = Nothing, Optional ByRef pOutDelCnt As Integer = 0, Optional ByRef pOutNotDelCnt As Integer = 0, Optional pDoTypesAR() As Object = Nothing, Optional ByRef pOutReason As String = "") As Object
        Dim K As Integer
        Dim TypeStr As String, IDStr As String, SynStr As String
        Dim listEnumerator As System.Collections.Generic.List(Of Object).Enumerator
        Dim listItem As Object
        Dim TheCustomer As Customer, Obj As Object, DoIt As Boolean, TheVendor As Intuit.Ipp.Data.Vendor, Ret As Boolean
        Dim Reason As String, TheReason As String, Lst As String

        TypeStr = ""
        Reason = ""
        TheReason = ""
        pOutReason = ""

        pOutDelCnt = 0
        pOutNotDelCnt = 0
        K = 0

        Try

            ' With pList.Count as the upper bound, the array has Count+1 slots. Slot K follows the
            ' item's list position and stays False unless that item is deleted.
            ReDim pResultAR(pList.Count)

            listEnumerator = pList.GetEnumerator()

            While listEnumerator.MoveNext()

                listItem = listEnumerator.Current

                ' The type name is the last dot segment of ToString, so "Intuit.Ipp.Data.Customer"
                ' gives "Customer". The id and synctoken fields are read late-bound, and an item
                ' without them raises an error caught below.
                sAR = listItem.ToString().Split(".")
                TypeStr = sAR.Last
                IDStr = listItem.id
                SynStr = listItem.synctoken

                ' Only types named in pDoTypesAR are processed, but each skipped item still takes
                ' one slot of pResultAR.
                If pDoTypesAR IsNot Nothing AndAlso pDoTypesAR.Length > 0 Then

                    ' Array.IndexOf compares with Equals, so filter names must match the class
                    ' name's case exactly.
                    If Array.IndexOf(pDoTypesAR, TypeStr) < 0 Then

                        K += 1
                        Continue While

                    End If

                End If

                ' The upper-cased name still matches the mixed-case literals below, because Option
                ' Compare Text makes "CUSTOMER" = "Customer" true.
                TypeStr = TypeStr.ToUpper.Replace(" ", "")

                ' Each supported type first goes through its own mod routine, and that routine's
                ' Reason is appended. The delete below runs whatever the routine returned.
                ' Employee has no mod step and goes straight to the delete.
                If TypeStr = "Customer" Then

                    TheCustomer = Obj
                    DoIt = QBAPICustomerModSub(TheCustomer, listItem, "", Nothing, Nothing, Nothing, "", "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "False", Nothing, Nothing, Nothing, Nothing, "", Nothing, False, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, True, "", "", "", "", "", False, Reason)
                    Obj = TheCustomer
                    Ret = DoIt
                    pOutReason = pOutReason & Reason & " "

                ElseIf TypeStr = "Vendor" Then

                    TheVendor = Obj
                    DoIt = QBAPIVendorModSub(IDStr, SynStr, TheVendor, "", Nothing, Nothing, Nothing, "", "", "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "False", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", True, "", "", Reason)
                    Obj = TheVendor
                    Ret = DoIt
                    pOutReason = pOutReason & Reason & " "

                ElseIf TypeStr = "Item" Then

                    DoIt = QBAPIItemModSub(listItem, Obj, CType(-3, ItemTypeEnum), "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, Nothing, Nothing, Nothing, "False", Nothing, Nothing, Nothing, Nothing, True, IDStr, "", "", "", "", "", Reason)
                    Ret = DoIt
                    pOutReason = pOutReason & Reason & " "

                ElseIf TypeStr = "Account" Then

                    DoIt = QBAPIAccountModSub("", CType(-1, AccountTypeEnum), listItem, IDStr, -3, "", "", "", "", "", "", "", Nothing, "", "False", "", Reason)
                    Ret = DoIt
                    pOutReason = pOutReason & Reason & " "

                ElseIf TypeStr = "Class" Then

                    Ret = QBAPIClassModSub(listItem, IDStr, SynStr, False, Nothing, "", "", Reason)
                    pOutReason = pOutReason & Reason & " "

                ElseIf TypeStr = "PaymentMethod" Then

                    Ret = qbAPIPaymentMethodModSub(listItem, IDStr, SynStr, False, Nothing, "", "0", Reason)
                    pOutReason = pOutReason & Reason & " "

                ElseIf TypeStr = "Employee" Then

                Else

                    ' Unsupported types are logged and skipped without a delete attempt.
                    fnDebug("QB API Delete from List Sub unsupported type " & TypeStr, 5, False, True, True, False, False)

                    Continue While

                End If


                ' TypeStr fills the ByRef pOutReason argument, so after the call it holds the
                ' delete's failure reason. That reason, not the type name, is what gets appended.
                If Not QBAPIDeleteObjectSub(listItem, pFormat, TypeStr) Then
                    pOutReason = pOutReason & TypeStr & " "

                    ' With pStopOnFirstErr, the failure is counted and the loop ends. Later items
                    ' keep False in pResultAR and appear in neither count.
                    If pStopOnFirstErr = True Then
                        pOutNotDelCnt += 1
                        Exit While
                    End If

                    pOutNotDelCnt += 1

                Else

                    pResultAR(K) = True
                    pOutDelCnt += 1

                End If

                K += 1

            End While

            ' Ret becomes True whenever the loop ends without an exception, even if some deletes
            ' failed. The counts and pResultAR carry the per-item outcome.
            Ret = True

        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message

            ' This message replaces every reason gathered so far, and Ret keeps its last value.
            pOutReason = "QB API Delete From List Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If

            Lst = Right(ex.StackTrace, 10)

            If MyTesting Then
                Debugger.Break()
            End If
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

        End Try

        Return Ret

    End Function

    ''' <summary>
    ''' Deletes each transaction in pList, optionally only those whose type is in pDoTypesAR. It
    ''' reports per-item success in pResultAR along with the two counts.
    ''' </summary>
    Public Function QBAPIDeleteFromTxnSub(pList As List(Of Object), Optional pFormat As String = "", Optional pStopOnFirstErr As Boolean = False, Optional ByRef pResultAR() As Boolean = Nothing, Optional ByRef pOutDelCnt As Integer = 0, Optional ByRef pOutNotDelCnt As Integer = 0, Optional pDoTypesAR() As Intuit.Ipp.Data.TxnTypeEnum = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim rc As Boolean, L As Integer, TypeStr As String
        Dim listEnumerator As System.Collections.Generic.List(Of Object).Enumerator
        Dim listItem As Object
        Dim Reason As String, Lst As String

        TypeStr = ""
        Reason = ""

        pOutReason = ""

        Dim MSg As String

        Try

            MSg = "QB API Delete From Txn Sub Entered "
            fnDebug(MSg, 5, False, True, True, False, False)

            ' A missing or empty list returns False with reason "List empty ", and the counts are
            ' not reset in that case.
            If pList Is Nothing OrElse pList.Count < 1 Then
                pOutReason = "List empty "
                Exit Try
            End If

            ' Here the array has exactly one slot per item.
            ReDim pResultAR(pList.Count - 1)

            pOutDelCnt = 0
            pOutNotDelCnt = 0
            L = 0

            listEnumerator = pList.GetEnumerator()

            While listEnumerator.MoveNext()

                listItem = listEnumerator.Current

                If pDoTypesAR IsNot Nothing AndAlso pDoTypesAR.Length > 0 Then
                    ' listItem.type is read late-bound and matched with Equals against the
                    ' TxnTypeEnum filter, so a value of another type never matches. A skipped item
                    ' still uses its slot.
                    If Array.IndexOf(pDoTypesAR, listItem.type) < 0 Then

                        L += 1
                        Continue While

                    End If

                End If

                ' As in the list routine, TypeStr receives the delete's failure reason through the
                ' ByRef argument.
                If Not QBAPIDeleteObjectSub(listItem, pFormat, TypeStr) Then
                    pOutReason = pOutReason & TypeStr & " "

                    If pStopOnFirstErr = True Then
                        pOutNotDelCnt += 1
                        Exit While
                    End If

                    pOutNotDelCnt += 1

                Else

                    pResultAR(L) = True
                    pOutDelCnt += 1

                End If

                L += 1

            End While

            ' rc is True once the loop completes, regardless of individual failures.
            rc = True

        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message

            pOutReason = "QB API Delete From Txn Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If

            Lst = Right(ex.StackTrace, 10)

            If MyTesting Then
                Debugger.Break()
            End If
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

        End Try

        ' The exit log records the result, reasons, counts and result array length, including
        ' after the empty-list exit.
        MSg = "QB API Delete From Txn Sub Exit " & rc & " " & pOutReason & " Cnt=" & pOutDelCnt & " Result Cnt=" & If(pResultAR Is Nothing, 0, pResultAR.Length) & " NotCnt=" & pOutNotDelCnt
        fnDebug(MSg, 5, False, True, True, False, False)

        Return rc

    End Function

    ''' <summary>
    ''' Returns True only after DataService.Delete succeeds. It returns False for a Nothing object
    ''' or a failed delete, and Nothing when connecting fails.
    ''' </summary>
    Public Function QBAPIDeleteObjectSub(pObj As Object, Optional pFormat As String = "", Optional ByRef pOutReason As String = "") As Object
        Dim rc As Boolean, L As Integer, RQStr As String
        Dim Obj As Intuit.Ipp.Data.IEntity

        L = 0
        RQStr = ""

        pOutReason = ""

        If pObj Is Nothing Then
            pOutReason = "Object is nothing "
        Else

            ' The connection is made on first use by calling QBAPIHouseKeeper with the realm,
            ' token and consumer fields, theContext and TheDataService. A False result returns
            ' Nothing with its reason.
            If theContext Is Nothing Then ' ** make sure we're connected and have a valid Token

                If Not QBAPIHouseKeeper(TheRealmID, accessToken, accessTokenSecret, consumerKey, TheConsumerSecret, theContext, TheDataService, False, Nothing, pOutReason) Then
                    Return Nothing
                End If

            End If

            ' The format is written onto the shared theContext, so it stays in force for later
            ' calls. Text starting "J" selects JSON and "X" selects XML, blank resets to XML, and
            ' any other text keeps the current setting.
            If pFormat <> "" Then

                Try

                    If pFormat.StartsWith("J") Then

                        theContext.IppConfiguration.Message.Request.SerializationFormat = SerializationFormat.Json
                        theContext.IppConfiguration.Message.Response.SerializationFormat = SerializationFormat.Json

                    ElseIf pFormat.StartsWith("X") Then
                        theContext.IppConfiguration.Message.Request.SerializationFormat = SerializationFormat.Xml
                        theContext.IppConfiguration.Message.Response.SerializationFormat = SerializationFormat.Xml
                    End If


                Catch ex As Exception
                    ' A failure here only records the reason and the delete still runs. If the
                    ' delete also fails, its reason replaces this one.
                    pOutReason = ex.Message
                    If ex.InnerException IsNot Nothing AndAlso ex.InnerException.Message IsNot Nothing Then
                        pOutReason = ex.InnerException.Message
                    End If
                    If ex.InnerException IsNot Nothing AndAlso ex.InnerException.InnerException IsNot Nothing AndAlso ex.InnerException.InnerException.Message IsNot Nothing Then
                        pOutReason = ex.InnerException.InnerException.Message
                    End If

                End Try

            Else

                theContext.IppConfiguration.Message.Request.SerializationFormat = SerializationFormat.Xml
                theContext.IppConfiguration.Message.Response.SerializationFormat = SerializationFormat.Xml

            End If

            Obj = pObj

            Try

                ' The result of Delete is kept in V, and rc becomes True only if the call returns
                ' without throwing.
                V = TheDataService.Delete(Obj)

                rc = True

            Catch ex As Exception
                Ern = Err.Number
                Erd = ex.Message

                ' The reason takes the deepest message available, up to two inner levels. For
                ' example, an outer wrapper over a service error over a validation error yields
                ' the validation message.
                pOutReason = ex.Message
                If ex.InnerException IsNot Nothing AndAlso ex.InnerException.Message IsNot Nothing Then
                    pOutReason = ex.InnerException.Message
                End If
                If ex.InnerException IsNot Nothing AndAlso ex.InnerException.InnerException IsNot Nothing AndAlso ex.InnerException.InnerException.Message IsNot Nothing Then
                    pOutReason = ex.InnerException.InnerException.Message
                End If

            End Try

        End If

        Return rc

    End Function

End Class
