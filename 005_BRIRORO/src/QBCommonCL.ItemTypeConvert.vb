' Converts between item-type names and ItemTypeEnum values, and returns an Item along with its
' Type. GetItemOrirFromString maps a name to an enum value using ordered substring tests.
' GetItemTypeStringFromOrir maps the other way and also yields a short type code.
' GetItemRetObjFromOrItem hands back the item it is given and outputs its Type. Each method
' records its progress in the shared WhereAt field; on error it fills Ern, Erd and Msg, stops
' under MyTesting, sets pOutReason and calls DoErrorsNoReturn.
Imports System.Web
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.GlobalTaxService
Imports DevDefined.OAuth.Utility

Partial Public Class QBCommonCL
    Public Function GetItemOrirFromString(ByRef pString As Object, Optional ByRef pOutReason As String = "") As ItemTypeEnum
        WhereAt = "GIORIR starting"
        On Error GoTo L1
        GetItemOrirFromString = -2

        ' vTT stays -3 when no pattern matches, and that is the value returned; pOutReason then
        ' carries the input text, so "ITEMFOO" gives -3 with reason "GIOFS, Not Found ITEMFOO".
        Dim vTT As ItemTypeEnum = -3
        Dim es As String
        es = UCase(pString)
        ' InStr returns a position, and any nonzero position counts as True. The order of tests
        ' matters: "ITEMINVENTORYASSEMBLY" also contains "ITEMINVENTORY", so Assembly must be
        ' tested first or it would come back as Inventory.
        If InStr(es, "ITEMINVENTORYASSEMBLY", CompareMethod.Text) Then
            vTT = ItemTypeEnum.Assembly
        ElseIf InStr(es, "ITEMDISCOUNT", CompareMethod.Text) Then
            vTT = ItemTypeEnum.Discount
        ElseIf InStr(es, "ITEMGROUP", CompareMethod.Text) Then
            vTT = ItemTypeEnum.Group
        ElseIf InStr(es, "ITEMINVENTORY", CompareMethod.Text) Then
            vTT = ItemTypeEnum.Inventory
        ElseIf InStr(es, "ITEMOTHERCHARGE", CompareMethod.Text) Then
            vTT = ItemTypeEnum.OtherCharge
        ElseIf InStr(es, "ITEMNONINVENTORY", CompareMethod.Text) Then
            vTT = ItemTypeEnum.NonInventory
        ElseIf InStr(es, "ITEMPAYMENT", CompareMethod.Text) Then
            vTT = ItemTypeEnum.Payment
        ElseIf InStr(es, "ItemSalesTAXGROUP", CompareMethod.Text) > 0 OrElse InStr(es, "ITEMSALESGROUPTAX", CompareMethod.Text) > 0 Then
            vTT = ItemTypeEnum.TaxGroup
        ElseIf InStr(es, "ItemSalesTAX", CompareMethod.Text) Then
            vTT = ItemTypeEnum.Tax
        ElseIf InStr(es, "ItemService", CompareMethod.Text) Then
            vTT = ItemTypeEnum.Service
        ElseIf InStr(es, "ITEMSUBTOTAL", CompareMethod.Text) Then
            vTT = ItemTypeEnum.Subtotal
        ElseIf InStr(es, "ITEMFIXEDASSET", CompareMethod.Text) Then
            vTT = ItemTypeEnum.FixedAsset
        Else
            pOutReason = "GIOFS, Not Found " & pString
        End If

        WhereAt = "GIORIR Ending"
L0:
        Return vTT

