' Wraps QuickBooks Online (Intuit IPP) service items, discount items and accounts in add and query
' helpers that log entry and exit through fnDebug and hand the real work to the QBAPIItemAddSub,
' QBAPIItemAddSubWithSubs, QBAPIAccountAddSub and QBAPIAccountQuerySub functions. Each helper
' resets its ByRef outputs first, so callers read only this call's Id, SyncToken and reason.
' Failures land in handlers that write the shared Ern, Erd and Msg fields, report through
' DoErrorsNoReturn or DoErrorsNoReturnStd, and return False with the text in pOutReason. When
' MyTesting is True, the handlers stop in the debugger instead of reporting. Option Compare Text
' makes every "=" and "<>" string test here case-insensitive.
Option Compare Text

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.QueryFilter
Imports Microsoft.VisualBasic.Information
Imports System.Data.SqlClient
Imports System.Math
Imports Intuit.Ipp.Security

Partial Public Class QBCommonCL


    Function ItemGroupAddSub(ByRef pItem As String, ByRef pDesc As String, ByRef pPrice As String, ByRef pAccnt As String _
    , Optional ByRef pAccntExpense As Object = "" _
    , Optional ByRef pParent As String = "" _
    , Optional ByRef pTax As String = "" _
    , Optional ByRef pCost As String = "" _
    , Optional ByRef pOutReason As String = "") As Boolean

    End Function

    ''' <summary>
    ''' Adds one item and returns the API's success flag, passing ingId.Inventory as the item type.
    ''' pUseNewSubItems chooses QBAPIItemAddSubWithSubs or QBAPIItemAddSub, and both get the same
    ''' accounts, prices, tax, class and SKU arguments. The new item object, Id and SyncToken come
    ''' back through the ByRef outputs. If an exception is thrown, the result stays False.
    ''' </summary>
    Function ItemServiceAddSub(ByVal pName As String, ByVal pDesc As String, ByVal pPrice As String, ByVal pAccnt As String _
   , Optional ByVal pAccntId As String = "" _
   , Optional ByVal pAccntExpense As String = "" _
   , Optional ByVal pAccntExpenseId As String = "" _
             , Optional ByVal pAccntAsset As String = "" _
    , Optional ByVal pAccntAssetId As String = "" _
   , Optional ByVal pParent As String = "" _
   , Optional ByVal pParentId As String = "" _
    , Optional ByVal pDescPurchase As String = "" _
     , Optional ByVal pTax As String = "" _
   , Optional ByVal pCost As String = "" _
   , Optional ByVal pVendor As String = "" _
   , Optional ByRef pOutItemRet As Intuit.Ipp.Data.Item = Nothing _
   , Optional ByVal pTaxCode As String = "" _
   , Optional ByVal pTaxIncludedStr As String = "" _
   , Optional ByVal pUOM As String = "" _
   , Optional ByVal pQty As String = "" _
   , Optional ByRef pOutId As String = "" _
   , Optional ByRef pOutSyncToken As String = "" _
   , Optional ByVal pSKU As String = "" _
   , Optional ByVal pUseNewSubItems As Boolean = False _
   , Optional ByVal pClass As String = "" _
     , Optional ByVal pClassID As String = "" _
     , Optional ByRef pOutReason As String = "") As Boolean

        Dim wkDesc As String
        Dim wkItm As Integer
        Dim wkTaxable As Boolean
        Dim wkStr As String

        ' Clearing the outputs before the Try means a failed call never leaves a previous call's
        ' Id, SyncToken or item object in the caller's variables.
        wkDesc = pDesc
        pOutReason = ""
        pOutItemRet = Nothing
        pOutId = ""
        pOutSyncToken = ""


        Try

            wkStr = "Item Service Add Sub Entered " & pName & "/" & pParent & "/" & pParentId
            fnDebug(wkStr, 5, False, True, True, False, False)

            wkItm = wkItm

            ' Each of pTax and pTaxCode takes the other's value when it is empty, so callers may
            ' supply either one. For example, pTax="" and pTaxCode="TAX" end with both set to
            ' "TAX".
            If pTax = "" Then
                pTax = pTaxCode
            End If
            If pTaxCode = "" Then pTaxCode = pTax

            ' An item is taxable when either code is "TAX" in any letter case, or for any company
            ' outside the US. For example, QBCountry="CA" with pTaxCode="NON" gives True. Under
            ' Option Compare Text, a QBCountry of "us" still counts as US.
            wkTaxable = (UCase(pTaxCode) = "TAX" OrElse UCase(pTax) = "TAX") OrElse QBCountry <> "US"

            If pUseNewSubItems = True Then
                ' This variant takes pName twice plus an extra 0 argument ahead of the account
                ' list. The remaining arguments line up with the call in the Else branch.
                ItemServiceAddSub = QBAPIItemAddSubWithSubs(pOutItemRet, pName _
                , ingId.Inventory, pName, 0, pAccnt, pAccntId, pAccntExpense, pAccntExpenseId, pAccntAsset, pAccntAssetId, pDesc, pDescPurchase, pPrice, pCost, pTaxCode, Nothing, Nothing, Nothing, pTaxIncludedStr, wkTaxable, Nothing, Nothing, Nothing, Nothing, pParent, pParentId, pQty, Nothing _
                , False, True, "" _
                , Nothing _
                , Nothing _
                , pOutId, pOutSyncToken _
                , pSKU, pClass, pClassID, pOutReason)
            Else
                ItemServiceAddSub = QBAPIItemAddSub(pOutItemRet, pName _
                , ingId.Inventory, pAccnt, pAccntId, pAccntExpense, pAccntExpenseId, pAccntAsset, pAccntAssetId, pDesc, pDescPurchase, pPrice, pCost, pTaxCode, Nothing, Nothing, Nothing, pTaxIncludedStr, wkTaxable, Nothing, Nothing, Nothing, Nothing, pParent, pParentId, pQty, Nothing _
                , False, True, "" _
                , Nothing _
                , Nothing _
                , pOutId, pOutSyncToken _
                , pSKU, pClass, pClassID, pOutReason)
            End If

        Catch ex As Exception
            ' The shared Ern and Erd record the failure for other code. pOutReason collects the
            ' error number, the message, any inner-exception message and the full stack trace.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Item Service Add SubErr=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            wkStr = Right(ex.StackTrace, 20)
            pOutReason = pOutReason & " " & ex.StackTrace.ToString
            ' The failure is reported as CRITICAL, tagged with InCntWorkingOn and TheName.
            ' Execution then falls through to the exit log with the function still False.
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, _
          "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try

        ' This exit log runs on both success and failure, so the debug trail always shows the
        ' result, Id, SyncToken and reason.
        wkStr = "Items Service add sub - exit " & ItemServiceAddSub & " " _
            & pOutReason & " Item=" & pName & " Id=" & pOutId & "  Sync=" & pOutSyncToken _
            & " Reason=" & pOutReason

        fnDebug(wkStr, 5, False, True, True, False, False)

    End Function

    ''' <summary>
    ''' Adds a discount item with only name, account and price; the other item fields are passed as
    ''' Nothing or empty. The created item goes into the shared ItemServiceRet rather than to the
    ''' caller, and the Id and SyncToken arguments are literal empty strings.
    ''' </summary>
    Function ItemDiscountAddSub(ByRef pName As String, ByRef pDesc As String, ByRef pPrice As String, ByRef pAccnt As String _
    , Optional ByRef pAccntExpense As String = "" _
    , Optional ByRef pParent As String = "" _
    , Optional ByRef pTax As String = "" _
    , Optional ByRef pCost As String = "" _
    , Optional ByRef pOutReason As String = "") As Boolean


        Dim wkStr As String = "Item Discount Add Sub Entered " & pName & "/" & pParent
        fnDebug(wkStr, 5, False, True, True, False, False)

        ' Uses unstructured error handling, so any failure in the API call jumps to the Err label.
        On Error GoTo Err

        ItemDiscountAddSub = QBAPIItemAddSub(ItemServiceRet, pName _
                , ingId.Discount, pAccnt, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, pPrice, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing _
                , False, True, "" _
                , Nothing _
                , Nothing _
                , "", "", "", "", "", pOutReason)

        wkStr = "Items Discount add sub - exit " & ItemDiscountAddSub
        fnDebug(wkStr, 5, False, True, True, False, False)

        Exit Function
Err:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Discount Add Sub err=" & Ern & " " & Erd & "/" & WhereAt

        ' A qbErrNotInVer error is ignored, and execution resumes at the statement after the one
        ' that failed.
        If Err.Number = qbErrNotInVer Then Resume Next

        ' In testing mode the debugger stops here, and Resume then retries the failing statement.
        If MyTesting = True Then
            Stop
            Resume
            ItemDiscountAddSub = False
            Exit Function
        End If

        Msg = "Unable to complete Item Discount Add " & vbCrLf & Msg
        pOutReason = Msg
        ' Outside testing mode, the message is shown with a Yes/No/Cancel choice and also returned
        ' in pOutReason. The function returns False.
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)

        ' A Cancel answer, as read from the shared RetB, sets the main form's message text to show
        ' the run was aborted.
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (ISAS38)"
        End If

    End Function

    ''' <summary>
    ''' Adds an account through QBAPIAccountAddSub. The new Account object, Id and SyncToken come
    ''' back through the ByRef outputs, and pAddParents is passed through to the API.
    ''' </summary>
    Function AccountAddSub(ByVal pName As String, ByVal pType As Intuit.Ipp.Data.AccountTypeEnum _
     , Optional ByVal pAccNum As String = "" _
     , Optional ByVal pDesc As String = "" _
     , Optional ByVal pBankNum As String = "" _
     , Optional ByVal pParent As String = "" _
     , Optional ByVal pTypeStr As String = "" _
     , Optional ByVal pAccountSubType As String = "" _
    , Optional ByVal pOpenBalAmtStr As String = "" _
    , Optional ByVal pOpenBalDateStr As String = "" _
    , Optional ByRef pOutRetObj As Intuit.Ipp.Data.Account = Nothing _
    , Optional ByRef pOutListID As String = "" _
    , Optional ByRef pOutEditSequence As String = "" _
    , Optional ByVal pAddParents As Boolean = True _
    , Optional ByRef pOutReason As String = "") As Boolean


        Static s As Integer = 0

        On Error GoTo ErrorHandler

        pOutReason = ""
        pOutListID = ""
        pOutEditSequence = ""
        pOutRetObj = Nothing
        ' Left caps the description at 100 characters: a 150-character pDesc sends only its first
        ' 100, while shorter text passes unchanged.
        AccountAddSub = QBAPIAccountAddSub(pName, pType, pAccountSubType, pAccNum, pBankNum, Left(pDesc, 100), pParent, pOpenBalAmtStr, pOpenBalDateStr, pOutListID, pOutEditSequence, pOutRetObj _
            , pAddParents, pOutReason)
' Reached after a normal return and, through Resume EndFunction, after a handled error, so the
' exit log is written in both cases.
EndFunction:
        Dim wkStr As String = "QBCom Account Add Sub exit " & AccountAddSub & " " _
                & pOutReason & " Level=" & s
        fnDebug(wkStr, 5, False, True, True, False, False)
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Account Add Sub Err=" & Ern & " " & Erd

        ' In testing mode L starts at 0 and Stop breaks into the debugger, where L can be changed
        ' to pick the outcome. 0 retries the statement, 1 returns False and 2 skips to the next
        ' statement.
        If MyTesting = True Then
            L = 0
            Stop
            Select Case L
                Case 0
                    Resume
                Case 1
                    AccountAddSub = False
                    Exit Function
                Case 2
                    Resume Next
            End Select
        End If

        ' Outside testing, no dialog is shown: the reason is returned to the caller and the result
        ' stays False.
        Msg = "An internal error has prevented this account add from working " & Msg
        pOutReason = Msg
        s = 0
        Resume EndFunction


    End Function

    ''' <summary>
    ''' Looks up accounts by full name, name or list Id through QBAPIAccountQuerySub, optionally
    ''' filling pCol. Returns True only when at least one account comes back, and then puts the
    ''' first match's Id and SyncToken in the outputs.
    ''' </summary>
    Function AccountQuerySub( _
      Optional ByRef pCol As Collection = Nothing _
      , Optional ByVal pFullName As String = "" _
    , Optional ByVal pName As String = "" _
    , Optional ByVal pType As String = "" _
    , Optional ByVal pIncludedElements As String = "FullyQualifiedName,Name,Desc,AccountType,IsActive,ParentRef,ListID" _
    , Optional ByVal pUseIncludedElements As Boolean = True _
    , Optional ByVal pDoCol As Boolean = True _
    , Optional ByVal pListID As String = "" _
    , Optional ByVal pAddToCol As Boolean = False _
    , Optional ByRef pOutListID As String = "" _
    , Optional ByRef pOutEditSequence As String = "" _
    , Optional ByVal pActiveStr As String = "true" _
    , Optional ByRef pOutReason As String = "") As Boolean

        Dim i As Short
        Dim wkStr As String
        Dim wkStr1 As String

        wkStr = "Account Query Sub Entered "
        fnDebug(wkStr, 5, False, True, True, False, False)

        On Error GoTo ErrorHandler

        AccountQuerySub = False

        pOutReason = ""
        pOutEditSequence = ""
        pOutListID = ""

        Dim wkList As List(Of Account) = Nothing

        wkStr1 = pIncludedElements

        ' The collection is cleared when it is Nothing, or when a full unfiltered listing into the
        ' collection is requested.
        If pCol Is Nothing OrElse (pDoCol = True AndAlso pListID = "" AndAlso pName = "" AndAlso pFullName = "") Then
                CollectionClear(pCol)
        End If

        If pCol Is Nothing Then
            pCol = New Collection
        End If

        ' With no name or Id filter, the collection is emptied. Any error from Count or Clear is
        ' swallowed through the local e1 handler. Unless pAddToCol is True, a new empty collection
        ' then replaces it.
        If pFullName = "" AndAlso pName = "" AndAlso pListID = "" Then
                On Error GoTo e1
                i = pCol.Count
                pCol.Clear()
                GoTo s1
