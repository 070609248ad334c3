' Keeps a record of what an import has added to the QuickBooks Online company so that the import
' can be undone later. Transactions go through Add2BackOutTrans into parallel arrays indexed by
' TxnDoneNdx. Each one also goes into TxnDoneObjectListOf and gets a log row in QBAddLogLO. List
' entities such as accounts, customers and items go through Add2BackOutList as underscore-joined
' strings pushed onto BackOutListStk, and both paths record a TYPE_ID key in BackOutObjectDict.
' CheckBackoutBounds, normally reached first through BackOutReset, creates the dictionary, stack
' and list and sizes the arrays, then grows the arrays as transactions arrive. DoBackOutTrns
' deletes all recorded transactions in one batch call, and BackOutList walks the stack making the
' matching entities inactive.
Imports System.Collections.Generic
Imports VB = Microsoft.VisualBasic
Imports Intuit.Ipp.Data
Imports BRIRORO.QBAPIV3Cl
Imports BRIRORO.QBCommonCL
Imports MiscSupport.CommonSupport
Imports MiscSupport.ErrLogHandling
Module BackOutMod
    ''' <summary>
    ''' Checked by every routine here, directly or through CheckBackoutBounds; when False they stop
    ''' early and set a reason instead of recording or undoing anything.
    ''' </summary>
    Public BackOutSupported As Boolean ' If supported
    ''' <summary>
    ''' TxnIDDoneAR, TxnRefNoDoneAR, TxnTypeAR, TxnTypeDoneAR and TxnRowNoAR are parallel:
    ''' CheckBackoutBounds always redims them together, and slot n describes the nth transaction
    ''' recorded by Add2BackOutTrans. DoBackOutTrns prefixes an ID here with --- once that
    ''' transaction is deleted.
    ''' </summary>
    Public TxnIDDoneAR() As String  ' name
    Public TxnRefNoDoneAR() As String ' name
    Public TxnTypeAR() As String     ' name
    Public TxnTypeDoneAR() As TxnTypeEnum ' name
    ''' <summary>
    ''' Next free slot in the parallel arrays, and so also the number of transactions recorded; only
    ''' a fresh start in CheckBackoutBounds sets it back to 0.
    ''' </summary>
    Public TxnDoneNdx As Integer = 0
    ''' <summary>
    ''' Being a List it grows by itself and is never redimmed; element n is the object whose details
    ''' sit in slot n of the arrays. DoBackOutTrns reverses it in place.
    ''' </summary>
    Public TxnDoneObjectListOf As List(Of Object)  ' Same index as the other arays
    Public TxnRowNoAR() As Integer  ' name
    ''' <summary>
    ''' Holds plain strings, normally TYPE_ID_SYNC_NAME, which BackOutList splits on underscores; as
    ''' a Stack it is enumerated newest first.
    ''' </summary>
    Public BackOutListStk As Stack  'A stack of the objects imported binary amd XML - for back out
    ''' <summary>
    ''' Keys are TYPE_ID strings or a key supplied by the caller. Values are the pXX argument in
    ''' Add2BackOutList and slot number plus one in Add2BackOutTrans. Dictionary.Add throws on a key
    ''' that is already present.
    ''' </summary>
    Public BackOutObjectDict As Dictionary(Of String, Integer)


    ''' <summary>
    ''' Member values are positions in each 9-element string row of QBAddLogLO; Last equals Sync
    ''' (8), which matches Dim pStr(8) in Add2BackOutTrans.
    ''' </summary>
    Enum QBAddLogEn  ' Array off strings
        TypeEnum
        Name
        NameID
        RefNo
        AddedDateTime
        TransDate
        TransCreatedDateTime
        ID
        Sync
        Last = Sync
    End Enum
    ''' <summary>
    ''' One row per transaction recorded by Add2BackOutTrans; the routines here never clear it, so
    ''' rows remain after a reset.
    ''' </summary>
    Public QBAddLogLO As New List(Of Array)


    ''' <summary>
    ''' Initialize back out of the given array size
    ''' </summary>
    ''' <param name="pIncr"></param>
    ''' <remarks></remarks>
    Sub BackOutReset(Optional ByVal pIncr As Integer = 200)
        ' pNew True empties every structure and sizes the arrays from the default pInitVal of 100,
        ' giving 101 slots. The pIncr passed here is not used by that reset branch and is not kept
        ' for later calls.
        CheckBackoutBounds(True,, pIncr)  ' before connnect info
    End Sub

    ''' <summary>
    ''' Check backout bounds
    ''' pNew = True - start over
    ''' 
    ''' </summary>
    ''' <param name="pNew">True if 1st time, false not</param>
    ''' <param name="pInitVal">Size</param>
    ''' <param name="pIncr">Size of increment to right to do redim by</param>
    ''' <returns></returns>
    Public Function CheckBackoutBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 100, Optional ByRef pIncr As Integer = 100, Optional ByRef pVal As Integer = -3, Optional ByRef pRedim As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer

        ' Cleared so that an empty reason means no problem; the Boolean result cannot say that
        ' (see the Return below).
        pOutReason = ""  ' for error message

        Try

            If BackOutSupported = False Then
                pOutReason = "Backout not supported"
                Exit Try
            End If

            ' i starts as the element count, which is always one more than UBound because ReDim
            ' x(n) makes n+1 slots.
            If TxnIDDoneAR IsNot Nothing Then
                i = TxnIDDoneAR.Length
            End If

            ' A positive pVal replaces the measured count as the threshold for the growth tests
            ' below.
            If pVal > 0 AndAlso pVal <> 0 Then
                i = pVal
            End If

            Dim pSize As Integer
            ' Fresh start, taken on pNew or when the arrays have never been made. It clears or
            ' creates the dictionary, object list and stack, zeroes TxnDoneNdx and makes all five
            ' arrays pInitVal+1 long.
            If pNew OrElse TxnIDDoneAR Is Nothing Then
                If BackOutObjectDict IsNot Nothing Then
                    BackOutObjectDict.Clear()
                Else
                    BackOutObjectDict = New Dictionary(Of String, Integer)
                End If

                TxnDoneNdx = 0
                pSize = pInitVal
                ReDim TxnIDDoneAR(pSize)  ' name
                ReDim TxnRefNoDoneAR(pSize)  ' name
                ReDim TxnTypeDoneAR(pSize)
                ReDim TxnTypeAR(pSize)     ' name
                ReDim TxnRowNoAR(pSize)    ' name

                If TxnDoneObjectListOf IsNot Nothing Then
                    TxnDoneObjectListOf.Clear()
                Else
                    TxnDoneObjectListOf = New List(Of Object)
                End If

                If BackOutListStk IsNot Nothing Then
                    BackOutListStk.Clear()
                Else
                    BackOutListStk = New Stack
                End If

            ElseIf pRedim Then
                ' Only with pRedim: once TxnDoneNdx has reached i the arrays are remade without
                ' Preserve, so their earlier entries are emptied while TxnDoneNdx keeps its value.
                If TxnDoneNdx >= i Then
                    pSize = TxnDoneNdx + pIncr
                    ReDim TxnIDDoneAR(pSize)  ' name
                    ReDim TxnRefNoDoneAR(pSize)  ' name
                    ReDim TxnTypeDoneAR(pSize)
                    ReDim TxnTypeAR(pSize)     ' name
                    ReDim TxnRowNoAR(pSize)    ' name
                End If
            ElseIf i > UBound(TxnIDDoneAR) Then
                ' Default path. Because i is Length, and Length is always UBound+1, this runs on
                ' every plain call and resizes to TxnDoneNdx + pIncr, keeping the contents.
                ' Example: after a reset (UBound 100) the first call keeps UBound at 100; when
                ' TxnDoneNdx is 5 the next call makes it 105. So slot TxnDoneNdx always exists,
                ' and with the default increment the arrays never shrink.
                pSize = TxnDoneNdx + pIncr  ' grow by the increment
                ReDim Preserve TxnIDDoneAR(pSize)  ' name reset the size
                ReDim Preserve TxnRefNoDoneAR(pSize)  ' name reset the size
                ReDim Preserve TxnTypeDoneAR(pSize)
                ReDim Preserve TxnTypeAR(pSize)  ' type is the type of trans
                ReDim Preserve TxnRowNoAR(pSize) ' reset the size
            End If

        Catch ex As Exception
            ' Ern is shared error state also set by the other routines here; the message collects
            ' the exception, any inner exception and, while MyTesting, the stack trace.
            Ern = Err.Number
            pOutReason = "Check Backout Bounds Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting AndAlso ex.StackTrace IsNot Nothing Then
                pOutReason &= " " & ex.StackTrace.ToString
            End If
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7)
        End Try
        ' True on every path, including the unsupported and error cases, so callers learn what
        ' happened only from pOutReason.
        Return True
    End Function

    ''' <summary>
    ''' Add a trans or entity to the back out list
    ''' </summary>
    ''' <param name="pType"></param>
    ''' <param name="pID"></param>
    ''' <param name="pSyncToken"></param>
    ''' <param name="pName"></param>
    ''' <param name="pOutReason"></param>
    ''' <returns></returns>
    ''' <remarks>add this item (code) to the BackOutObjectDict stk and the id to the BackOutList (ID of what is to be deleted) so backing out can be done</remarks>
    Public Function Add2BackOutList(Optional ByVal pType As String = "", Optional ByVal pXX As Integer = -22, Optional ByVal pID As String = "",
                             Optional ByVal pSyncToken As String = "", Optional ByVal pName As String = "", Optional ByVal pStackStr As String = "",
                                    Optional ByVal pDictStr As String = "",
                             Optional ByRef pOutReason As String = "") As Boolean

        ' Exit Function leaves the default result of False. Nothing else is checked:
        ' BackOutObjectDict and BackOutListStk must already exist, and with no Try here a
        ' duplicate key throws straight to the caller.
        If BackOutSupported = False Then
            pOutReason = "Backout not supported"
            Exit Function
        End If

        ' pDictStr overrides the default TYPE_ID key; pXX becomes the value and is -22 when the
        ' caller gives none. Example: pType ITEM and pID 17 give the key ITEM_17.
        If pDictStr <> "" Then
            BackOutObjectDict.Add(pDictStr, pXX)
        Else
            BackOutObjectDict.Add(pType & "_" & pID, pXX)
        End If

        ' BackOutList acts only on strings with at least three underscore-separated parts. The
        ' default builds TYPE_ID_SYNC_NAME, e.g. ITEM_17_0_Widget; an underscore inside the name
        ' splits it, and BackOutList keeps only the first piece.
        If pStackStr <> "" Then
            BackOutListStk.Push(pStackStr)
        Else
            BackOutListStk.Push(pType & "_" & pID & "_" & pSyncToken & "_" & pName)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Add a txn to both QB Chceck Write and Log arrass + TxnDoneObjectLO + BackOutObjectDict
    ''' </summary>
    ''' <param name="pTxnTypeEnum">TypeEnum</param>
    ''' <param name="pRefNo">RefNo to see</param>
    ''' <param name="pID">Company data id</param>
    ''' <param name="pTrnsObj">Transaction data</param>
    ''' <param name="pType">optional transaction string type</param>
    ''' <param name="pOutReason"></param>
    ''' <returns></returns>
    ''' <remarks>Add txn to BackoutDict so key to Trans per object and need index to trans object in TxnDoneObjectListOf</remarks>
    Public Function Add2BackOutTrans(ByVal pTxnTypeEnum As TxnTypeEnum, ByVal pRefNo As String, ByVal pID As String,
                     ByVal pTrnsObj As Object,
                     Optional ByVal pType As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim dd As Integer
        Dim pBad As String
        pOutReason = ""
        Try
            ' Exit Function inside the Try leaves the default result of False.
            If BackOutSupported = False Then
                pOutReason = "Backout not supported"
                Exit Function
            End If
            ' With no explicit type, the shared DoingTrns text is used for TxnTypeAR.
            If pType = "" Then
                pType = DoingTrns
            End If
            ' Makes sure slot TxnDoneNdx exists before the writes below. On first use TxnIDDoneAR
            ' is Nothing, so this call also creates the dictionary, list and stack.
            CheckBackoutBounds()
            TxnRefNoDoneAR(TxnDoneNdx) = pRefNo
            TxnIDDoneAR(TxnDoneNdx) = pID
            ' Stored upper case with spaces removed, e.g. Sales Receipt becomes SALESRECEIPT.
            TxnTypeAR(TxnDoneNdx) = Replace(pType.ToUpper, " ", "") 'ToUpper
            TxnTypeDoneAR(TxnDoneNdx) = pTxnTypeEnum  ' for backout
            ' Appended at the same position as the array slot, which keeps the list and arrays in
            ' step as long as every add goes through here.
            TxnDoneObjectListOf.Add(pTrnsObj)
            TxnRowNoAR(TxnDoneNdx) = InCntWorkingOn ' row no
            TxnDoneNdx = TxnDoneNdx + 1
            If BackOutObjectDict Is Nothing Then
                BackOutObjectDict = New Dictionary(Of String, Integer)
            End If
            ' DoBackOutTrns rebuilds this same key to remove the entry: enum name upper-cased,
            ' spaces stripped, then _ID. The value is read after the increment, so the transaction
            ' in slot 0 is stored as 1. A second add of the same type and ID throws here and
            ' reaches the outer Catch after the arrays and TxnDoneNdx have already advanced.
            BackOutObjectDict.Add(pTxnTypeEnum.ToString.ToUpper.Replace(" ", "") & "_" & pID, TxnDoneNdx)
            ' Row layout follows QBAddLogEn; any position not assigned below stays Nothing.
            Dim pStr(8) As String
            pStr(4) = Now.ToString("yyyy-MM-dd HH:mm:ss") ' "AddedDateTime

            ' pTrnsObj is late-bound, so TxnDate, MetaData.CreateTime, id and SyncToken must exist
            ' on the object at run time. A missing member throws to the outer Catch, and then no
            ' log row is added.
            Dt1 = pTrnsObj.TxnDate  'date of txn
            pStr(5) = Dt1.ToString("yyyy-MM-dd") ' "TransDate"
            Dt1 = pTrnsObj.MetaData.CreateTime ' date it was created
            pStr(6) = Dt1.ToString("yyyy-MM-dd HH:mm:ss") ' "TransCreatedDateTime"
            pStr(0) = pTxnTypeEnum & vbTab & DoingTrns
            pStr(7) = pTrnsObj.id ' ID
            pStr(8) = pTrnsObj.SyncToken  ' Sync
            ' DocNumber is read in its own Try, so an object without it only produces an fnDebug
            ' line and the row is still logged.
            Try  ' may not be there
                If pTrnsObj.DocNumber IsNot Nothing Then
                    pStr(3) = pTrnsObj.DocNumber ' Name
                End If
            Catch ex As Exception
                Ern = Err.Number
                Erd = ex.Message
                pBad = Right(ex.StackTrace, 10)
                fnDebug("qb Do Request add to LO failed " & Ern & " " & Erd & " Type=" & DoingTrns & "/" & pTxnTypeEnum, 5)
            End Try
            Try
                ' The name source depends on the transaction type: customer reference, vendor
                ' reference, or, for enum value 8, the entity reference with its id in pStr(2).
                ' Other types leave both positions unset, and a late-binding failure here is
                ' swallowed so the row is still added.
                Select Case pTxnTypeEnum
                    Case TxnTypeEnum.InventoryTransfer, TxnTypeEnum.SalesReceipt, TxnTypeEnum.EFTRefund, TxnTypeEnum.PriorPayment
                        pStr(1) = pTrnsObj.CustomerRef.name   ' name
                    Case TxnTypeEnum.Bill, TxnTypeEnum.BillPaymentCheck, TxnTypeEnum.APCreditCard
                        pStr(1) = pTrnsObj.VendorRef.name  ' vendor name
                    Case Else
                        If pTxnTypeEnum = 8 Then
                            pStr(1) = pTrnsObj.EntityRef.name  ' name
                            pStr(2) = pTrnsObj.EntityRef.id  ' entity name
                        Else
                            dd = dd
                        End If
                End Select
            Catch ex As Exception
                dd = dd
            End Try

            QBAddLogLO.Add(pStr)
            Return True

        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Back Out Mod Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            pBad = Right(ex.StackTrace, 10)
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7)
        End Try
        ' Reached only through the outer Catch.
        Return False

    End Function

    ''' <summary>
    ''' the add to backout paramenters [], or nothing for all, "" for nothing
    ''' </summary>
    ''' <param name="pTypesStr"></param>
    ''' <param name="pOutReason"></param>
    ''' <returns></returns>
    ''' <remarks>BackOutListStk is the objects of the type of item being imported with the name/... of the item that was iadded to QBO</remarks>
    Public Function BackOutList(Optional ByVal pTypesStr As String = "", Optional ByRef pOutReason As String = "") As Boolean

        Dim wStr() As String
        Dim wOb As String = ""
        Dim wpp() As String = Nothing
        Dim wType As String = ""
        Dim wOb2ID As String = ""
        Dim wOb2Sync As String = ""
        Dim wOb2Name As String = ""
        Dim wInact As Boolean = False

        ' wpp starts as one Nothing element, which the filter test below reads as no filter.
        ReDim Preserve wpp(0)
        ' One counter slot per entity family, in roughly the order the type tests run (0 account
        ' through 9 vendor).
        Dim wXX(9) As Integer   'Used to count deletes - have to match xxEnum
        Dim wYY(9) As Integer    'Used to count error ones

        ' When unsupported the result stays False, and the reason is written to the log at the
        ' end.
        If BackOutSupported = False Then
            pOutReason = "Not turned on"
        Else
            Try
                fnDebug("Back Out List Entry List=" & pTypesStr & " Supported=" & BackOutSupported)
                If BackOutSupported = False Then
                    pOutReason = "Backout not supported"
                    Exit Try
                End If

                ' A comma-separated list of type names, upper-cased and matched whole against each
                ' entry's first token, so ITEM,VENDOR selects only entries typed exactly ITEM or
                ' VENDOR. Spaces are not trimmed. An empty string selects every entry.
                If pTypesStr <> "" Then
                    wpp = pTypesStr.ToUpper.Split(CChar(","))
                End If

                ' pOutReason is appended to and never cleared, so any text the caller passed in is
                ' still there at the end.
                If BackOutListStk Is Nothing OrElse BackOutListStk.Count = 0 Then
                    pOutReason &= " List is nothing or empty"
                    Exit Try
                End If

                ' A Stack enumerates from the last entry pushed to the first, so entities are
                ' handled in reverse order of creation. Entries are only read, not popped.
                For Each wOb In BackOutListStk  'BackOutListStk
                    wOb2Name = ""
                    wInact = False
                    ' Example: CUSTOMER_58_3_Main Store gives type CUSTOMER, ID 58, sync token 3
                    ' and name Main Store. Entries with fewer than three parts skip straight to
                    ' Done1.
                    wStr = wOb.Split(CChar("_"))
                    If wStr.Length >= 3 Then
                        wType = wStr.First.ToUpper
                        wOb2ID = wStr(1)
                        wOb2Sync = wStr(2)
                        If wStr.Length >= 4 Then
                            wOb2Name = wStr(3)
                        End If

                        If wpp(0) Is Nothing OrElse Array.IndexOf(wpp, wType) >= 0 Then
                            ' Types are matched by prefix, so any type beginning ACC comes here.
                            ' Each supported branch calls a modify routine with the entry's ID and
                            ' sync token and treats success as inactivation, setting wInact so
                            ' Done1 logs it.
                            If wType.StartsWith("ACC") Then
                                If AccountModSubIIF(wOb2ID, wOb2Sync, Nothing, "", "", "", "", "", -9, False, "") = False Then
                                    wYY(0) += 1
                                    pOutReason &= "Unable to inactivate account id/Name (" & wOb2ID & "/" & wOb2Name & ") "
                                    ' This failure handling repeats in every branch: if the shared
                                    ' retB is not Cancel the walk moves on to the next entry, and
                                    ' if it is Cancel the rest of the stack is abandoned.
                                    If retB <> MsgBoxResult.Cancel Then
                                        GoTo Done1
                                    Else
                                        Exit Try
                                    End If
                                Else
                                    wYY(0) += 1
                                    wInact = True
                                End If
                            ElseIf wType.StartsWith("CLASS") Then
                                ' Types without support only add text to pOutReason. That alone
                                ' makes the final result False, even if every other entry
                                ' succeeded.
                                pOutReason &= " Class delete not yet supported"
                                wYY(1) += 1
                            ElseIf wType.StartsWith("CUST") Then
                                ' Only the ID and sync token come from the entry; every other
                                ' argument is a fixed empty, Nothing or flag value in positional
                                ' order. Any change to the CustomerModSub signature must be
                                ' matched here.
                                If aQBCom.CustomerModSub(wOb2ID, wOb2Sync, "", "", "", "", Nothing, Nothing, Nothing, Nothing,
                                                         "", "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                         Nothing, False, Nothing, Nothing, Nothing, Nothing, "", False, False, Nothing,
                                                         Nothing, "", Nothing, Nothing, Nothing, True, "", "", "", "",
                                                         "", "", "", "", "", "", "", "", "", Nothing,
                                                         "", pOutReason) = False Then
                                    wYY(2) += 1
                                    pOutReason &= "Unable to inactivate account id (" & wOb2ID & "/" & wOb2Name & ") "
                                    If retB <> MsgBoxResult.Cancel Then
                                        GoTo Done1
                                    Else
                                        Exit Try
                                    End If
                                Else
                                    wXX(2) += 1
                                    wInact = True
                                End If
                            ElseIf wType.StartsWith("DEP") Then
                                ' The department is looked up again by name and ID, and the first
                                ' match is passed to the modify call together with its ID and sync
                                ' token.
                                Dim LO As List(Of Department) = QBAPIDepartmentQuerySub(wOb2Name, wOb2ID, wOb2ID, wOb2Sync, Nothing, pOutReason)
                                pOutReason &= " Department/Location delete not yet supported"
                                If QBAPIDepartmentModSub(LO(0), wOb2ID, wOb2Sync, False, Nothing, "", "", pOutReason) = False Then
                                    pOutReason &= "Unable to inactivate account id (" & wOb2ID & ") "
                                    If retB <> MsgBoxResult.Cancel Then
                                        GoTo Done1
                                    Else
                                        Exit Try
                                    End If
                                Else
                                    wXX(3) += 1
                                    wInact = True
                                End If
                            ElseIf wType.StartsWith("EMP") Then
                                wXX(4) += 1
                                pOutReason &= " Employee delete not yet supported"
                            ElseIf wType.StartsWith("ITEM") Then
                                ' The item must be found again before it can be modified. If the
                                ' query returns nothing, pOutReason is replaced rather than
                                ' appended, and the whole walk stops.
                                Dim LO As List(Of Item) = QBAPIItemQuerySub(wOb2Name, Nothing, "", False, -1, "", Nothing, True, True, False,
                                                                            -4, "", "", False, "", False, Nothing, 0, -33, -3,
                                                                            Nothing, Nothing, False, wOb2ID, wOb2Sync, "", "", "", "", "",
                                                                            "", "", "", False, "", pOutReason)
                                If LO Is Nothing OrElse LO.Count = 0 Then
                                    pOutReason = "Item to delete not found " & wOb2Name & "/" & wOb2ID & " " & pOutReason
                                    Exit Try
                                Else
                                    If aQBCom.ItemModSub(wOb2ID, wOb2Sync, Nothing, "", 0, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                         Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "",
                                                         Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, Nothing, Nothing, True,
                                                         Nothing, "", "", pOutReason) = False Then
                                        wYY(5) += 1
                                        pOutReason &= "Unable to inactivate Item id (" & wOb2ID & "/" & wOb2Name & ") "
                                        If retB <> MsgBoxResult.Cancel Then
                                            GoTo Done1
                                        Else
                                            Exit Try
                                        End If
                                    Else
                                        wXX(5) += 1
                                        wInact = True
                                    End If
                                End If  'LO
                            ElseIf wType.StartsWith("PAYMENTM") Then
                                wYY(6) += 1
                                pOutReason &= " Payment Method delete not yet supported"
                            ElseIf wType.StartsWith("TERMS") Then
                                ' Follows the same lookup-then-modify pattern as items, with the
                                ' same early stop when the term is not found.
                                Dim LO As List(Of Term) = QBAPITermQuerySub(wOb2Name, Nothing, Nothing, wOb2ID, wOb2Sync, pOutReason)
                                If LO Is Nothing OrElse LO.Count = 0 Then
                                    pOutReason = "Term to delete not found " & wOb2Name & "/" & wOb2ID & " " & pOutReason
                                    Exit Try
                                Else
                                    If QBAPITermsModSub(wOb2ID, wOb2Sync, "", "STANDARD", 1, "", "", "", Nothing, "",
                                                        "False", "", "", "", "", "", True, pOutReason) = False Then
                                        wYY(5) += 1
                                        pOutReason &= "Unable to inactivate Terms id (" & wOb2Name & "/" & wOb2ID & ") "
                                        If retB <> MsgBoxResult.Cancel Then
                                            GoTo Done1
                                        Else
                                            Exit Try
                                        End If
                                    Else
                                        iNop = iNop
                                        wXX(5) += 1
                                        wInact = True
                                    End If
                                End If
                            ElseIf wType.StartsWith("VEND") Then
                                ' As with customers, everything except the ID and sync token is a
                                ' fixed positional value, so this call must track the VendorModSub
                                ' signature.
                                If aQBCom.VendorModSub(wOb2ID, wOb2Sync, "", Nothing, Nothing, Nothing, "", "Deleted", "", Nothing,
                                                       Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                       False, Nothing, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, Nothing,
                                                       Nothing, Nothing, Nothing, Nothing, "", Date.MinValue, "", "", "", Nothing,
                                                       "", "", Nothing, "", "", "", Nothing, False, pOutReason) = False Then
                                    wYY(9) += 1
                                    pOutReason &= "Unable to inactivate account id (" & wOb2ID & "/" & wOb2Name & ") "
                                    If retB <> MsgBoxResult.Cancel Then
                                        GoTo Done1
                                    Else
                                        Exit Try
                                    End If
                                Else
                                    wXX(9) += 1
                                    wInact = True
                                End If
                            Else
                                If MyTesting Then
                                    Stop
                                End If
                                ' Unrecognised types are reported but do not stop the walk.
                                pOutReason &= " Unknown type (" & wType & ") - cannot delete"
                            End If

                        End If   'items to delete wpp

                    End If 'len it ok

Done1:
                    ' Every visited entry reaches this line, whichever branch ran and whether or
                    ' not the filter matched; only entries actually inactivated are logged.
                    If wInact Then
                        DoWriteLog(wOb2Name, "", "", "", wType, wOb, Nothing, "Inactivated", "", "")
                    End If

                Next  'for each wob

                ' True only when pOutReason is still empty, so the caller must pass in an empty
                ' reason for success to be possible.
                BackOutList = pOutReason = ""

            Catch ex As Exception
                pOutReason = "Back Out List Err=" & Err.Number & " " & ex.Message
                If ex.InnerException IsNot Nothing Then
                    pOutReason &= " " & ex.InnerException.Message
                End If
                If ex.StackTrace IsNot Nothing Then
                    pOutReason &= " " & ex.StackTrace.ToString
                End If
                If MyTesting Then
                    Stop
                End If
                DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False)
            End Try
        End If

        ' Any False result, including the unsupported case, is written to the log as an INFO line
        ' carrying the reason.
        If BackOutList = False Then
            WriteLog("INFO" & vbTab & vbTab & vbTab & pOutReason)
        End If
        fnDebug("Back Out List Exit " & BackOutList & " " & pOutReason)
        Return BackOutList

    End Function   ' BackOutList

    ''' <summary>
    ''' Backout enitire file
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Note backing out is done in reverse order since TxnDoneNdx is index not the count !!!</remarks>
    ''' <remarks>very that the TxnDoneNdx counts from 0 to Tnnn-1 not 1 to Tnnn !!</remarks>
    Public Function DoBackOutTrns(Optional ByRef pOutReason As String = "") As Boolean

        Dim rsB() As Boolean
        Dim TxnID As String = ""
        Dim iNdx As Integer = 0
        Dim TxnRefNo As String = ""
        Dim name As String = ""
        Dim iIDDone As Integer = 0
        Dim iFailed As Integer = 0
        Const WCompleteWhat As String = " All Imported Transactions "
        Dim TxnTypesD() As TxnTypeEnum = Nothing  ' this is parallel with TxnIDDone
        Dim pBad As String

        BStop = False
        DoBackOutTrns = False
        If BackOutSupported = False Then
            pOutReason = "Backout not supported"
        Else
            Try
                ' TxnDoneNdx equals the number of recorded transactions, so zero or less means
                ' there is nothing to undo.
                If TxnDoneNdx <= 0 Then
                    MsgBox("There are no transactions to backout ")
                    Return False
                End If
                ' The answer is kept in the shared retB, which later checks read. Only Yes
                ' continues; No and Cancel jump to Done with a False result.
                retB = MsgBox("Confirm Backing out of ALL " & TxnDoneNdx.ToString & " transactions just imported.", MsgBoxStyle.YesNoCancel)
                If retB <> MsgBoxResult.Yes Then
                    GoTo Done
                End If
                FormMain.lblMsg.Text = "Backing out of" & WCompleteWhat & "transactions "
                FormMain.lblMsg.Refresh()
                Dim pVarColl As New VB.Collection
                ' TheObj refers to the same List as TxnDoneObjectListOf, not a copy, so the
                ' Reverse below also reorders the shared list.
                Dim TheObj As List(Of Object) = TxnDoneObjectListOf

                ' One call deletes every recorded object. rsB is then read as one success flag per
                ' object, and iIDDone and iFailed feed the summary. If the call fails, a retB
                ' other than Cancel goes to the summary at Jump and Cancel goes to Done.
                If aQB.QBAPIDeleteFromTxnSub(TheObj, "", False, rsB, iIDDone, iFailed, TxnTypesD, pOutReason) = False Then
                    WriteLog("INFO" & vbTab & vbTab & vbTab & "Failed to backout from " & AccntAP)
                    If retB <> MsgBoxResult.Cancel Then
                        GoTo Jump
                    Else
                        GoTo Done
                    End If
                End If

                ' jj walks the array slots down from the last flag while kk walks the reversed
                ' list from the front, so both address the same transaction. Example with three
                ' objects: the first pass pairs kk 0 with jj 2, the third one recorded. This holds
                ' only when rsB has exactly one flag per object, in the list's original order.
                Dim jj As Integer = rsB.Length - 1
                Dim kk As Integer = 0
                TheObj.Reverse()
                For Each B In rsB.Reverse
                    If B Then
                        ' wEnum is the text after the last dot of the object's ToString and
                        ' appears only in the log message.
                        Dim a() As String = TheObj(kk).ToString.Split(CChar("."))
                        Dim wEnum As String = a.Last  ' this is the enum for the trans type
                        Dim DocNmbr As String = CStr(TheObj(kk).DocNumber)
                        Dim TxnDate As String = CStr(TheObj(kk).txndate)
                        TxnID = TheObj(kk).id  'the ID of the txn
                        Dim name2b As Boolean = False
                        Dim namev2b As Boolean = False
                        ' The name comes from the first of the customer, vendor or employee
                        ' reference that exists on the object; late-binding failures on the others
                        ' are swallowed.
                        Try
                            name = CStr(TheObj(kk).customerref.name)
                            name2b = True
                        Catch ex As Exception
                            iNop = iNop
                        End Try
                        If name2b = False Then
                            Try
                                name = CStr(TheObj(kk).vendorref.name)
                                namev2b = True
                            Catch ex As Exception
                                iNop = iNop
                            End Try
                        End If
                        If name2b = False AndAlso namev2b = False Then
                            Try
                                name = TheObj(kk).employeeRef.name
                                namev2b = True
                            Catch ex As Exception
                                iNop = iNop
                            End Try
                        End If
                        Dim msg As String = " " & wEnum & " name=" & name & " TxnId=" & TheObj(kk).id & " Ref#=" & DocNmbr & " TxnDate=" & TxnDate
                        iNdx = Array.IndexOf(TxnIDDoneAR, TxnRefNo)
                        ' Rebuilds the key Add2BackOutTrans stored so the dictionary entry can be
                        ' removed; Dictionary.Remove simply returns False when the key is absent.
                        TxnID = TxnTypeDoneAR(jj).ToString.ToUpper.Replace(" ", "") & "_" & TxnIDDoneAR(jj)
                        ' The slot is kept, but the --- prefix stops its ID from matching any
                        ' later lookup by ID.
                        TxnIDDoneAR(jj) = "---" & TxnIDDoneAR(jj)  'remove
                        WriteLog("INFO" & vbTab & vbTab & TxnRefNoDoneAR(jj) & vbTab & "Deleted " & msg & " Apx Row=" & TxnRowNoAR(jj))
                        BackOutObjectDict.Remove(TxnID)
                    End If
                    jj -= 1
                    kk += 1
                Next
