' Fetches items from the QuickBooks data service through QBAPIV3Cl.QBAPIItemQuerySub, filters
' them, and writes the results to many shared and caller-supplied stores. A call opens the
' connection and can refresh the item categories. It then sets up the query parameters and fetches
' one batch, or repeated batches in iterator mode. Each returned item passes through an OR-type
' filter, a type-specific branch with a created-date range check, and an optional exact-name
' check. Items that pass are counted and added to per-type collections on QBAPIV3Cl, the caller's
' collection and the output arrays, and are registered through AddItemToAR unless the query call
' was given the add flag; class-level and QBAPIV3Cl fields are overwritten per item, so afterwards
' they describe the last item handled. With Option Compare Text, string equality tests such as the
' name checks ignore case.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data.Qbo
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter


Imports EDI.Constants
Imports EDIInvOut
Imports QBOAPIV3Cl

Partial Public Class QBCommonCL


#Region "Item Methods"
    ''' <summary>
    ''' Returns True once at least one returned item passes every filter, and False when none
    ''' passes, the open fails or the error handler runs. pOutCnt gets the number of items that
    ''' passed, and pOutItemsLO gets every item the service returned. pOutObj and pOutOrType end on
    ''' the last returned item, whether or not it was filtered out. pOutListID and pOutEditSequence
    ''' come from the last item that passed.
    ''' </summary>
    Public Function ItemQuerySub(
        Optional ByRef pName As String = "",
        Optional ByVal pActive As ENActiveStatus = ENActiveStatus.asAll,
        Optional ByVal pFromModDate As String = "",
        Optional ByVal pToModDate As String = "",
        Optional ByVal pFromCreatedDate As String = "",
        Optional ByVal pToCreatedDate As String = "",
        Optional pType As ItemTypeEnum = CType(-9, ItemTypeEnum),
        Optional pNameTypeStr As String = "",
        Optional pListIDAR() As String = Nothing,
        Optional pListID As String = "",
        Optional pReportErr As Boolean = False,
        Optional pUseIteration As Boolean = True,
        Optional pIterationMax As Int16 = 100,
        Optional ByVal pMaxCntStr As String = "",
        Optional ByRef pOutObj As Intuit.Ipp.Data.Item = Nothing,
        Optional ByRef pOutOrObj As Intuit.Ipp.Data.Item = Nothing,
        Optional ByRef pOutOrType As ItemTypeEnum = CType(-3, ItemTypeEnum),
        Optional pWriteXML As Boolean = False,
        Optional pFromModTime As String = "",
        Optional pToModTime As String = "",
        Optional ByRef pCol As Collection = Nothing,
        Optional ByVal pDoAddColBol As Boolean = True,
        Optional ByVal pNameStartsWith As String = "",
        Optional ByVal pNameEndsWith As String = "",
        Optional ByVal pMatchCriteria As ENMatchCriterion = ENMatchCriterion.mcNone,
        Optional ByVal pDoCol As Boolean = True,
        Optional ByVal pOrType As ItemTypeEnum = CType(-5, ItemTypeEnum),
        Optional ByRef pOutListID As String = "",
        Optional ByRef pOutEditSequence As String = "",
        Optional ByRef pOutItemFNAR() As String = Nothing,
        Optional ByRef pOutItemNameAR() As String = Nothing,
        Optional ByRef pOutItemOrTypeAR() As ItemTypeEnum = Nothing,
        Optional ByRef pOutItemNdx As Integer = -33,
        Optional ByRef pCollectionItemRet As Collection = Nothing,
        Optional ByVal pOrTypeAR() As ItemTypeEnum = Nothing,
        Optional ByVal pSubnameMatch As Boolean = False,
        Optional ByRef pOutCnt As Integer = 0,
        Optional ByVal pClearBaseCols As Boolean = False,
        Optional ByVal pForceClearColBase As Boolean = False,
        Optional ByRef pOutFullName As String = "",
        Optional pGetThisItemXNdx As Boolean = True,
        Optional ByVal pUseDefaults As Boolean = False,
        Optional ByVal pAddToARandCollection As Boolean = False,
        Optional ByRef pOutItemsLO As List(Of Item) = Nothing,
        Optional ByVal pActiveOnly As Boolean = False,
        Optional ByVal pCategoriesSeparateBol As Boolean = False,
        Optional ByRef pOutReason As String = ""
        ) As Boolean

        Dim Ndx As Integer
        Dim Found As Boolean
        Dim DateFilterBol As Boolean

        Dim TmpDate As DateTime
        Dim FullName As String = ""
        Dim LongName As String = ""
        Dim Cnt As Integer = 0
        Dim SqNum As Short
        Dim WhereStr As String
        Dim IdSqlStr As String = ""

        Dim Quit As Boolean

        Dim TmpColObj As Collection = Nothing

        Dim IterationIDStr As String
        Dim ItemCountRem As Integer
        Dim UseBulk As Boolean
        Dim QtyOnHandStr As String
        Dim DescriptionStr As String = ""
        Dim ErrColStr As String = ""
        Dim RetryCnt As Integer = 0

        Dim RetCnt As Integer

        Dim DebugIDStr As String

        Dim ItemOrRet As Item
        Dim ItemsRetList As List(Of Item)

        ItemQuerySub = False

        On Error GoTo ItemErrorLE

        ' The out values are reset at entry so that a call that fails early does not return values
        ' left over from the caller's earlier use.
        pOutReason = ""
        pOutOrType = CType(-91, ItemTypeEnum)
        pOutListID = ""
        pOutEditSequence = ""

        ' pOutItemsLO is always a fresh list, so a caller gets an empty list rather than Nothing
        ' when the query fails.
        pOutItemsLO = New List(Of Item)

        ' WhereAt is updated as each stage begins. The error handler copies it into its message,
        ' so the message names the stage that raised the error.
        CommonStubNew.WhereAt = "IQS, entry "

        ' The result of this first open is not checked. The open below, which reports into
        ' pOutReason, decides whether the call goes on.
        QBOpen("", True, False, "", False, True, "XML", "")

        UseBulk = False
        pOutCnt = 0

        ' Iterator (bulk) mode is used only when iteration is requested, DoingQBOE is off, and
        ' neither a name nor a ListID narrows the query, that is, for a full listing.
        If pUseIteration Then
            If Not DoingQBOE Then
                If pName = "" Then
                    If pListID = "" Then
                        UseBulk = True
                    End If
                End If
            End If
        End If

        Quit = False

        CommonStubNew.fnDebug("Item Query Sub entered " & pName & " FmModDt=" & pFromModDate & " FmModTm=" & pFromModTime & " FmCrDt=" & pFromCreatedDate & " ToCrDt=" & pToCreatedDate & " categories" & CStr(pCategoriesSeparateBol), 5, False, True, True, False, False)

        ' Found decides whether items go into the per-type collections and pCol. pDoCol and
        ' pDoAddColBol both default to True, so Found is True unless the caller clears both, gives
        ' a name or ListID, and passes no collection. Found is computed before pCol is created
        ' below, so it reflects what the caller passed.
        Found = (pDoCol Or pDoAddColBol Or ((pName = "") And (pListID = ""))) Or (pCol IsNot Nothing)

        pOutItemNdx = 0

        ' Each output array starts with one slot at index 0, matching pOutItemNdx = 0, so the
        ' first kept item fits before any growth is needed.
        ReDim pOutItemOrTypeAR(0)
        ReDim pOutItemFNAR(0)
        ReDim pOutItemNameAR(0)

        ' pCollectionItemRet is emptied so that it holds only the items kept by this call.
        CommonStubNew.CollectionClear(pCollectionItemRet)

        DateFilterBol = (pToModDate <> "" Or pFromModDate <> "" Or pToCreatedDate <> "") Or (pFromCreatedDate <> "")

        ' A full listing (no name and no ListID) or pClearBaseCols empties aQB's item collections
        ' first, so they are rebuilt instead of appended to. A single-item lookup adds to what is
        ' already there. Both cases also require Found.
        If (pClearBaseCols = True) Or ((pName = "") And (pListID = "")) Then
            If Found = True Then
                aQB.ClearAllItemCollections()
            End If
        End If

        ' pCol is ByRef, so a collection created here is handed back to the caller, and the later
        ' adds to pCol always have a target.
        If pCol Is Nothing Then
            pCol = New Collection
        End If

        ' On failure the reason from the open is kept behind a prefix, and the function returns
        ' False through the normal exit path.
        If Not QBOpen("", True, False, "", False, True, "XML", pOutReason) Then
            pOutReason = "QuickBooks Open Failed " & pOutReason
            GoTo ExitItemQuerySub
        End If
        ' When categories are requested, the four category lists on QBAPIV3Cl are replaced with
        ' empty ones and refilled by ItemCategoryQuerySub before any items are fetched. A failed
        ' category query does not stop the item query.
        If pCategoriesSeparateBol Then
            QBAPIV3Cl.ItemXCategoryObjLO = New List(Of Item)
            QBAPIV3Cl.ItemXCategoryFNLO = New List(Of String)
            QBAPIV3Cl.ItemXCategoryNameLO = New List(Of String)
            QBAPIV3Cl.ItemXCategoryIDLO = New List(Of Integer)
            Dim TmpName As String = ""

            If Not ItemCategoryQuerySub(TmpName, Nothing, pOutReason) Then
                Ndx = Ndx
            End If
        End If

        ' ItemQuery gets a new Item on each call, and only its Id or FullyQualifiedName is set
        ' from the parameters. A single pListID takes precedence over pListIDAR and over the name
        ' and date options.
        ItemQuery = New Item
        CommonStubNew.WhereAt = "IQS, Check parms "
        If pListID <> "" Then
            ItemQuery.Id = pListID
        Else
            If Not CommonStubNew.aIsNothingOrEmpty(pListIDAR) Then
                Quit = True
                ' After this loop, ItemQuery.Id holds the last id in the array.
                For Ndx = 0 To UBound(pListIDAR)
                    ItemQuery.Id = pListIDAR(Ndx)
                Next Ndx
                ' The ids go to the query as one list.
                IdSqlStr = CommonStubNew.ItemIdListSql(pListIDAR)
            Else
                If pName <> "" Then
                    ' With a negative match criterion, the name is set on
                    ' ItemQuery.FullyQualifiedName.
                    If pMatchCriteria < 0 Then
                        ItemQuery.FullyQualifiedName = pName
                        GoTo SkipCase
                    End If
                End If
                ' The remaining checks only choose which setup applies. Starts-with, ends-with,
                ' and a non-negative criterion with a name need no setup here, and every branch
                ' ends at SkipCase.
                If pNameStartsWith <> "" Then GoTo SkipCase
                If pNameEndsWith <> "" Then GoTo SkipCase
                If pMatchCriteria >= 0 And pName <> "" Then
                    GoTo SkipCase
                End If
                ' Dates are reformatted only when the matching time is also given; without a time,
                ' the date strings reach the query as the caller wrote them. Year, Month, Hour and
                ' the others raise an error on a string that is not a date or time, which lands in
                ' the error handler. The parameters are ByVal, so the caller's strings are
                ' unchanged. Example: a time of 9:05:00 PM becomes 21:05:00, and month 3 becomes
                ' 03.
                If pFromModDate <> "" Or pToModDate <> "" Then
                    If pFromModTime <> "" Then
                        ' The date goes on as year-MM-dd and the time as HH:mm:ss, which the query
                        ' joins with a space, with month, day and time parts padded to two digits.
                        pFromModDate = Year(pFromModDate) & "-" & Format(Month(pFromModDate), "00") & "-" & Format(DateAndTime.Day(pFromModDate), "00")
                        pFromModTime = Format(Hour(pFromModTime), "00") & ":" & Format(Minute(pFromModTime), "00") & ":" & Format(Second(pFromModTime), "00")
                    End If
                    ' The to-date gets the same treatment, and only when pToModTime is given.
                    If pToModTime <> "" Then
                        pToModDate = Year(pToModDate) & "-" & Format(Month(pToModDate), "00") & "-" & Format(DateAndTime.Day(pToModDate), "00")
                        pToModTime = Format(Hour(pToModTime), "00") & ":" & Format(Minute(pToModTime), "00") & ":" & Format(Second(pToModTime), "00")
                    End If

                    GoTo SkipCase
                End If

SkipCase:
            End If
        End If


        CommonStubNew.WhereAt = "IQS, IT Stuff "
        IterationIDStr = ""
        ' ItemCountRem starts at 1 so the loop runs at least once. Outside bulk mode it runs
        ' exactly once and leaves by Exit Do.
        ItemCountRem = 1
        ItemsRetList = Nothing
        Do While ItemCountRem <> 0
            ' Only the name, ListID, type, name type, modified dates, created-from date and the
            ' add-to-array flag go to the query, or the ids alone when a list of them is given. The
            ' OR-type list, created-to date and subname match are applied to each returned item
            ' below.
            ItemsRetList = QBAPIV3Cl.QBAPIItemQuerySub(pName, pListID, IdSqlStr, False, pType, pNameTypeStr, Nothing, True, True, False, ENMatchCriterion.mcNone, "", "", False, "", False, Nothing, 0, -33, CType(-3, ItemTypeEnum), Nothing, Nothing, pAddToARandCollection, "", "", pFromModDate, pFromModTime, pToModDate, pToModTime, pFromCreatedDate, "", "", "", False, "", pOutReason)
            ' In bulk mode, the remaining count that Response reports after each call decides
            ' whether another batch is fetched. The loop ends when that count reaches zero.
            If UseBulk Then
                If DoingQBOE = False Then
                    IterationIDStr = Response.iteratorID
                    ItemCountRem = Response.iteratorRemainingCount
                Else
                    UseBulk = False
                End If
            End If
            ' A Nothing result goes to ItemError, which leaves the return value unchanged. So if a
            ' later bulk batch fails, the call still returns True when an earlier batch kept an
            ' item.
            If ItemsRetList Is Nothing Then
                pOutReason = "IE/ ItemsRetList is nothing " & pOutReason
                GoTo ItemError
            End If
            ' The whole batch is added before any filtering, so pOutItemsLO can hold items that
            ' the OR-type, created-date or subname checks reject below.
            pOutItemsLO.AddRange(ItemsRetList)
            CommonStubNew.WhereAt = "IQS, 2137 "
            Dim OneItemDoneBool As Boolean = False

            ' Each item is copied into the class-level ItemObj and ORItemRet and into the ByRef
            ' outputs before it is filtered. These therefore end on the last returned item even if
            ' that item was skipped.
            For RetCnt = 0 To ItemsRetList.Count - 1
                pOutOrType = ItemsRetList(RetCnt).Type
                ItemObj = ItemsRetList(RetCnt)
                pOutObj = ItemObj
                pOutOrObj = ItemObj
                ORItemRet = ItemObj

                CommonStubNew.Msg = ""
                FullName = "" ' reset from prior loop
                ' When an OR-type array is given, an item is kept only if its type equals one of
                ' the array's non-negative entries. Negative entries are ignored, so an array
                ' holding only negative values rejects every item. Example: with {T, -1}, where T
                ' is a non-negative type, only items of type T reach SkipOrTypeQuery and the rest
                ' jump to NextItemLE.
                If pOrTypeAR IsNot Nothing Then
                    For Ndx = 0 To UBound(pOrTypeAR)
                        If pOrTypeAR(Ndx) >= 0 Then
                            If pOutOrType = pOrTypeAR(Ndx) Then
                                GoTo SkipOrTypeQuery
                            End If
                        End If
                    Next Ndx
                    GoTo NextItemLE
                End If
                Ndx = Ndx
SkipOrTypeQuery:
                CommonStubNew.WhereAt = "IQS, Good Type "

                If QBAPIV3Cl.ItemServiceCollection Is Nothing Then
                    QBAPIV3Cl.ItemServiceCollection = New Collection
                End If
                pOutOrObj = ORItemRet
                LongName = ""
                ' Each branch below copies the item into its type's Ret field on QBAPIV3Cl and
                ' takes the full name (falling back to Name where the branch checks for that) and
                ' the short name. It then applies the created-date range and, when Found, appends
                ' the item to that type's collection. That collection is remembered in TmpColObj
                ' for the subname check.
                Select Case pOutOrObj.Type

                    Case ItemTypeEnum.Service ' Service
                        CommonStubNew.WhereAt = "IQS, Good Type Service "
                        QBAPIV3Cl.ItemServiceRet = ORItemRet
                        If QBAPIV3Cl.ItemServiceRet Is Nothing Then
                            CommonStubNew.fnDebug("Item Query Sub - Service item returning nothing for item=" & pName, 5, False, True, True, False, False)
                        End If

                        ItemObj = ORItemRet
                        If QBAPIV3Cl.ItemServiceRet.FullyQualifiedName IsNot Nothing Then
                            FullName = QBAPIV3Cl.ItemServiceRet.FullyQualifiedName
                            QBAPIV3Cl.ItemFN = FullName
                        Else
                            FullName = QBAPIV3Cl.ItemServiceRet.Name
                            QBAPIV3Cl.ItemFN = FullName
                        End If
                        LongName = QBAPIV3Cl.ItemServiceRet.Name

                        WhereStr = ""
                        If QBAPIV3Cl.ItemServiceRet.Description IsNot Nothing Then
                            QBGetVal(QBAPIV3Cl.ItemServiceRet.Description, WhereStr, False, False, False)
                        End If

                        CommonStubNew.Msg = CommonStubNew.Msg & vbCrLf & "ItemServiceRet: FullyQualifiedName = " & QBAPIV3Cl.ItemServiceRet.FullyQualifiedName

                        If QBAPIV3Cl.ItemServiceRet.SalesTaxCodeRef IsNot Nothing Then
                            If Not QBAPIV3Cl.ItemServiceRet.SalesTaxCodeRef Is Nothing Then
                                CommonStubNew.Msg = CommonStubNew.Msg & ", SalesTaxCodeRef = " & QBAPIV3Cl.ItemServiceRet.SalesTaxCodeRef.name
                            End If
                        End If

                        ' With Option Strict Off, the string bounds are converted to dates for
                        ' comparison with the creation time, and an item exactly on a bound is
                        ' kept. A bound given as a bare date converts to midnight, so with a
                        ' to-date of a given day, an item created later that same day falls after
                        ' the bound and is skipped. The from-date was also sent to the query,
                        ' while the to-date is applied only here.
                        QBGetVal(QBAPIV3Cl.ItemServiceRet.MetaData.CreateTime, TmpDate, False, False, False)

                        If Len(pFromCreatedDate) > 0 Then
                            If TmpDate < pFromCreatedDate Then GoTo NextItemLE
                        End If

                        If Len(pToCreatedDate) > 0 Then
                            If TmpDate > pToCreatedDate Then GoTo NextItemLE
                        End If

                        If Found = True Then
                            If QBAPIV3Cl.ItemServiceCollection Is Nothing Then
                                QBAPIV3Cl.ItemServiceCollection = New Collection
                            End If
                            QBAPIV3Cl.ItemServiceCollection.Add(ORItemRet)
                            TmpColObj = QBAPIV3Cl.ItemServiceCollection
                        End If

                    Case ItemTypeEnum.Inventory ' Inventory
                        CommonStubNew.WhereAt = "IQS, Good Type Inv "
                        QBAPIV3Cl.ItemInventoryRet = ORItemRet

                        ItemObj = ORItemRet
                        FullName = QBAPIV3Cl.ItemInventoryRet.FullyQualifiedName
                        QBAPIV3Cl.ItemFN = FullName
                        LongName = QBAPIV3Cl.ItemInventoryRet.Name
                        ' QtyOnHandStr is set only when the service marked the quantity as
                        ' specified.
                        If QBAPIV3Cl.ItemInventoryRet.QtyOnHandSpecified Then
                            QtyOnHandStr = QBAPIV3Cl.ItemInventoryRet.QtyOnHand.ToString
                        End If
                        DescriptionStr = QBAPIV3Cl.ItemInventoryRet.Description
                        CommonStubNew.Msg = CommonStubNew.Msg & vbCrLf & "ItemInventoryRet: FullyQualifiedName = " & QBAPIV3Cl.ItemInventoryRet.FullyQualifiedName
                        If Not QBAPIV3Cl.ItemInventoryRet.QtyOnHandSpecified Then
                            CommonStubNew.Msg = CommonStubNew.Msg & ", QuantityOnHand = " & QBAPIV3Cl.ItemInventoryRet.QtyOnHand.ToString
                        End If

                        '## Why did  we add this?
                        WhereStr = ""
                        ' WhereStr gets the part of the full name before the first colon; for
                        ' example, "Parts:Bolts" gives "Parts". A name without a colon leaves
                        ' WhereStr empty.
                        Ndx = InStr(FullName, ":")
                        If Ndx > 0 Then
                            WhereStr = Left(FullName, Ndx - 1)
                        End If

                        QBGetVal(QBAPIV3Cl.ItemInventoryRet.MetaData.CreateTime, TmpDate, False, False, False)
                        If Len(pFromCreatedDate) > 0 Then
                            If TmpDate < pFromCreatedDate Then GoTo NextItemLE
                        End If
                        If Len(pToCreatedDate) > 0 Then
                            If TmpDate > pToCreatedDate Then GoTo NextItemLE
                        End If


                        If Found Then
                            If QBAPIV3Cl.ItemInventoryCollection Is Nothing Then
                                QBAPIV3Cl.ItemInventoryCollection = New Collection
                            End If
                            QBAPIV3Cl.ItemInventoryCollection.Add(ORItemRet)
                            TmpColObj = QBAPIV3Cl.ItemInventoryCollection
                        End If


                    Case ItemTypeEnum.Assembly ' Assembly
                        CommonStubNew.WhereAt = "IQS, Good Type Ass "
                        QBAPIV3Cl.ItemInventoryAssemblyRet = ORItemRet

                        ItemObj = ORItemRet
                        ' In this branch, ItemFN is updated only when FullyQualifiedName is
                        ' present. When only a Name is available, ItemFN keeps its earlier value.
                        If QBAPIV3Cl.ItemInventoryAssemblyRet.FullyQualifiedName IsNot Nothing Then
                            FullName = QBAPIV3Cl.ItemInventoryAssemblyRet.FullyQualifiedName
                            QBAPIV3Cl.ItemFN = FullName
                        Else
                            FullName = QBAPIV3Cl.ItemInventoryAssemblyRet.Name
                        End If
                        LongName = QBAPIV3Cl.ItemInventoryAssemblyRet.Name
                        If Not QBAPIV3Cl.ItemInventoryAssemblyRet.QtyOnHandSpecified Then
                            QtyOnHandStr = QBAPIV3Cl.ItemInventoryAssemblyRet.QtyOnHand.ToString
                        End If
                        DescriptionStr = QBAPIV3Cl.ItemInventoryAssemblyRet.Description
                        CommonStubNew.Msg = CommonStubNew.Msg & vbCrLf & "ItemInventoryAssemblyRet: FullyQualifiedName = " & QBAPIV3Cl.ItemInventoryAssemblyRet.FullyQualifiedName
                        If Not QBAPIV3Cl.ItemInventoryAssemblyRet.QtyOnHandSpecified Then
                            CommonStubNew.Msg = CommonStubNew.Msg & ", QuantityOnHand = " & QBAPIV3Cl.ItemInventoryAssemblyRet.QtyOnHand.ToString
                        End If

                        '## Why did we add this?
                        WhereStr = ""
                        Ndx = InStr(FullName, ":")
                        If Ndx > 0 Then
                            WhereStr = Left(FullName, Ndx - 1)
                        End If

                        QBGetVal(QBAPIV3Cl.ItemInventoryAssemblyRet.MetaData.CreateTime, TmpDate, False, False, False)
                        If Len(pFromCreatedDate) > 0 Then
                            If TmpDate < pFromCreatedDate Then GoTo NextItemLE
                        End If
                        If Len(pToCreatedDate) > 0 Then
                            If TmpDate > pToCreatedDate Then GoTo NextItemLE
                        End If

                        If Found Then
                            If QBAPIV3Cl.ItemInventoryAssemblyCollection Is Nothing Then
                                QBAPIV3Cl.ItemInventoryAssemblyCollection = New Collection
                            End If
                            QBAPIV3Cl.ItemInventoryAssemblyCollection.Add(ORItemRet)
                            TmpColObj = QBAPIV3Cl.ItemInventoryAssemblyCollection
                        End If

                    Case ItemTypeEnum.NonInventory ' Non inventory
                        CommonStubNew.WhereAt = "IQS, Good Type Non I "
                        QBAPIV3Cl.ItemNonInventoryRet = ORItemRet
                        ItemObj = ORItemRet
                        If QBAPIV3Cl.ItemNonInventoryRet.FullyQualifiedName IsNot Nothing Then
                            FullName = QBAPIV3Cl.ItemNonInventoryRet.FullyQualifiedName
                            QBAPIV3Cl.ItemFN = FullName
                        Else
                            FullName = QBAPIV3Cl.ItemNonInventoryRet.Name
                        End If
                        LongName = QBAPIV3Cl.ItemNonInventoryRet.Name
                        CommonStubNew.Msg = CommonStubNew.Msg & vbCrLf & "ItemNonInventoryRet: FullyQualifiedName = " & QBAPIV3Cl.ItemNonInventoryRet.FullyQualifiedName

                        QBGetVal(QBAPIV3Cl.ItemNonInventoryRet.MetaData.CreateTime, TmpDate, False, False, False)
                        If Len(pFromCreatedDate) > 0 Then
                            If TmpDate < pFromCreatedDate Then GoTo NextItemLE
                        End If
                        If Len(pToCreatedDate) > 0 Then
                            If TmpDate > pToCreatedDate Then GoTo NextItemLE
                        End If

                        If Found Then
                            If QBAPIV3Cl.ItemNonInventoryCollection Is Nothing Then
                                QBAPIV3Cl.ItemNonInventoryCollection = New Collection
                            End If
                            QBAPIV3Cl.ItemNonInventoryCollection.Add(ORItemRet)
                            TmpColObj = QBAPIV3Cl.ItemNonInventoryCollection
                        End If

                    ' The cases with no body (this one, TaxGroup and FixedAsset) and Case Else do
                    ' no date check and fill no per-type collection. FullName and LongName stay
                    ' empty, so these items also bypass the subname check, yet they are still
                    ' counted and stored below.
                    Case CType(1, ItemTypeEnum)

                    Case ItemTypeEnum.OtherCharge ' Other charge
                        CommonStubNew.WhereAt = "IQS, Good Type Other "
                        ' Other-charge items are read through the local ItemOrRet rather than a
                        ' Ret field on QBAPIV3Cl, and ItemFN is not updated for them.
                        ItemOrRet = ORItemRet
                        ItemObj = ORItemRet
                        If ItemOrRet.FullyQualifiedName IsNot Nothing Then
                            FullName = ItemOrRet.FullyQualifiedName
                        Else
                            FullName = ItemOrRet.Name
                        End If

                        LongName = ItemOrRet.Name

                        WhereStr = ""
                        QBGetVal(ItemOrRet.Description, WhereStr, False, False, False)

                        CommonStubNew.Msg = CommonStubNew.Msg & vbCrLf & "ItemotherchargeRet: FullyQualifiedName = " & ItemOrRet.FullyQualifiedName
                        If ItemOrRet.SalesTaxCodeRef IsNot Nothing Then
                            CommonStubNew.Msg = CommonStubNew.Msg & ", SalesTaxCodeRef = " & ItemOrRet.SalesTaxCodeRef.name
                        End If

                        QBGetVal(ItemOrRet.MetaData.CreateTime, TmpDate, False, False, False)
                        If Len(pFromCreatedDate) > 0 Then
                            If TmpDate < pFromCreatedDate Then GoTo NextItemLE
                        End If
                        If Len(pToCreatedDate) > 0 Then
                            If TmpDate > pToCreatedDate Then GoTo NextItemLE
                        End If

                        If Found Then
                            QBAPIV3Cl.ItemOtherChargeCollection.Add(ORItemRet)
                            TmpColObj = QBAPIV3Cl.ItemOtherChargeCollection

                        End If

                    ' Subtotal items get no FullName in this branch, so the full name falls back
                    ' to Name further down. When Found, they are appended to the service
                    ' collection.
                    Case ItemTypeEnum.Subtotal ' Subtotal, no retvals for search subtotal
                        CommonStubNew.WhereAt = "IQS, Good Type SubT "
                        QBAPIV3Cl.ItemSubTotalRet = ORItemRet
                        ItemObj = ORItemRet
                        LongName = QBAPIV3Cl.ItemSubTotalRet.Name
                        QBAPIV3Cl.ItemFN = LongName
                        QBGetVal(QBAPIV3Cl.ItemSubTotalRet.MetaData.CreateTime, TmpDate, False, False, False)
                        If Len(pFromCreatedDate) > 0 Then
                            If TmpDate < pFromCreatedDate Then GoTo NextItemLE
                        End If
                        If Len(pToCreatedDate) > 0 Then
                            If TmpDate > pToCreatedDate Then GoTo NextItemLE
                        End If
                        If Found Then
                            QBAPIV3Cl.ItemServiceCollection.Add(ORItemRet)
                            TmpColObj = QBAPIV3Cl.ItemServiceCollection
                        End If

                    Case ItemTypeEnum.Tax ' Tax
                        CommonStubNew.WhereAt = "IQS, Good Type Tax"
                        QBAPIV3Cl.ItemSalesTaxRet = ORItemRet
                        ItemObj = ORItemRet
                        QBGetVal(QBAPIV3Cl.ItemSalesTaxRet.MetaData.CreateTime, TmpDate, False, False, False)
                        If Len(pFromCreatedDate) > 0 Then
                            If TmpDate < pFromCreatedDate Then GoTo NextItemLE
                        End If
                        If Len(pToCreatedDate) > 0 Then
                            If TmpDate > pToCreatedDate Then GoTo NextItemLE
                        End If
                        If Found Then
                            QBAPIV3Cl.ItemSalesTaxCollection.Add(ORItemRet)
                            TmpColObj = QBAPIV3Cl.ItemSalesTaxCollection
                        End If
                        ' Active tax items add their name to TaxNamesAR at TaxNamesNdx, which then
                        ' advances. When the index passes the array's bound, the array grows to
                        ' TaxNamesNdx + 10, and TaxNameTypeAR is resized to that size on every tax
                        ' item. Example: with TaxNamesNdx at 5 and a bound of 4, both arrays are
                        ' resized to bound 15 before the name goes in at index 5. Inactive tax
                        ' items are still collected but not named.
                        If TaxNamesNdx > UBound(TaxNamesAR) Then
                            ReDim Preserve TaxNamesAR(TaxNamesNdx + 10)
                        End If
                        ReDim Preserve TaxNameTypeAR(TaxNamesNdx + 10)

                        LongName = QBAPIV3Cl.ItemSalesTaxRet.Name
                        If QBAPIV3Cl.ItemSalesTaxRet.Active Then
                            TaxNamesAR(TaxNamesNdx) = QBAPIV3Cl.ItemSalesTaxRet.Name
                            TaxNameTypeAR(TaxNamesNdx) = ItemTypeEnum.Tax
                            TaxNamesNdx = TaxNamesNdx + 1
                        End If

                        QBAPIV3Cl.ItemFN = LongName

                    Case ItemTypeEnum.TaxGroup ' Tax group
                        CommonStubNew.WhereAt = "IQS, Good Type Tax G "

                    Case ItemTypeEnum.Discount ' Discount
                        CommonStubNew.WhereAt = "IQS, Good Type Disc"
                        QBAPIV3Cl.ItemDiscountRet = ORItemRet
                        ItemObj = ORItemRet
                        LongName = QBAPIV3Cl.ItemDiscountRet.Name
                        QBGetVal(QBAPIV3Cl.ItemDiscountRet.MetaData.CreateTime, TmpDate, False, False, False)
                        If Len(pFromCreatedDate) > 0 Then
                            If TmpDate < pFromCreatedDate Then GoTo NextItemLE
                        End If
                        If Len(pToCreatedDate) > 0 Then
                            If TmpDate > pToCreatedDate Then GoTo NextItemLE
                        End If
                        If Found Then
                            If QBAPIV3Cl.ItemDiscountCollection Is Nothing Then
                                QBAPIV3Cl.ItemDiscountCollection = New Collection
                            End If
                            QBAPIV3Cl.ItemDiscountCollection.Add(ORItemRet)
                            TmpColObj = QBAPIV3Cl.ItemDiscountCollection
                        End If
                        QBAPIV3Cl.ItemFN = LongName

                    Case ItemTypeEnum.Payment ' Payment
                        CommonStubNew.WhereAt = "IQS, Good Type Pay "
                        QBAPIV3Cl.ItemPaymentRet = ORItemRet
                        ItemObj = ORItemRet
                        LongName = QBAPIV3Cl.ItemPaymentRet.Name
                        QBGetVal(QBAPIV3Cl.ItemPaymentRet.MetaData.CreateTime, TmpDate, False, False, False)
                        If Len(pFromCreatedDate) > 0 Then
                            If TmpDate < pFromCreatedDate Then GoTo NextItemLE
                        End If
                        If Len(pToCreatedDate) > 0 Then
                            If TmpDate > pToCreatedDate Then GoTo NextItemLE
                        End If
                        If Found Then
                            QBAPIV3Cl.ItemPaymentCollection.Add(ORItemRet)
                            TmpColObj = QBAPIV3Cl.ItemPaymentCollection
                        End If

                    Case ItemTypeEnum.FixedAsset ' Fixed asset
                        CommonStubNew.WhereAt = "IQS, Good Type Fixed "
                    Case Else
                        CommonStubNew.WhereAt = "IQS, Good Type Else"
                        Ndx = ORItemRet.Type
                End Select


                ' With pSubnameMatch set, an item whose Name differs from pName, ignoring case, is
                ' dropped. The last entry of TmpColObj is removed; this is the item itself when it
                ' was just appended, since Collection indexes start at 1 and Count addresses the
                ' last entry. pOutCnt is set to the batch size, and the normal end of the loop
                ' later replaces it with the kept count.
                If pSubnameMatch = True Then
                    If LongName <> "" Then
                        If UCase(pName) <> UCase(LongName) Then
                            If TmpColObj IsNot Nothing Then
                                TmpColObj.Remove(TmpColObj.Count)
                            End If
                            pOutCnt = ItemsRetList.Count
                            GoTo NextItemLE
                        End If
                    End If
                End If

                ' Reaching this point means the item passed every check. The function result
                ' becomes True, and Cnt counts the kept items.
                ItemQuerySub = True
                Cnt = Cnt + 1
                pOutObj = ItemObj

                If ItemObj Is Nothing Then
                    CommonStubNew.fnDebug("Item Query Sub has nothing for the item obj type=" & ItemObj.Type & " item=" & FullName, 5, False, True, True, False, False)
                Else
                    ' The class fields ListID and EditSequence come from the item's Id and
                    ' SyncToken. The ByRef outputs copy them, so they end on the last kept item.
                    EditSequence = ItemObj.SyncToken
                    ListID = ItemObj.Id
                    pOutListID = ListID
                    pOutEditSequence = EditSequence
                    pCollectionItemRet.Add(ItemObj)
                    ' The output arrays grow by the size of the current batch whenever the index
                    ' passes their bound. The index advances by one for each item stored.
                    If pOutItemNdx > UBound(pOutItemFNAR) Then
                        ' Example: the arrays start with bound 0. With a 100-item batch, the
                        ' second kept item finds index 1 past bound 0, and all three arrays grow
                        ' to bound 101. Only pOutItemFNAR's bound is checked, so the three are
                        ' resized together here to keep their bounds equal.
                        ReDim Preserve pOutItemOrTypeAR(pOutItemNdx + ItemsRetList.Count)

                        ReDim Preserve pOutItemNameAR(pOutItemNdx + ItemsRetList.Count)

                        ReDim Preserve pOutItemFNAR(pOutItemNdx + ItemsRetList.Count)

                    End If
                    pOutItemOrTypeAR(pOutItemNdx) = ORItemRet.Type
                    ' For types whose branch sets no full name (subtotal, tax, discount, payment
                    ' and the empty cases), the short name is used. This gives the arrays and
                    ' AddItemToAR a name wherever one exists.
                    If FullName = "" Then
                        FullName = LongName
                    End If

                    CommonStubNew.WhereAt = "IQS, b4 Add to "
                    ' When pAddToARandCollection is True, the flag is passed to the query call
                    ' instead, and neither AddItemToAR nor pCol is used here. A failed
                    ' registration stops the walk only when CommonStubNew.RetB is vbCancel. The
                    ' function then returns through the normal exit with its result still True.
                    If pAddToARandCollection = False Then
                        CommonStubNew.WhereAt = "IQS, Add to Failed " & FullName
                        QBAPIV3Cl.ThisItemNdx = -12388
                        If Not QBAPIV3Cl.AddItemToAR(FullName, ItemObj, Nothing, ItemObj.Type, False, -99999, Nothing, pOutReason) Then
                            If CommonStubNew.RetB = vbCancel Then
                                GoTo ExitItemQuerySub
                            End If
                        End If
                    End If


                    CommonStubNew.WhereAt = "IQS, 2411 " & FullName
                    pOutItemFNAR(pOutItemNdx) = FullName
                    pOutItemNameAR(pOutItemNdx) = LongName
                    pOutItemNdx = pOutItemNdx + 1
                End If

                ' Kept items go to the caller's collection only when Found is set and the query
                ' call was not given the add flag.
                If Found = True And pAddToARandCollection = False Then
                    If Not IsNothing(pCol) Then
                        pCol.Add(ORItemRet)
                    ElseIf QBAPIV3Cl.ItemCollection IsNot Nothing Then
                        QBAPIV3Cl.ItemCollection.Add(ORItemRet)
                    End If
                End If
NextItemLE:
                CommonStubNew.WhereAt = "IQS, Next Item " & CStr(RetCnt)
            Next RetCnt

            ' SqNum counts the batches fetched while pWriteXML is set.
            If pWriteXML Then
                SqNum = SqNum + 1
            End If
            If UseBulk Then
                Continue Do
            End If
            Exit Do
        Loop
        CommonStubNew.WhereAt = "IQS, After Loop " & FullName
        ' pOutCnt ends as the number of kept items, replacing any batch size stored by a subname
        ' rejection.
        pOutCnt = Cnt

        On Error GoTo ItemErrorLE
        DebugIDStr = "Item Query Sub pre-Exit " & FullName    'Debug
        CommonStubNew.fnDebug(DebugIDStr, 5, False, True, True, False, False)

' Normal completion, a failed open, a cancelled registration, ItemError with code 1 or 500, and
' the error handler all end here. pOutFullName takes QBAPIV3Cl.ItemFN, which holds the name from
' the last item whose branch set it, possibly from an earlier call.
ExitItemQuerySub:

        pOutFullName = QBAPIV3Cl.ItemFN
        WhereStr = "None"
        If pOutItemsLO IsNot Nothing Then
            ' WhereStr is reused for the returned-item count in the log line, with the Integer
            ' converted to text implicitly.
            WhereStr = pOutItemsLO.Count
        End If

        DebugIDStr = "Item Query Sub Item Exit " & CStr(ItemQuerySub) & " " & pOutReason & ", Cnt=" & Format(Cnt, "#,###,##0") & " Item=" & FullName & " cnt=" & WhereStr  'Debug
        CommonStubNew.fnDebug(DebugIDStr, 5, False, True, True, False, False)
        Exit Function

' This label is reached when the query returns Nothing, and StatusCode and StatusMessage are
' shared fields read as they stand. Codes 1 and 500 go to the normal exit. Otherwise the function
' returns from here without setting pOutFullName.
ItemError:

        DebugIDStr = "Item Query Sub Item Err " & pOutReason
        CommonStubNew.fnDebug(DebugIDStr, 5, False, True, True, False, False)


        If StatusCode = 1 Or StatusCode = 500 Then GoTo ExitItemQuerySub

        ' The message naming the item replaces pOutReason only when a name was given and
        ' pReportErr is set. Otherwise pOutReason keeps the reason from the query call.
        If Len(pName) > 0 And pReportErr Then
            CommonStubNew.Msg = "Item " & pName & " could not be retried from QuickBooks" & vbCrLf & "Error = " & StatusCode & " " & StatusMessage
            CommonStubNew.fnDebug(CommonStubNew.Msg, 5, False, True, True, False, False)
            pOutReason = CommonStubNew.Msg
        End If

        DebugIDStr = "Item Query Sub ItemErr Exit " & CStr(ItemQuerySub) & " " & pOutReason
        CommonStubNew.fnDebug(DebugIDStr, 5, False, True, True, False, False)
        Exit Function

' Any runtime error after the On Error statement lands here, with the failing stage in WhereAt.
' The error number is shown in both decimal and hex.
ItemErrorLE:
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        CommonStubNew.Msg = "Item Query Sub Err=" & CommonStubNew.Ern & " hex (" & Hex(CommonStubNew.Ern) & ") " & CommonStubNew.Erd & " Where=" & CommonStubNew.WhereAt

        ' In test mode, execution breaks into the debugger. It then either re-runs the failing
        ' statement or goes to the exit path, depending on a value checked after the Stop.
        If QBAPIV3Cl.MyTesting Then
            CommonStubNew.L = 0
            Stop
            If CommonStubNew.L = 0 Then
                Resume
            End If
            Resume ExitItemQuerySub
            Resume
        End If

        ' RetryCnt is only logged; outside test mode, the handler does not re-run the failing
        ' statement.
        RetryCnt = RetryCnt + 1

        DebugIDStr = CommonStubNew.Msg & " Retry Cnt=" & RetryCnt  'Debug
        CommonStubNew.fnDebug(DebugIDStr, 5, False, True, True, False, False)
        pOutReason = CommonStubNew.Msg

        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume ExitItemQuerySub
            Resume
        End If

        ' The handler forces a False result even if earlier items were kept. It leaves through the
        ' normal exit, so the exit log and pOutFullName are still written.
        ItemQuerySub = False
        Resume ExitItemQuerySub
    End Function
#End Region

End Class
