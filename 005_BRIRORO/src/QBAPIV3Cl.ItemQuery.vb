' Builds a QuickBooks Online query for Item records from whichever optional filter the caller
' supplies (Id, name, qualified name, full name, SKU, created or modified dates, type), runs it
' through the Intuit QueryService, and returns the matching items as a list. Before querying it
' may reset the shared per-type item collections. It can also push each kept item into the shared
' array and collection through AddItemToARandCollection. Results come back through ByRef outputs
' as well: the last kept item, its Id and SyncToken, a count and a reason text. Every path,
' including validation failures and caught exceptions, ends at FX, which logs and returns the
' list, possibly empty. Option Compare Text makes the = and <> string tests here case-insensitive.
Option Compare Text

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Core = Intuit.Ipp.Core
Imports System.Web
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Core.Configuration
Imports Intuit.Ipp.Security

Partial Public Class QBAPIV3Cl

    'ASPX/Classic Item Sub collections 

    Public Shared Function QBAPIItemQuerySub(pName As String,
                                             Optional pId As String = Nothing, Optional pSQL As String = "", Optional pFirstOrDefault As Boolean = False, Optional pType As ItemTypeEnum = -1, Optional pTypeStr As String = "",
                                             Optional ByRef pCol As Collection = Nothing, Optional pDoAddColBol As Boolean = True, Optional pDoCol As Boolean = True, Optional pClearBaseCols As Boolean = False,
                                             Optional pMatchCriteria As ENMatchCriterion = -4, Optional pNameStartsWith As String = "", Optional pNameEndsWith As String = "", Optional pSubnameMatch As Boolean = False,
                                             Optional pSKU As String = "", Optional pForceClearColBase As Boolean = False, Optional pOrTypeAR() As ItemTypeEnum = Nothing,
                                             Optional ByRef pOutCnt As Integer = 0, Optional ByRef pOutItemNdx As Integer = -33, Optional ByRef pOutOrType As Intuit.Ipp.Data.ItemTypeEnum = CType(-3, Intuit.Ipp.Data.ItemTypeEnum),
                                             Optional ByRef pOutObj As Intuit.Ipp.Data.Item = Nothing, Optional ByRef pOutOrObj As Intuit.Ipp.Data.Item = Nothing, Optional pAddToARAndCollection As Boolean = False,
                                             Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pFromModDate As String = "", Optional ByRef pFromModTime As String = "",
                                             Optional ByRef pToModDate As String = "", Optional ByRef pToModTime As String = "",
                                             Optional ByRef pFromCreatedDate As String = "", Optional ByRef pToCreatedDate As String = "", Optional pFn As String = "", Optional pFnStartsWith As String = "",
                                             Optional ByVal pTypeNot As Boolean = False, Optional pMaxResults As String = "", Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Item)

        Dim Xndx As Integer = 0
        Dim NewInvError As Boolean
        Dim TStr As String = Nothing
        Dim AR() As String
        Dim qboItemList As New List(Of Intuit.Ipp.Data.Item)

        Dim theId As String = pId
        Dim theSQL As String = pSQL
        Dim ItemSvc As New QueryService(Of Intuit.Ipp.Data.Item)(theContext)
        Dim response As Object = Nothing
        Dim qboItem As Intuit.Ipp.Data.Item
        Dim WhereSet As Boolean
        Dim PageNum As Integer
        Dim indate As Date
        Dim OrQboItem As Intuit.Ipp.Data.Item
        Dim isCol As Boolean
        Dim ColBaseOK As Boolean

        Dim TStr1 As String
        Dim AddCriteria As String
        Dim OutType As Integer


        ' MaxResults starts at QBOGetLimit and takes pMaxResults only when it is numeric. The
        ' branches below can still override it: Id and exact-name lookups set it to 1, and any
        ' date filter sets it back to QBOGetLimit.
        Dim MaxResults As String = QBOGetLimit
        If pMaxResults <> "" AndAlso IsNumeric(pMaxResults) Then
            MaxResults = pMaxResults
        End If

        ' All outputs are reset first, so a caller reusing its variables never sees values left
        ' from an earlier call, even when the query exits early.
        pOutReason = ""
        pOutItemNdx = 0
        pOutOrType = -3
        pOutCnt = 0
        pOutObj = Nothing
        pOutOrObj = Nothing
        pOutId = ""
        pOutSyncToken = ""

        Try

            TStr1 = "QB API Item Query Sub Entered Name=" & pName & " Fn=" & pFn & " Type=" & pTypeStr


            fnDebug(TStr1, 5, False, True, True, False, False)

            ' AddCriteria holds the joiner for the next clause. It is " WHERE " until the first
            ' condition is written, then " AND ".
            AddCriteria = " WHERE "

            ' ColBaseOK is False only when pDoCol and pDoAddColBol are both False, a name or Id is
            ' given, and pCol is Nothing. For example, pDoCol=False, pDoAddColBol=False,
            ' pName="Widget" and no pCol gives False, and the shared collections are kept even if
            ' pClearBaseCols is set.
            If (Not ((Not (pDoCol)) AndAlso (Not (pDoAddColBol)) AndAlso ((pName <> "") OrElse (pId <> "")))) OrElse (Not (pCol Is Nothing)) Then
                ColBaseOK = True
            Else
                ColBaseOK = False
            End If

            ' A full listing (no name, Id or full name) rebuilds the shared type collections from
            ' scratch, so items are not added on top of an earlier load.
            If pClearBaseCols OrElse ((pName = "") AndAlso (pId = "") AndAlso (pFn = "")) Then
                If ColBaseOK Then

                    ' ItemCollection gets a fresh Collection object, while the per-type
                    ' collections are emptied in place.
                    ItemCollection = New Microsoft.VisualBasic.Collection
                    CollectionClear(ItemCollection)

                    CollectionClear(ItemInventoryAssemblyCollection)
                    CollectionClear(ItemInventoryCollection)

                    CollectionClear(ItemNonInventoryCollection)
                    CollectionClear(ItemServiceCollection)
                    CollectionClear(ItemOtherChargeCollection)


                    CollectionClear(ItemGroupCollection)
                    CollectionClear(ItemDiscountCollection)

                    CollectionClear(ItemPaymentCollection)

                    CollectionClear(ItemSalesTaxCollection)
                    CollectionClear(ItemSalesTaxGroupCollection)


                End If

            End If

            ' The query is built here only when pSQL is empty. A caller-supplied pSQL is sent as
            ' is, with the date and type filters ignored, though MaxResults is still appended
            ' after it.
            If theSQL = "" Then
                theSQL = "SELECT * FROM ITEM "

                ' For starts-with matching, pNameStartsWith fills an empty pName, so the name
                ' branch below builds the LIKE query. pName is ByVal, so the caller's value is
                ' unchanged.
                If pMatchCriteria = QBAPIV3Cl.ENMatchCriterion.mcStartsWith Then
                    If pName = "" Then
                        pName = pNameStartsWith
                    End If
                End If
                ' Only the first matching branch sets the base filter, in this priority: none
                ' given, Id, qualified name, name, full name, full-name prefix, SKU. For example,
                ' passing both pId and pName queries by Id alone. An unfiltered listing also turns
                ' off pFirstOrDefault so every row is returned.
                If (pName = "") AndAlso (pId = "") AndAlso (pSKU = "") AndAlso (pFnStartsWith = "") AndAlso (pFn = "") Then
                    theSQL = "SELECT * FROM Item "


                    pFirstOrDefault = False
                    If ThisIsAWebApp Then


                    Else

                    End If
                ElseIf (pId <> "") Then
                    theSQL = "SELECT * FROM Item WHERE Id = '" & EscapeQBOFld(pId) & "'  "
                    AddCriteria = " AND "
                    MaxResults = "1"
                ElseIf pName.Contains(":") Then
                    ' For "Parent:Child" only the last segment, "Child", is queried by Name.
                    ' Several items under different parents can share it, so single-row mode is
                    ' turned off and the loop below keeps only the item whose FullyQualifiedName
                    ' equals pName.
                    sAR = pName.Split(":"c)
                    theSQL = "SELECT * FROM Item WHERE Name = '" & EscapeQBOFld(sAR(sAR.Length - 1)) & "'  "
                    AddCriteria = " AND "
                    pFirstOrDefault = False
                ElseIf pName <> "" Then
                    If pMatchCriteria = QBAPIV3Cl.ENMatchCriterion.mcStartsWith Then
                        ' Starts-with uses LIKE 'name%' and allows up to QBOGetLimit rows, while
                        ' an exact name match is limited to one row.
                        theSQL = "SELECT * FROM Item WHERE Name LIKE '" & EscapeQBOFld(pName) & "%' "
                        MaxResults = QBOGetLimit
                        AddCriteria = " AND "
                    Else
                        theSQL = "SELECT * FROM Item WHERE Name = '" & EscapeQBOFld(pName) & "' "
                        MaxResults = "1"
                        AddCriteria = " AND "
                    End If
                ElseIf (pFn <> "") AndAlso (pFnStartsWith = "") Then
                    theSQL = "SELECT * from Item where FullyQualifiedName = '" & EscapeQBOFld(pFn) & "' "
                    AddCriteria = " AND "
                ElseIf (pFnStartsWith <> "") Then 'use Like for StartsWith
                    ' No % is appended here, so any wildcard must already be in pFnStartsWith.
                    theSQL = "SELECT * from Item where FullyQualifiedName Like '" & EscapeQBOFld(pFnStartsWith) & "' "
                    AddCriteria = " AND "
                ElseIf pSKU <> "" Then
                    theSQL = "SELECT * FROM Item WHERE SKU = '" & EscapeQBOFld(pSKU) & "' "
                    AddCriteria = " AND "
                Else
                    theSQL = "SELECT * FROM Item  "

                    pFirstOrDefault = False
                End If


                ' Created dates are parsed and rewritten in the yyyy-MM-ddTHH:mm:ss form. A value
                ' that fails DateTime.TryParse, such as "abc", sets the reason and jumps to FX
                ' without querying, returning an empty list.
                If pFromCreatedDate <> "" Then
                    If Not (DateTime.TryParse(pFromCreatedDate, indate)) Then
                        pOutReason = "Invalid created date " & pFromCreatedDate
                        GoTo FX
                    End If

                    'use CreateTime 
                    theSQL += AddCriteria & "MetaData.CreateTime >= '" & indate.ToString("yyyy-MM-ddTHH:mm:ss") & "' "
                    AddCriteria = " AND "
                    MaxResults = QBOGetLimit

                End If

                ' Modified dates are not parsed. They are escaped and inserted as text, with the
                ' time added after a space when one is given.
                If pFromModDate <> "" Then
                    If pFromModTime <> "" Then
                        theSQL += AddCriteria & "MetaData.LastUpdatedTime >= '" & EscapeQBOFld(pFromModDate) & " " & EscapeQBOFld(pFromModTime) & "' "
                    Else
                        theSQL += AddCriteria & "MetaData.LastUpdatedTime >= '" & EscapeQBOFld(pFromModDate) & "' "
                    End If
                    AddCriteria = " AND "
                    MaxResults = QBOGetLimit

                End If

                If pToCreatedDate <> "" Then
                    If Not (DateTime.TryParse(pToCreatedDate, indate)) Then
                        pOutReason = "Invalid created date " & pToCreatedDate
                        GoTo FX
                    End If

                    theSQL += AddCriteria & "MetaData.CreateTime <= '" & indate.ToString("yyyy-MM-ddTHH:mm:ss") & "' "
                    AddCriteria = " AND "
                    MaxResults = QBOGetLimit

                End If

                If pToModDate <> "" Then
                    If pToModTime <> "" Then
                        theSQL += AddCriteria & "MetaData.LastUpdatedTime <= '" & EscapeQBOFld(pToModDate) & " " & EscapeQBOFld(pToModTime) & "' "
                    Else
                        ' Without an end time, 23:59:59 is appended so items changed at any time
                        ' on the end day still match.
                        theSQL += AddCriteria & "MetaData.LastUpdatedTime <= '" & EscapeQBOFld(pToModDate) & " 23:59:59' "
                    End If
                    AddCriteria = " AND "
                    MaxResults = QBOGetLimit

                End If

                ' The single-type path runs when pTypeStr is one name with no commas, or when
                ' pType is 0 or more (the default is -1). A given pTypeStr wins over pType.
                ' Otherwise pType is mapped to a name: only Service, NonInventory, Inventory and
                ' Category are accepted, and any other value sets the reason and exits. pTypeNot
                ' switches = to <>.
                If (Not ((pTypeStr = "") OrElse pTypeStr.Contains(","))) OrElse (CInt(pType) > -1) Then
                    If pTypeStr = "" Then
                        If pType = ItemTypeEnum.Service Then
                            pTypeStr = "Service"
                        ElseIf pType = ItemTypeEnum.NonInventory Then
                            pTypeStr = "NonInventory"
                        ElseIf pType = ItemTypeEnum.Inventory Then
                            pTypeStr = "Inventory"
                        ElseIf pType = ItemTypeEnum.Category Then
                            pTypeStr = "Category"

                        Else
                            pOutReason = "Invalid Type enum=" & pType & " " & pTypeStr
                            GoTo FX
                        End If

                    End If


                    If pTypeStr <> "" Then
                        theSQL += AddCriteria & " Type" & If(pTypeNot, "<>", "=") & "'" & EscapeQBOFld(pTypeStr) & "' "
                        AddCriteria = " AND "

                    End If

                Else

                    If pTypeStr <> "" Then
                        If pTypeStr.Contains(",") Then
                            ' A comma list such as "Service,Inventory" becomes Type IN
                            ' ('Service','Inventory'). AddCriteria temporarily serves as the
                            ' separator inside the list, and pTypeNot has no effect on it.
                            sAR = Split(pTypeStr, ",")
                            theSQL += AddCriteria & "Type IN ("
                            AddCriteria = ""


                            ' The listed types go into one IN list.
                            For Each pTypeStr In sAR
                                theSQL += AddCriteria & "'" & EscapeQBOFld(pTypeStr) & "'"
                                AddCriteria = ", "

                            Next
                            theSQL += ") "

                        ElseIf pTypeNot Then

                        Else
                            theSQL += AddCriteria & "Type = '" & EscapeQBOFld(pTypeStr) & "' "

                        End If

                        ' Reset after the list so any later clause is joined with AND rather than
                        ' a comma.
                        AddCriteria = " AND "

                    End If

                End If

            End If


            ' The row limit always goes last, after every WHERE clause, as the query syntax
            ' expects.
            If MaxResults <> "" Then
                theSQL += " MaxResults " & MaxResults & " "

            End If

            Dim doFilter As Boolean = False
            Dim Max As Integer = 200
            Dim PerPage As Integer = 100
            Dim StartDataPos As Integer = -33

            Dim retEntity As Object = False

            Dim getAll As Boolean = False

            TStr = ""
            CheckItemXBounds(doFilter, Max, PerPage, StartDataPos, retEntity, getAll, TStr)

            Dim oneItem As Intuit.Ipp.Data.Item = Nothing

            ' In single-row mode only the first returned row is used. No row sets "Item not found"
            ' and jumps to FX with an empty list.
            If pFirstOrDefault Then
                oneItem = ItemSvc.ExecuteIdsQuery(theSQL).FirstOrDefault

                If Not (oneItem Is Nothing) Then
                    qboItemList.Add(oneItem)
                    pOutObj = oneItem
                    pOutOrObj = oneItem
                    pOutOrType = oneItem.Type
                    pOutCnt = 1

                    If pAddToARAndCollection Then
                        If Not (AddItemToARandCollection(oneItem.Name, oneItem, oneItem.Type, Nothing, ItemXndx, True, ItemCollection, False, pOutReason)) Then
                            ' When the add fails and the shared RetB is 2, processing stops at FX.
                            ' Any other failure leaves the item in the returned list.
                            If RetB = 2 Then GoTo FX

                        End If

                    End If
                Else
                    pOutReason = "Item not found " & pName
                    GoTo FX

                End If

            Else
                response = ItemSvc.ExecuteIdsQuery(theSQL)



                ' Null rows in the response are skipped rather than counted.
                If response Is Nothing Then
                    pOutReason = "Not found " & pName & " with SQL=" & theSQL
                    GoTo FX

                Else

                    ' The name is upper-cased once so it can be compared with each upper-cased
                    ' FullyQualifiedName. Together with Option Compare Text, this makes the
                    ' qualified-name match case-insensitive.
                    TStr = UCase(pName)

                    For Each oneItem In response
                        If Not (oneItem Is Nothing) Then

                            ' Every row is kept unless pName contains a colon; in that case only
                            ' an exact full-name match is kept. pOutObj ends up as the last kept
                            ' item.
                            If (Not ((pName <> "") AndAlso pName.Contains(":"))) OrElse (TStr = oneItem.FullyQualifiedName.ToUpper()) Then
                                qboItemList.Add(oneItem)

                                pOutObj = oneItem
                                pOutOrObj = oneItem
                                pOutOrType = oneItem.Type

                            If pAddToARAndCollection Then
                                Xndx = ItemXndx
                                ' When ItemXndx is 0, the running count is used as the index
                                ' instead. For example, the third kept item has pOutCnt=2, so
                                ' Xndx=2.
                                If Xndx = 0 AndAlso pOutCnt > 0 Then Xndx = pOutCnt

                                If Not (AddItemToARandCollection(oneItem.Name, oneItem, oneItem.Type, Nothing, Xndx, True, ItemCollection, False, pOutReason)) Then
                                    If RetB = 2 Then GoTo FX
                                End If

                            End If


                            ' pOutCnt counts only kept items, not rows returned by the service.
                            pOutCnt += 1
                            End If

                        End If

                    Next
                End If


            End If

            ' Both object outputs point to the same last kept item after either query mode.
            pOutOrObj = pOutObj

            If Not (pOutObj Is Nothing) Then

                ' Id and SyncToken are returned for a later update of this item, since that
                ' request needs the current SyncToken.
                pOutId = pOutObj.Id
                pOutSyncToken = pOutObj.SyncToken

            Else
                ' Appended rather than assigned, so an earlier reason such as a failed add is
                ' kept. This also reports an empty full listing.
                pOutReason &= " Out Obj is nothing "


            End If

        Catch ex As System.Exception
            ' The shared Ern and Erd receive the error number and message for other code to read.
            Ern = Err.Number
            Erd = ex.Message

            ' The inner exception message is added because the service often reports the real
            ' cause there.
            pOutReason = "aQB API Item Query Sub Exit Err=" & Err.Number & " " & ex.Message

            If Not (ex.InnerException Is Nothing) Then
                pOutReason &= " " & ex.InnerException.Message
            End If

            TStr1 = Microsoft.VisualBasic.Right(ex.StackTrace, 20)

            ' MyTesting halts in the debugger before the error is reported.
            If MyTesting Then Stop


            ' DoErrorsNoReturn reports the error along with the shared InCntWorkingOn and TheName
            ' values. Items added before the exception stay in the returned list.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

        End Try


' FX is the common exit for both normal and early paths. qboItemList is created at declaration, so
' the log always shows a number, zero when nothing matched.
FX:
        Dim TStr99 As String
        TStr = " cnt=none"
        If Not (qboItemList Is Nothing) Then TStr = " cnt=" & CStr(qboItemList.Count)
        TStr99 = "aQ PAI Item Query Sub Exit Reason=" & pOutReason & TStr
        fnDebug(TStr99, 5, False, True, True, False, False)

        Return qboItemList

    End Function

End Class