L1:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Get Item Orir From String Err=" & Ern & " " & Erd & " " & WhereAt
        ' Under MyTesting, Stop breaks into the debugger and Resume retries the line that failed.
        If QBAPIV3Cl.MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg _
                     , "Hit YES to continue, NO to terminate", vbYesNo, 7, _
                      False, False, True, 1, True)
        ' Resuming at L0 returns whatever vTT held when the error was raised.
        Resume L0
    End Function


    Public Function GetItemTypeStringFromOrir(ByRef pTT As ItemTypeEnum,
                                    Optional ByRef pOutTypeCode As Object = Nothing,
                                    Optional ByRef pOutReason As String = "") As String
        On Error GoTo L0
        WhereAt = "GITTSFO starting"
        pOutTypeCode = ""

        Dim rv As String = ""
        Select Case pTT
            Case ItemTypeEnum.Inventory
                rv = "ItemInventory"
                ' Mid(rv, 5, 1) takes the first letter after "Item", so "ItemInventory" gives "I"
                ' and "ItemService" gives "S".
                pOutTypeCode = Mid(rv, 5, 1)
            Case ItemTypeEnum.Assembly
                rv = "ItemInventoryAssembly"
                ' An explicit code is needed here because the fifth letter of
                ' "ItemInventoryAssembly" is "I", which would collide with Inventory.
                pOutTypeCode = "A"
            Case ItemTypeEnum.NonInventory
                rv = "ItemNonInventory"
                pOutTypeCode = Mid(rv, 5, 1)
            Case ItemTypeEnum.Service
                rv = "ItemService"
                pOutTypeCode = Mid(rv, 5, 1)
            Case ItemTypeEnum.Subtotal
                rv = "ItemSubtotal"
                ' "ItemSubtotal" would yield "S" and clash with Service, so "T" is used instead.
                pOutTypeCode = "T" ' rv invalid
            Case ItemTypeEnum.Tax
                rv = "ItemSalesTax"
                ' "ItemSalesTax" would also yield "S"; tax uses "X" and tax group "XG", making the
                ' tax-group code two characters long.
                pOutTypeCode = "X"
            Case ItemTypeEnum.TaxGroup
                rv = "ItemSalesGroupTax"
                pOutTypeCode = "XG"
            Case ItemTypeEnum.Payment
                rv = "ItemPayment"
                pOutTypeCode = Mid(rv, 5, 1)
            Case ItemTypeEnum.Group
                rv = "ItemGroup"
                pOutTypeCode = Mid(rv, 5, 1)
            Case ItemTypeEnum.OtherCharge
                rv = "ItemOtherCharge"
                pOutTypeCode = Mid(rv, 5, 1)
            Case ItemTypeEnum.Discount
                rv = "ItemDiscount"
                pOutTypeCode = Mid(rv, 5, 1)
            Case ItemTypeEnum.FixedAsset
                rv = "ItemFixedAsset"
                pOutTypeCode = Mid(rv, 5, 1)
            ' An unlisted enum value leaves both the returned name and pOutTypeCode as empty
            ' strings.
            Case Else
        End Select
        ' Returning here keeps normal execution from falling into the error handler at L0.
        Return rv
L0:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Get Item Type String From Orir Err=" & Ern & " " & Erd & " " & WhereAt
        If QBAPIV3Cl.MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg _
                     , "Hit YES to continue, NO to terminate", vbYesNo, 7, _
                      False, False, True, 1, True)
    End Function
    Public Function GetItemRetObjFromOrItem(ByRef pOrObj As Item _
                                    , Optional ByRef pOutOrir As ItemTypeEnum = ItemTypeEnum.Assembly _
                                    , Optional ByRef pOutReason As String = "") As Item
        On Error GoTo L0
        WhereAt = "GITTSFO starting"
        Dim rvobj As Item
        ' Reading pOrObj.Type raises an error when pOrObj is Nothing, which sends control to the
        ' L0 handler.
        pOutOrir = pOrObj.Type
        ' The caller's own Item object is returned unchanged, so pOutOrir is the only new
        ' information this method produces.
        rvobj = pOrObj
        If QBAPIV3Cl.MyTesting Then
            If rvobj Is Nothing Then Stop
        End If
        Return rvobj
L0:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Get Item Type String From Orir Err=" & Ern & " " & Erd & " " & WhereAt
        If QBAPIV3Cl.MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg _
                     , "Hit YES to continue, NO to terminate", vbYesNo, 7, _
                      False, False, True, 1, True)
    End Function
End Class