e1:
                On Error GoTo ErrorHandler
                Resume s1
s1:
                If pAddToCol = False Then pCol = New Collection
            End If


        ' The query uses the shared theContext. pDoCol and pCol let the API fill the collection,
        ' and pActiveStr is passed as given, defaulting to "true".
        wkList = QBAPIAccountQuerySub(pFullName, pName, theContext, pListID, Nothing, Nothing, Nothing, "", "", False, pDoCol, pCol, pActiveStr, pOutReason)


        ' A Nothing list means the lookup failed: the filters and any API reason go into
        ' pOutReason, and the result stays False.
        If wkList Is Nothing Then
                pOutReason = "Account not found " & pFullName & "/" & pName & " " & pOutReason
            Else

                If pDoCol = True Then
                    If pCol Is Nothing Then
                        pCol = New Collection
                    End If
                End If

                Dim wkAccnt As Account
                wkAccnt = Nothing

            ' A list that exists but is empty also gives False, but without the "not found" text.
            AccountQuerySub = Not wkList Is Nothing AndAlso wkList.Count > 0
            If (AccountQuerySub = True) Then
                pOutListID = wkList(0).Id
                pOutEditSequence = wkList(0).SyncToken
            End If

        End If

' The exit log tells a Nothing list apart from an empty one by giving the count only when the list
' exists.
EndFunction:
        Dim wkListCnt As String = " Account List is nothing"
        If wkList IsNot Nothing Then wkListCnt = " ListCnt=" & wkList.Count

        wkStr = "Account Query Sub Exit " & AccountQuerySub & " " _
                & pOutReason & wkListCnt
        fnDebug(wkStr, 5, False, True, True, False, False)
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Account Query Subt Err=" & Ern & " " & Erd

        If MyTesting = True Then
            ' In testing mode, a qbErrNotInVer error skips to the next statement before the
            ' debugger stop.
            If Ern = qbErrNotInVer Then Resume Next
            L = 0
            Stop
            Select Case L
                Case 0
                    Resume
                Case 1
                    AccountQuerySub = False
                    Exit Function
                Case 2
                    Resume Next
            End Select
        End If

        ' Outside testing, the error is reported and the function resumes at EndFunction. It
        ' returns False, as set at entry.
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, _
                "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        Resume EndFunction
    End Function


End Class