Jump:
                ' rsB.Length counts the attempts and TxnDoneNdx the recorded total, so a gap
                ' between them shows in this summary.
                FormMain.lblMsg.Text = "Backing out txn cnt=" & rsB.Length & " of " & TxnDoneNdx & " Complete Failed=" & iFailed & "  Succeeded=" & iIDDone
                FormMain.lblMsg.Refresh()
                WriteLog("INFO" & vbTab & vbTab & vbTab & FormMain.lblMsg.Text)

                ' Set whenever execution gets here, including after a failed delete call that
                ' jumped to Jump; the counts in the message show what actually succeeded.
                DoBackOutTrns = True

            Catch ex As Exception
                pOutReason = "Do Back Out Err=" & Err.Number & " " & ex.Message
                If ex.InnerException IsNot Nothing Then
                    pOutReason &= " " & ex.InnerException.Message
                End If
                pBad = Right(ex.StackTrace, 10)
                If MyTesting Then
                    Stop
                End If
                DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7)
            End Try
        End If
Done:
        ' Every path ends here, including the unsupported case, which skips the Try and reports
        ' only pOutReason.
        fnDebug("Do Back Out Exit " & DoBackOutTrns & " " & pOutReason & " " & FormMain.lblMsg.Text & " " & WCompleteWhat)
        Return DoBackOutTrns

    End Function     'DoBackOutTrns
End Module
