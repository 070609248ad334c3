' Translates between item-type text and the Intuit IPP ItemTypeEnum. It also resolves an item
' reference (list ID, SKU or full name) to a slot in the shared ItemX parallel arrays, queries the
' service when asked or when no slot exists, and stores the result back into those arrays. The two
' converters form a round trip: every name GetItemTypeStringFromOrir returns parses back to the
' same enum through GetItemOrirFromString. Each method writes a progress tag into
' CommonStubNew.WhereAt so its error handler can report where it stopped. Option Compare Text
' makes = and InStr ignore case here, but Array.IndexOf does not.
Option Compare Text
Imports System.Data.SqlClient
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports System.Collections.Generic
Imports System.Security.Cryptography
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.GlobalTaxService

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Classifies free text by substring, testing the more specific words first: ASSEMBLY before
    ''' INVENTORY, NONINVENTORY before INVENTORY, and TAXGROUP/GROUPTAX before GROUP and TAX. For
    ''' "ItemSalesGroupTax", GROUP and TAX would both match later, but GROUPTAX is tested earlier
    ''' and wins, giving TaxGroup. Blank input returns the enum's default value and sets pOutReason
    ''' to "Blank".
    ''' </summary>
    Public Shared Function GetItemOrirFromString(ByRef pString As Object, Optional ByRef pOutReason As String = "") As ItemTypeEnum
        CommonStubNew.WhereAt = "GIORIR starting"
        ' On a runtime error control goes to L1, which reports the error and resumes at returnpt,
        ' so the caller gets whatever value had been assigned before the failure.
        On Error GoTo L1
        If pString = "" Then
            pOutReason = "Blank"
        Else
            ' -3 is the result when none of the keywords below appear, e.g. for "Widget".
            GetItemOrirFromString = -3
            Dim Uc As String = UCase(pString)
            ' InStr returns the 1-based match position, so any hit is non-zero and counts as True,
            ' while zero means the word is absent.
            If InStr(Uc, "ASSEMBLY", CompareMethod.Text) Then
                GetItemOrirFromString = ItemTypeEnum.Assembly
            ElseIf InStr(Uc, "DISCOUNT", CompareMethod.Text) Then
                GetItemOrirFromString = ItemTypeEnum.Discount
            ElseIf InStr(Uc, "TAXGROUP", CompareMethod.Text) > 0 OrElse InStr(Uc, "GROUPTAX", CompareMethod.Text) > 0 Then
                GetItemOrirFromString = ItemTypeEnum.TaxGroup
            ElseIf InStr(Uc, "GROUP", CompareMethod.Text) Then
                GetItemOrirFromString = ItemTypeEnum.Group
            ElseIf InStr(Uc, "OTHERCHARGE", CompareMethod.Text) Then
                GetItemOrirFromString = ItemTypeEnum.OtherCharge
            ElseIf InStr(Uc, "NONINVENTORY", CompareMethod.Text) Then
                GetItemOrirFromString = ItemTypeEnum.NonInventory
            ElseIf InStr(Uc, "INVENTORY", CompareMethod.Text) Then
                GetItemOrirFromString = ItemTypeEnum.Inventory
            ElseIf InStr(Uc, "PAYMENT", CompareMethod.Text) Then
                GetItemOrirFromString = ItemTypeEnum.Payment
            ElseIf InStr(Uc, "TAX", CompareMethod.Text) Then
                GetItemOrirFromString = ItemTypeEnum.Tax
            ElseIf InStr(Uc, "SERVICE", CompareMethod.Text) Then
                GetItemOrirFromString = ItemTypeEnum.Service
            ElseIf InStr(Uc, "SUBTOTAL", CompareMethod.Text) Then
                GetItemOrirFromString = ItemTypeEnum.Subtotal
            ElseIf InStr(Uc, "FIXEDASSET", CompareMethod.Text) Then
                GetItemOrirFromString = ItemTypeEnum.FixedAsset
            Else
            End If
            CommonStubNew.WhereAt = "GIORIR Ending"
        End If
returnpt:
        Return (GetItemOrirFromString)
L1:
        Ern = Err.Number : Erd = Err.Description : Msg = "Get Item Orir From String Err=" & Ern & " " & Erd & " " & CommonStubNew.WhereAt
        ' Under MyTesting, Stop breaks into the debugger and Resume re-runs the failing statement.
        ' Otherwise the message goes back in pOutReason and is passed to DoErrorsNoReturn.
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate",
            vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Resume returnpt
    End Function

    ''' <summary>
    ''' Maps an enum value to its Item type name and puts a short code in pOutTypeCode. An enum
    ''' value without a case here returns "" with an empty code.
    ''' </summary>
    Public Shared Function GetItemTypeStringFromOrir(ByRef pTT As ItemTypeEnum, Optional ByRef pOutTypeCode As Object = Nothing, Optional ByRef pOutReason As String = "") As String
        Dim GITTSFO As String = ""
        Dim myRecSt As Short
        On Error GoTo L0
        CommonStubNew.WhereAt = "GITTSFO starting"
        pOutTypeCode = ""
        GITTSFO = ""
        Select Case pTT
            Case ItemTypeEnum.Inventory
                GITTSFO = "ItemInventory"
                ' Mid(..., 5, 1) takes the character after the "Item" prefix, so "ItemInventory"
                ' gives "I". Assembly, Subtotal, Tax and TaxGroup get explicit codes because that
                ' character would collide: Assembly would also give "I", and Subtotal, Tax and
                ' TaxGroup would all give "S" like Service.
                pOutTypeCode = Mid(GITTSFO, 5, 1)
            Case ItemTypeEnum.Assembly
                GITTSFO = "ItemInventoryAssembly"
                pOutTypeCode = "A"
            Case ItemTypeEnum.NonInventory
                GITTSFO = "ItemNonInventory"
                pOutTypeCode = Mid(GITTSFO, 5, 1)
            Case ItemTypeEnum.Service
                GITTSFO = "ItemService"
                pOutTypeCode = Mid(GITTSFO, 5, 1)
            Case ItemTypeEnum.Subtotal
                GITTSFO = "ItemSubtotal"
                pOutTypeCode = "T"
            Case ItemTypeEnum.Tax
                GITTSFO = "ItemSalesTax"
                pOutTypeCode = "X"
            Case ItemTypeEnum.TaxGroup
                GITTSFO = "ItemSalesGroupTax"
                ' The two-letter "XG" keeps TaxGroup distinct from plain Tax's "X".
                pOutTypeCode = "XG"
            Case ItemTypeEnum.Payment
                GITTSFO = "ItemPayment"
                pOutTypeCode = Mid(GITTSFO, 5, 1)
            Case ItemTypeEnum.Group
                GITTSFO = "ItemGroup"
                pOutTypeCode = Mid(GITTSFO, 5, 1)
            Case ItemTypeEnum.OtherCharge
                GITTSFO = "ItemOtherCharge"
                pOutTypeCode = Mid(GITTSFO, 5, 1)
            Case ItemTypeEnum.Discount
                GITTSFO = "ItemDiscount"
                pOutTypeCode = Mid(GITTSFO, 5, 1)
            Case ItemTypeEnum.FixedAsset
                GITTSFO = "ItemFixedAsset"
                pOutTypeCode = Mid(GITTSFO, 5, 1)
            Case Else
                myRecSt = myRecSt
        End Select
returnpt:
        Return (GITTSFO)
L0:
        Ern = Err.Number : Erd = Err.Description : Msg = "Get Item Type String From Orir Err=" & Ern & " " & Erd & " " & CommonStubNew.WhereAt
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate",
            vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Resume returnpt

    End Function

    ''' <summary>
    ''' Returns the same Item it was given, with no new object built, and copies its Type into
    ''' pOutOrir. If pOrObj is Nothing, reading .Type raises an error, the handler runs, and the
    ''' function returns Nothing.
    ''' </summary>
    Public Function GetItemRetObjFromOrItem(ByRef pOrObj As Item, Optional ByRef pOutOrir As ItemTypeEnum = Nothing, Optional ByRef pOutReason As String = "") As Item
        Dim GITRFO As Item
        On Error GoTo L0
        CommonStubNew.WhereAt = "GITTSFO starting"
        Dim OrirWork As ItemTypeEnum = pOrObj.Type
        pOutOrir = pOrObj.Type
        GITRFO = pOrObj
        If MyTesting Then
            If GITRFO Is Nothing Then
                Stop
            End If
        End If
