Option Strict Off
Option Explicit On

Imports DevDefined.OAuth.Consumer
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Utility
Imports Scripting

Imports SDKSampleApp.APIConnection

Imports System.Web
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports EDI.Constant
Imports Newtonsoft.Json
Imports BRIRORO.QBAPIV3Cl
Imports IIFLicense


Partial Module aIIFImporterM

    ''' <summary>
    ''' Records pItemObj in the working item collection and in the ItemX tables so later rows can
    ''' find it. pNdx at zero or above overwrites that slot, and a negative pNdx uses a new or
    ''' current slot.
    ''' </summary>
    Public Function AddItemToAR(ByRef pItem As String, Optional ByRef pOrItemObj As Item = Nothing,
 Optional ByRef pItemObj As Item = Nothing,
Optional ByRef pItemTypeOrir As ItemTypeEnum = Nothing,
Optional ByRef pAddToORCol As Boolean = False,
 Optional ByRef pNdx As Integer = -99999,
 Optional ByRef pOutReason As String = "") As Boolean

        Dim TmpStr As String

        On Error GoTo LocalError

        Dim RtnVar As Boolean
        Dim b As Short
        Dim lXBypass(10) As Boolean
        Dim lItemXNdx As Integer

        fnDebug("Add Item to AR Entry " & pItem & " ndx=" & pNdx, 5, False, True, True, False, "")

        If Not lXBypass(0) Then
            If lXBypass(1) OrElse (lXBypass(0) AndAlso FormSettingsBase.chkBypassItemQuery.Checked) Then 'rqd to bypass the asked for sales Item.
                RtnVar = True
                GoTo ReturnPoint
            End If
        End If


        If pAddToORCol Then    'if adding what we requested into the OR collection and problem or addititon.
            If pNdx > -1 AndAlso qbCommon.ItemCollection IsNot Nothing Then  'the requested index line is either where we found it or a new line
                ' The Collection is 1-based, so the slot at pNdx is entry pNdx+1. It is removed
                ' here, and the item is added back at the end by the search below.
                qbCommon.ItemCollection.Remove(pNdx + 1)   'delete the item we found that we are changing from the collection because we only want to add to the end 
            End If

            If qbCommon.ItemCollection Is Nothing Then CollectionClear(qbCommon.ItemCollection) : GoTo Itemdone   'check if have item collection yet
            For b = 0 To qbCommon.ItemCollection.Count - 1   'look thru current Item list
                qbCommon.ORItemRet = qbCommon.ItemCollection.Item(b + 1)
                ' Entries without a readable FullyQualifiedName leave TmpStr empty, so they never
                ' match.
                On Error Resume Next
                TmpStr = ""
                TmpStr = UCase(qbCommon.ORItemRet.FullyQualifiedName)    'get each list Item 

                ' The match ignores case. Remove followed by Add with Before b+1 keeps the
                ' replaced item in its original position.
                If TmpStr = UCase(pItem) Then   'look for a match to add ndx so Item is unique
                    qbCommon.ItemCollection.Remove(b + 1)   'already set up so replace
                    On Error GoTo LocalError
                    qbCommon.ItemCollection.Add(pItemObj, , b + 1)   'add at line we started replace with the object we just added
                    GoTo Itemdone       'Item added to list
                End If
            Next
            qbCommon.ItemCollection.Add(pItemObj) 'item not in list so add it at the end
Itemdone:
        End If
        CheckItemXBounds(False, 200, 100, -33, False, False, "")

        ' A slot given in pNdx wins. Otherwise ThisItemNdx is reused if set, else the next free
        ' slot ItemXndx.
        If pNdx < 0 Then
            If ThisItemNdx > -1 Then
                lItemXNdx = ThisItemNdx
            Else
                lItemXNdx = ItemXndx ' dont increment it yet
            End If
        Else
            lItemXNdx = pNdx
        End If


        On Error Resume Next
        ItemXNameAR(lItemXNdx) = pItemObj.Name 'just name no :
        ItemXFNAR(lItemXNdx) = pItemObj.FullyQualifiedName    'Item with all parents used in query ans insert
        On Error GoTo LocalError
        ItemXIDAR(lItemXNdx) = pItemObj.Id
        If Not IsNothing(pOrItemObj) Then
            If pOrItemObj IsNot Nothing Then
                ItemXTypeAR(lItemXNdx) = pOrItemObj.Type
            Else
                ItemXTypeAR(lItemXNdx) = pItemTypeOrir
            End If
        ElseIf Not IsNothing(pItemTypeOrir) Then
            ItemXTypeAR(lItemXNdx) = pItemTypeOrir
        End If
        ItemXTypeStrAR(lItemXNdx) = qbCommon.aQBCom.GetItemTypeStringFromOrir(ItemXTypeAR(lItemXNdx), ItemXTypeStrAR(lItemXNdx), "")

        ItemXSyncTokenAR(lItemXNdx) = pItemObj.SyncToken

        ' These are cleared so values left by an earlier item in this slot do not survive.
        ItemXDescAR(lItemXNdx) = ""
        ItemXPriceAR(lItemXNdx) = ""
        ItemXCostAR(lItemXNdx) = ""
        If ItemXTypeAR(lItemXNdx) = 4 Or ItemXTypeAR(lItemXNdx) = 0 Or ItemXTypeAR(lItemXNdx) = 8 Then

            qbCommon.aQBCom.QBGetValFN(pItemObj.PrefVendorRef, ItemXPrefVendorAR(lItemXNdx), False, False)
            qbCommon.aQBCom.QBGetVal(pItemObj.ManPartNum, ItemXMPNAR(lItemXNdx), False, False, False)
        End If

        On Error Resume Next
        ' The vendor is read again for every type, and this result is the value stored.
        qbCommon.aQBCom.QBGetValFN(pItemObj.PrefVendorRef, TmpStr, False, False)
        If TmpStr = Chr(34) & Chr(34) Then qbCommon.aQBCom.QBGetValFN(pItemObj.PrefVendorRef, TmpStr, False, False) 'got quotes no ID
        On Error GoTo LocalError
        ItemXPrefVendorAR(lItemXNdx) = TmpStr
        ' A failed read here leaves the empty value set above.
        On Error Resume Next
        ItemXCostAR(lItemXNdx) = pItemObj.PurchaseCost.ToString
        ItemXPriceAR(lItemXNdx) = pItemObj.UnitPrice.ToString
        ItemXDescAR(lItemXNdx) = pItemObj.Description
        ItemXDescAR(lItemXNdx) = pItemObj.PurchaseDesc

        ' This is checked before a zero cost is blanked, so a cost of "0" still sets the flag.
        If ItemXCostAR(lItemXNdx) <> "" Then ItemXSalesAndPurchaseAR(lItemXNdx) = True

        On Error GoTo LocalError
        ' Val("0") = 0, so a zero cost is stored as "". "12.50" is kept.
        If Val(ItemXCostAR(lItemXNdx)) = 0 Then ItemXCostAR(lItemXNdx) = ""
        If Val(ItemXPriceAR(lItemXNdx)) = 0 Then ItemXPriceAR(lItemXNdx) = ""

        ' Example: with ItemXndx = 7 and no current item, the item goes to slot 7, ThisItemNdx
        ' becomes 7 and ItemXndx becomes 8. An explicit pNdx leaves ItemXndx unchanged.
        If pNdx < 0 Then
            If ThisItemNdx < 0 Then
                ThisItemNdx = lItemXNdx
                lItemXNdx += 1
                ItemXndx = lItemXNdx
            Else
                ItemXndx = lItemXNdx + 1
                ThisItemNdx = lItemXNdx
            End If
        Else
            ThisItemNdx = pNdx
        End If

        RtnVar = True


ReturnPoint:
        fnDebug("Add Item To AR Exit " & RtnVar & " " & pOutReason & " item x ndx=" & ItemXndx, 5, False, True, True, False, "")
        Return RtnVar

LocalError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Item To AR Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            ' These two error numbers are skipped and the next statement runs.
            If Ern = 438 OrElse Ern = -2147220725 Then Resume Next
            Stop
            If Ern = 438 OrElse Ern = -2147220725 Then Resume Next Else Exit Function
        End If
        If Ern = 438 OrElse Ern = -2147220725 Then Resume Next  '// Item is in use Or Unique Then

        Msg = "Error occurred attempting to add an item" & vbCrLf & Msg
        ' Any other error is logged and the function returns False.
        ErrLogHandling.DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")

        Exit Function
    End Function
End Module