returnpt:
        Return (GITRFO)
L0:
        Ern = Err.Number : Erd = Err.Description : Msg = "Get Item Type String From Orir Err=" & Ern & " " & Erd & " " & CommonStubNew.WhereAt
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, _
                         "Hit YES to continue, NO to terminate", _
                         vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Resume returnpt

    End Function

    ''' <summary>
    ''' Returns the index of an item in the ItemX arrays. It looks the item up by pListID, else by
    ''' pSKU, else by full name, and can refresh it from the service. The stored full name and ID
    ''' come back in pOutItemName and pOutId. A negative result means there is no slot: -333 when
    ''' all three keys are blank, and -99 when the item is neither in the arrays nor added by the
    ''' query.
    ''' </summary>
    Public Shared Function GetThisItemNdx(ByRef pItem As String, Optional pgmFInvItem As Short = -4,
                                          Optional ByRef pListID As String = "",
            Optional ByVal pDoQuery As Boolean = True, Optional ByRef pOutItemRet As Item = Nothing,
            Optional ByRef pOutORItemRet As Item = Nothing, Optional ByRef pOutItemTypeEnum As ItemTypeEnum = Nothing,
            Optional ByRef pAddToCol As Boolean = False, Optional ByRef pCol As Collection = Nothing, Optional ByRef pOutQueryJustDoneBol As Boolean = False,
            Optional ByRef pDoQueryIfNotRecent As Boolean = False, Optional ByRef pMatchSubItem As Boolean = True,
            Optional ByRef pOutItemName As String = "", Optional ByRef pOffset As Short = -9, Optional ByVal pSize As String = "",
            Optional ByVal pAttribute As String = "", Optional ByVal ptxtItemsSpecialRepFrom As String = "", Optional ByVal LinesHorizontalOffset As Integer = 0,
            Optional ByVal pFrmStoreControls_chkItemSpecialCombineSpaces As Boolean = False,
            Optional ByVal pFrmMain_chkMatchSubItemsToItems As Boolean = False,
            Optional ByVal pfrmSettingsBase_chkDontUseItemSubMatchLookup As Boolean = False,
            Optional ByVal pSKU As String = "", Optional ByRef pDoQueryIfNotInArray As Boolean = True,
            Optional ByRef pOutId As String = "", Optional ByRef pOutDupSkusItemLO As List(Of Item) = Nothing,
            Optional ByRef pOutReason As String = "") As Integer
        Dim GTINdx As Integer = -1, myRecSt As Short, retACnt As Integer, myNdx As Integer
        Dim ItemSName As String = "", InvItem As String = "", myResp As String = ""
        pOutReason = ""
        pOutORItemRet = Nothing
        CommonStubNew.WhereAt = "GTINdx Entry "
        Dim Ndx As Integer = -1, recentNdx As Integer = -333, InvItemUp As String
        pOutId = ""
        Dim ItemXDesc As String
        Dim ConfirmedRecentBol As Boolean, myItemTypeEnum As ItemTypeEnum, myItemRetObj As Object = Nothing, ItemFoundBol As Boolean
        Try
            ' At least one of name, list ID or SKU is needed; without one, nothing is looked up
            ' and -333 is returned.
            If pItem = "" AndAlso pListID = "" AndAlso pSKU = "" Then
                pOutReason = "No Item " & pItem & "/" & pListID & "/" & pSKU
                GoTo returnpt
            End If
            ' Without the name array there is nothing to match against locally, so a query is
            ' forced. pDoQuery is ByVal, so the caller's flag is untouched.
            If ItemXFNAR Is Nothing Then
                pDoQuery = True
            End If
            InvItemUp = UCase$(pItem)
            GTINdx = -2199
            ' Reset on every call so the -9992999 marker left by an earlier failed lookup does not
            ' block the query further down.
            ThisItemNdx = -30393
            pOutItemName = pItem
            ' Builds two lists in CommonStubNew from a ;-separated setting, trimming each entry
            ' and turning ~ into a space; sAR2 also drops {NULL}. For "a~b; {NULL}", sAR is {"a
            ' b", "{NULL}"} and sAR2 is {"a b", ""}. Neither list is read again in this method.
            If ptxtItemsSpecialRepFrom <> "" Then
                CommonStubNew.sAR = Split(ptxtItemsSpecialRepFrom, ";", -1, CompareMethod.Text)
                CommonStubNew.sarCnt = UBound(CommonStubNew.sAR)
                For Ndx = 0 To CommonStubNew.sarCnt
                    CommonStubNew.sAR(Ndx) = Replace(Trim(CommonStubNew.sAR(Ndx)), "~", " ", 1, -1, CompareMethod.Text)
                Next
                CommonStubNew.sAR2 = Split(ptxtItemsSpecialRepFrom, ";", -1, CompareMethod.Text)
                CommonStubNew.sar2Cnt = UBound(CommonStubNew.sAR2)
                For Ndx = 0 To CommonStubNew.sar2Cnt
                    CommonStubNew.sAR2(Ndx) = Replace(Replace(Trim(CommonStubNew.sAR2(Ndx)), "~", " ", 1, -1, CompareMethod.Text), "{NULL}", "", 1, -1, CompareMethod.Text)
                Next
            End If
            ' Shrinks runs of spaces by replacing 5, 4, 3 and then 2 spaces with one. "A   B"
            ' becomes "A B", and a run of 7 spaces goes to 3 and then to 1. The same chain is
            ' applied to both sides of the comparison in the scan below so the two stay
            ' comparable.
            If pFrmStoreControls_chkItemSpecialCombineSpaces Then
                InvItemUp = Replace(Replace(Replace(Replace(InvItemUp, "     ", " ", 1, -1, CompareMethod.Text), "    ", " ", 1, -1, CompareMethod.Text), "   ", " ", 1, -1, CompareMethod.Text), "  ", " ", 1, -1, CompareMethod.Text)
            End If
            myNdx = -992
            Dim LastNdx As Integer = -4
            ' Called when the name array does not exist yet, before the IndexOf calls below read
            ' it.
            If ItemXFNAR Is Nothing Then
                CheckItemXBounds(True, 10, 100, -33, False, False, "")
            End If
            ' Array.IndexOf compares ordinally, so Option Compare Text does not make these lookups
            ' case-insensitive. For that reason uppercase variants are retried.
            If pListID <> "" Then
                myNdx = Array.IndexOf(ItemXIDAR, pListID)
            ElseIf pSKU <> "" Then
                myNdx = Array.IndexOf(ItemXSKUAR, pSKU)
                ' The first and last positions of the SKU differ when it is stored more than once.
                ' In that case the first position is kept and the duplicate is reported in
                ' pOutReason.
                LastNdx = Array.LastIndexOf(ItemXSKUAR, pSKU)
                InvItem = pSKU.ToUpper
                If myNdx < 0 Then
                    myNdx = Array.IndexOf(ItemXSKUAR, InvItem)
                End If
                If LastNdx < 0 Then
                    LastNdx = Array.LastIndexOf(ItemXSKUAR, InvItem)
                End If
                If myNdx > -1 AndAlso myNdx <> LastNdx Then
                    pOutReason = " Multiple SKUs found " & pSKU
                    fnDebug("Get This Item Ndx " & pOutReason, 5, False, True, True, False, False)
                End If
                ' Last resort for SKUs stored in mixed case: a linear, case-insensitive scan that
                ' jumps straight to ItemFound and skips the name-based checks.
                If myNdx < 0 Then
                    For myNdx = 0 To ItemXndx - 1
                        If UCase(ItemXSKUAR(myNdx)) = InvItem Then
                            GTINdx = myNdx : recentNdx = myNdx
                            GoTo ItemFound
                        End If
                    Next
                    ' -2221 marks an SKU miss; it is replaced by -99 below.
                    myNdx = -2221
                End If
                If myNdx > -1 AndAlso myNdx <> LastNdx AndAlso pOutReason <> "" AndAlso Not pOutReason.Contains(" Multiple SKUs") Then
                    pOutReason = " Multiple SKUs found " & pSKU
                    fnDebug("Get This Item Ndx " & pOutReason, 5, False, True, True, False, False)
                    pOutDupSkusItemLO = New List(Of Item)
                End If
            Else
                ' Name lookup tries the exact full name first, then the uppercased name in the
                ' uppercase copy ItemXFNUCAR.
                myNdx = Array.IndexOf(ItemXFNAR, pItem)
                If myNdx < 0 Then
                    myNdx = Array.IndexOf(ItemXFNUCAR, InvItemUp)
                End If
            End If
            If myNdx < 0 AndAlso pFrmMain_chkMatchSubItemsToItems Then
                myNdx = Array.IndexOf(ItemXNameAR, pItem)
            End If
            If myNdx > -1 Then
                recentNdx = myNdx : GTINdx = myNdx
            Else
                GTINdx = -99 : myNdx = -99
            End If
            pOutORItemRet = Nothing
            ' Slow path: scans from the first exact full-name hit, or from 0, comparing uppercased
            ' full names. When both sub-item flags allow it, the ItemXNameAR entry is compared as
            ' well. The first equal entry wins. An exact hit is possible when the lookup above
            ' went by ID or SKU, and starting there lets the first pass confirm it.
            If myNdx < 0 Then
                myNdx = Array.IndexOf(ItemXFNAR, pItem)
                If myNdx < 0 Then
                    myNdx = Array.IndexOf(ItemXFNAR, InvItemUp)
                End If
                If myNdx < 0 Then
                    myNdx = 0
                End If
                For myNdx = myNdx To ItemXndx - 1
                    InvItem = ""
                    ItemXDesc = UCase(ItemXFNAR(myNdx))
                    If pFrmMain_chkMatchSubItemsToItems AndAlso pMatchSubItem Then
                        InvItem = UCase(ItemXNameAR(myNdx))
                    End If
                    If pFrmStoreControls_chkItemSpecialCombineSpaces Then
                        InvItem = Replace(Replace(Replace(Replace(InvItem, "     ", " ", 1, -1, CompareMethod.Text), "    ", " ", 1, -1, CompareMethod.Text), "   ", " ", 1, -1, CompareMethod.Text), "  ", " ", 1, -1, CompareMethod.Text)
                        ItemXDesc = Replace(Replace(Replace(Replace(ItemXDesc, "     ", " ", 1, -1, CompareMethod.Text), "    ", " ", 1, -1, CompareMethod.Text), "   ", " ", 1, -1, CompareMethod.Text), "  ", " ", 1, -1, CompareMethod.Text)
                    End If
                    If InvItemUp = ItemXDesc OrElse (InvItemUp = InvItem AndAlso InvItem <> "") Then
                        GTINdx = myNdx : recentNdx = myNdx
                        Exit For
                    End If
                Next
            End If
ItemFound:
            ' Copies the type, the confirmed-recent flag and the stored full name from the arrays.
            ' With pDoQuery False, a local hit is the final answer.
            If GTINdx > -1 Then
                pOutItemTypeEnum = ItemXTypeAR(GTINdx)
                ConfirmedRecentBol = ItemXConfirmedRecentAR(GTINdx)
                pOutItemName = ItemXFNAR(GTINdx)
                If pDoQuery = False Then
                    GoTo returnpt
                End If
            End If
            Dim BA As Boolean, myItemList As Item = Nothing
            recentNdx = GTINdx
            Dim myItemName As String = pItem, ItemNameMatchCriteria As ENMatchCriterion = ENMatchCriterion.None,
                ParentName As String = "",
                mItemCnt As Integer = 0
            ' The service is queried when pDoQuery is set, when the slot is not confirmed-recent
            ' and pDoQueryIfNotRecent is set, or when there is no slot and pDoQueryIfNotInArray is
            ' set. A hit at index 4 with pDoQuery False never gets here, but a miss with
            ' pDoQueryIfNotInArray True does.
            If pDoQuery OrElse (pDoQueryIfNotRecent AndAlso ConfirmedRecentBol = False) OrElse (recentNdx < 0 AndAlso pDoQueryIfNotInArray) Then
                pOutQueryJustDoneBol = True
                CommonStubNew.CollectionClear(ItemSubNamesCollection)
                Dim ItemLO As List(Of Item) = Nothing
                If ThisItemNdx <> -9992999 Then
                    ItemLO = QBAPIItemQuerySub(myItemName, pListID, "", False, -1, "", ItemSubNamesCollection, True, True, False,
                                  ItemNameMatchCriteria, "", "", ItemNameMatchCriteria >= 0, pSKU, False, Nothing, mItemCnt, -33,
                        myItemTypeEnum, myItemRetObj, myItemList, False, pOutId, "", "", "", "", "", "", "", "", "", False, "", myResp)
                    ' Found means the query returned a non-empty list; the query's response text
                    ' is appended to pOutReason.
                    ItemFoundBol = Not CommonStubNew.aIsNothingOrEmpty(ItemLO, "")
                    pOutReason &= myResp
                    ' When several items come back, the first list element is used as both the
                    ' Item and the returned object.
                    If mItemCnt > 1 OrElse (ItemLO IsNot Nothing AndAlso ItemLO.Count > 1) OrElse (pOutReason <> "" AndAlso pOutReason.Contains("Multiple SKUs")) Then
                        If ItemLO IsNot Nothing AndAlso ItemLO.Count > 1 Then
                            myItemList = ItemLO(0)
                            myItemRetObj = ItemLO(0)
                        End If
                        If ThisItemNdx > -1 Then
                        End If
                    End If
                End If
                ' A miss is appended to the shared CommonStubNew.Msg, and ThisItemNdx is set to
                ' -9992999.
                If ItemFoundBol = False Then
                    CommonStubNew.Msg &= "Item " & ItemSName & " Not found GetThisItemXNdx for " & pOutItemName & vbNewLine
                    ThisItemNdx = -9992999
                Else
                    If ItemNameMatchCriteria >= 0 Then
                        If mItemCnt > 1 Then
                            fnDebug("Get This Item Ndx more than 1 found. Cnt=" & ItemSubNamesCollection.Count, 5, False, True, True, False, False)
                        End If
                    End If
                    ' The Item and its type come from myItemList, which holds whatever the query
                    ' call left there, or the first element of a multi-item result.
                    pOutORItemRet = myItemList
                    pOutItemTypeEnum = myItemList.Type
                    ' With no slot yet, the item is appended. If AddItemToARandCollection leaves
                    ' GTINdx negative, the new slot is taken to be the last one, ItemXndx - 1. A
                    ' failure with RetB = 2 returns at once.
                    If GTINdx < 0 Then
                        'Add entity to the array and col
                        CommonStubNew.B = AddItemToARandCollection(pOutItemName, myItemList, myItemTypeEnum, myItemRetObj, GTINdx, pAddToCol, pCol, False, myResp)
                        pOutReason &= myResp
                        If CommonStubNew.B = False AndAlso CommonStubNew.RetB = 2 Then
                            GoTo returnpt
                        End If
                        If GTINdx > -1 Then
                            recentNdx = GTINdx
                        Else
                            recentNdx = ItemXndx - 1
                        End If
                    Else
                        'update entity in the array and col
                        BA = AddItemToAR(pOutItemName, myItemList, myItemRetObj, myItemTypeEnum, False, GTINdx, Nothing, myResp)
                        If BA = False Then
                            Ndx = Ndx
                        End If
                        pOutReason = pOutReason & " " & myResp
                        recentNdx = GTINdx
                    End If
                    ' Marks the slot as confirmed by a live query.
                    If recentNdx > -1 Then
                        ItemXConfirmedAR(recentNdx) = True
                    End If
                    pOutItemRet = myItemRetObj
                End If
            End If
        Catch ex As Exception
            ' Any exception becomes a message that includes the inner exception's text. Execution
            ' then continues at returnpt with whatever index had been reached.
            pOutReason = "Get This Item Ndx Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate",
            vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
returnpt:
        pOutReason = Trim(pOutReason)
        ' For a valid slot the outputs are read back from the arrays, so pOutItemName is the
        ' stored full name even if the caller passed a differently cased or spaced one.
        If recentNdx > -1 Then
            pOutItemName = ItemXFNAR(recentNdx)
            pOutId = ItemXIDAR(recentNdx)
        End If
        CommonStubNew.WhereAt = "GTINdx Exit " & recentNdx & " " & pOutReason & " Out Item Name=" & pOutItemName
        Return (recentNdx)

    End Function

End Class
