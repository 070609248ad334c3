' Adds inventory, inventory assembly and non-inventory items through QBAPIV3Cl, and copies a flat
' string array into an address object. Each add routine prepares its tax arguments, clears its
' ByRef outputs, then calls either QBAPIItemAddSubWithSubs or QBAPIItemAddSub and passes back the
' result flag, the returned item, Id, SyncToken and reason. Errors go to a local On Error handler.
' In QBAPIV3Cl.MyTesting mode it stops in the debugger; otherwise it puts the message in
' pOutReason and shows it through the DoErrors routines. The fields y and ab are counters that
' appear as the level in exit log lines.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Security.Cryptography
Imports System.Web

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Util
Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security


Partial Public Class QBCommonCL

    ''' <summary>
    ''' Entry depth for ItemInventoryAddSub: raised on entry and lowered at EarlyExit, so the exit
    ''' log shows how deeply the call is nested.
    ''' </summary>
    Private y As Short
    ''' <summary>
    ''' Level counter for ItemNonInventoryAddSub; it is lowered at EarlyExit and then logged.
    ''' </summary>
    Private ab As Short

    ''' <summary>
    ''' Copies a late-bound address object's fields from fixed array slots: 0 to 3 go to Addr1 to
    ''' Addr4, 11 to Note, 13 to City, 14 to CountrySubDivisionCode, 15 to PostalCode and 16 to
    ''' Country. The array needs at least 17 elements. pBlanksOK is passed unchanged to each
    ''' QBSetVal call.
    ''' </summary>
    Private Function CopyAddrARToObj(pAddrObj As Object, ByRef pAddrAR() As String, Optional ByRef pBlanksOK As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        Dim rtnbool As Boolean
        Dim j As Integer = 0
        Dim i As Integer = 0
        Dim k As Integer = 0
        Dim TryGuessing As Integer = 0
        Dim UseAvailableNum As Integer = 0

        Dim rettext As Boolean
        On Error GoTo ErrHand

        ' An array whose entries are all empty sets nothing and returns False.
        If Join(pAddrAR, "") = "" Then Return (0)

        QBSetVal(pAddrObj.Addr1, pAddrAR(0), pBlanksOK)
        QBSetVal(pAddrObj.Addr2, pAddrAR(1), pBlanksOK)
        QBSetVal(pAddrObj.Addr3, pAddrAR(2), pBlanksOK)
        QBSetVal(pAddrObj.Addr4, pAddrAR(3), pBlanksOK)

        QBSetVal(pAddrObj.Note, pAddrAR(11), pBlanksOK)
        QBSetVal(pAddrObj.Country, pAddrAR(16), pBlanksOK)

        QBSetVal(pAddrObj.City, pAddrAR(13), pBlanksOK)
        QBSetVal(pAddrObj.CountrySubDivisionCode, pAddrAR(14), pBlanksOK)
        QBSetVal(pAddrObj.PostalCode, pAddrAR(15), pBlanksOK)

        Return True


ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Copy AddrARToObj Err=" & Ern & " " & Erd

        ' Error 438 means the object lacks that property. It and qbErrNotInVer skip only the
        ' failing assignment and continue with the next field.
        If Ern = 438 Or Ern = qbErrNotInVer Then Resume Next

        If QBAPIV3Cl.MyTesting Then
            If Ern = 438 Or Ern = qbErrNotInVer Then Resume Next
            Stop
            ' In testing mode, after Stop, the failing line is retried.
            Resume

        End If
        If Ern = 438 Or Ern = qbErrNotInVer Then Resume Next

        pOutReason = Msg
        ' After the dialog, the function returns False because rtnbool is never set.
        DoErrorsNoReturnStd(Msg, "CRITICAL", "Hit YES to continue, NO to terminate", vbYesNo, 7)

    End Function

    ''' <summary>
    ''' Adds one inventory item and returns the API call's success flag. The item, Id and SyncToken
    ''' come back through the ByRef outputs, and any failure text comes back in pOutReason.
    ''' </summary>
    Public Function ItemInventoryAddSub(Optional pName As String = "", Optional pParent As String = "", Optional pDesc As String = "",
                                        Optional pDescPurchase As String = "",
                                        Optional pPrice As String = "", Optional pAccnt As String = "", Optional pAccntId As String = "",
                                        Optional pAccntCOGS As String = "", Optional pAccntCOGSId As String = "", Optional pAccntAsset As String = "", Optional pAccntAssetId As String = "",
                                        Optional pTax As String = "", Optional pTaxIncludedStr As String = "", Optional pCost As String = "", Optional pQty As String = "",
                                        Optional pInventoryDateStr As String = "", Optional ByRef pOutItemRet As Intuit.Ipp.Data.Item = Nothing, Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "",
                                        Optional pSKU As String = "", Optional pTaxCode As String = "",
                                        Optional pUseNewSubItems As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim j As Integer = 0
        Dim i As Integer = 0
        Dim k As Integer = 0
        Dim TryGuessing As Integer = 0
        Dim UseAvailableNum As Integer = 0

        Dim Retval As Boolean
        Dim IsTaxable As Boolean
        On Error GoTo ErrHand
        ' Paired with the decrement at EarlyExit, which every exit path passes through, including
        ' the error path through Resume EarlyExit.
        y = y + 1
        fnDebug("Item Inventory AddSub Entered " & pName & "\" & pParent)
        IsTaxable = False
        ' Option Compare Text makes these comparisons case-insensitive. Any company outside the US
        ' is marked taxable whatever its tax code; for example, QBCountry "CA" with an empty
        ' pTaxCode still gives IsTaxable = True.
        If UCase(pTaxCode) = "TAX" OrElse UCase(pTax) = "TAX" OrElse QBAPIV3Cl.QBCountry <> "US" Then IsTaxable = True
        pOutReason = ""
        pOutItemRet = Nothing
        pOutId = ""
        pOutSyncToken = ""

        ' An empty start date defaults to today as yyyy-MM-dd, so the CDate call below always gets
        ' a value.
        If pInventoryDateStr = "" Then
            pInventoryDateStr = Format(Today(), "yyyy-MM-dd")
        ElseIf Not IsDate(pInventoryDateStr) Then
            ' An unparsable date sets pOutReason but does not stop the call. The CDate conversion
            ' in the API call then raises, and the handler replaces this reason with its own
            ' message.
            pOutReason = "Start Inventory date is invalid " & pInventoryDateStr
        End If

        ' Copies whichever of pTax and pTaxCode is filled into the other. For example, pTax =
        ' "NON" with an empty pTaxCode sends "NON" as the tax code.
        If pTax = "" Then pTax = pTaxCode
        If pTaxCode = "" Then pTaxCode = pTax

        ' The sub-item variant is chosen on request or whenever the company supports item
        ' categories. It takes pName a second time, after the item type.
        If pUseNewSubItems OrElse QBAPIV3Cl.ItemCategorySupported Then
            Retval = QBAPIV3Cl.QBAPIItemAddSubWithSubs(pOutItemRet, pName, ItemTypeEnum.Inventory, pName, Nothing, pAccnt, pAccntId, pAccntCOGS, pAccntCOGSId, pAccntAsset, pAccntAssetId,
                                         pDesc, pDescPurchase, pPrice, pCost, pTaxCode, Nothing, Nothing, Nothing, pTaxIncludedStr, IsTaxable, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                         pQty, Nothing, False, True, "", CDate(pInventoryDateStr), Nothing, pOutId, pOutSyncToken, pSKU, , , pOutReason)

        Else
            Retval = QBAPIV3Cl.QBAPIItemAddSub(pOutItemRet, pName, ItemTypeEnum.Inventory, pAccnt, pAccntId, pAccntCOGS, pAccntCOGSId, pAccntAsset, pAccntAssetId,
                                         pDesc, pDescPurchase, pPrice, pCost, pTaxCode, Nothing, Nothing, Nothing, pTaxIncludedStr, IsTaxable, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                        pQty, Nothing, False, True, "", CDate(pInventoryDateStr), Nothing, pOutId, pOutSyncToken, pSKU, , , pOutReason)
        End If


' Single exit point: it restores the depth counter and logs the result, the reason and the level.
EarlyExit:
        y = y - 1
        fnDebug("ItemInventory AddSub Exit " & Retval & " " & pOutReason & " level=" & y)
        Return Retval

ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Inventory Add Sub Err=" & Ern & " " & Erd

        If QBAPIV3Cl.MyTesting Then
            Stop
            ' Testing prompt: Yes retries the failing line, No continues after it, and Cancel
            ' leaves through EarlyExit.
            Select Case DoErrors(Msg, "ERROR", NextTimePrompt, vbYesNo, ENT_USR_RESPONSE_FOR_OPER_ABORT)
                Case vbYes : Resume '(go on from error pt)
                Case vbNo : Resume Next
                Case vbCancel : GoTo EarlyExit
            End Select
        End If

        Msg = "Unable to complete Item Inventory Add " & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process")
        ' RetB is the shared reply field; Cancel only sets the status label text before the
        ' routine exits.
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (IIA38)"
        End If

        ' Leaves through EarlyExit, so y is restored and Retval is returned; it stays False unless
        ' the API call had already set it.
        Resume EarlyExit

    End Function

    ''' <summary>
    ''' Adds an assembly item, using only the name, income account, COGS account, price and cost.
    ''' The created item goes into the shared QBAPIV3Cl.ItemServiceRet instead of a ByRef output.
    ''' </summary>
    Public Function ItemInventoryAssemblyAddSub(Optional ByRef pName As String = "", Optional ByRef pParent As String = "", Optional ByRef pDesc As String = "", _
        Optional ByRef pPrice As String = "", Optional ByRef pAccnt As String = "", Optional ByRef pAccntCOGS As Object = Nothing, Optional ByRef pAccntAsset As String = "", _
        Optional ByRef pTax As String = "", Optional ByRef pCost As String = "", Optional ByRef pQty As String = "", _
        Optional pUseNewSubItems As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim rtnbool As Boolean
        Dim rettext As Boolean
        On Error GoTo ErrHand

        fnDebug("ItemInventoryAssembly AddSub Entered ")
        ' Only pUseNewSubItems selects the sub-item variant here; the category-support flag is not
        ' checked.
        If pUseNewSubItems Then
            rtnbool = QBAPIV3Cl.QBAPIItemAddSubWithSubs(QBAPIV3Cl.ItemServiceRet, pName, ItemTypeEnum.Assembly, pName, , pAccnt, , pAccntCOGS, , , , , , pPrice,
                                     pCost, , , , , , , , , , , , , , , False, True, , , , , , , , , pOutReason)

        Else
            rtnbool = QBAPIV3Cl.QBAPIItemAddSub(QBAPIV3Cl.ItemServiceRet, pName, ItemTypeEnum.Assembly, pAccnt, , pAccntCOGS, , , , , , pPrice,
                                     pCost, , , , , , , , , , , , , , , False, True, , , , , , , , , pOutReason)

        End If

        fnDebug("Item Inventory Assembly Add Sub Exit " & rtnbool & " " & pOutReason)
        Return rtnbool

ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Inventory Assembly Add Sub ErrX " & Ern & " " & Erd

        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume

        End If
        ' Negative error numbers get a user-facing prefix that names the item being added.
        If Ern < 0 Then
            Msg = "There was an error with the data and the item could not be added. Something may be missing item=" & pName & vbCrLf & Msg
        End If

        ' qbErrNotInVer continues with the line after the failing call and skips the dialog.
        If Err.Number = qbErrNotInVer Then Resume Next
        pOutReason = Msg
        ' After this dialog the function returns its default False, because the success return is
        ' above the handler.
        DoErrorsNoReturnStdCancel(Msg, ErrorToString, "Hit YES to continue, NO to terminate, Cancel to STOP process", vbYesNoCancel, 7, False, False, True, 1)
        If RetB = vbCancel Then formMainlblMsgText = "Operation Aborted (IIAAS11765)"

    End Function


    ''' <summary>
    ''' Adds a non-inventory item. The expense account and its Id take the same argument slots that
    ''' the inventory routine uses for the COGS account.
    ''' </summary>
    Public Function ItemNonInventoryAddSub(Optional ByRef pName As String = "", Optional ByRef pParent As String = "", Optional ByRef pDesc As String = "",
                                           Optional ByRef pDescOurchase As String = "",
                                           Optional ByRef pPrice As String = "", Optional ByRef pAccnt As String = "", Optional pAccntId As String = "", Optional ByRef pAccntExpenses As String = "", Optional ByRef pAccntExpensesId As String = "",
                                           Optional ByRef pTax As String = "", Optional pTaxIncludedStr As String = "", Optional ByRef pCost As String = "",
                                           Optional ByRef pOutItemRet As Intuit.Ipp.Data.Item = Nothing, Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "",
                                           Optional pSKU As String = "", Optional pTaxCode As String = "",
                                           Optional pUseNewSubItems As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim j As Integer = 0
        Dim i As Integer = 0
        Dim k As Integer = 0
        Dim TryGuessing As Integer = 0
        Dim UseAvailableNum As Integer = 0

        Dim Retval As Boolean
        Dim IsTaxable As Boolean
        On Error GoTo ErrHand

        IsTaxable = False
        ' Same taxability rule as the inventory routine: the code "TAX" in either argument, or any
        ' non-US company, sets IsTaxable.
        If UCase(pTaxCode) = "TAX" OrElse UCase(pTax) = "TAX" OrElse QBAPIV3Cl.QBCountry <> "US" Then IsTaxable = True
        fnDebug("Item NonInventory AddSub Entered " & pName & "/" & pParent)
        pOutReason = ""
        pOutItemRet = Nothing
        pOutId = ""
        pOutSyncToken = ""
        ' Unlike ItemInventoryAddSub, only pUseNewSubItems chooses the sub-item variant.
        If pUseNewSubItems Then
            Retval = QBAPIV3Cl.QBAPIItemAddSubWithSubs(pOutItemRet, pName, ItemTypeEnum.NonInventory, pName, , pAccnt, pAccntId, pAccntExpenses, pAccntExpensesId, , ,
                                         pDesc, pDescOurchase, pPrice, pCost, pTaxCode, Nothing, Nothing, Nothing, pTaxIncludedStr, IsTaxable, , , , , , , , ,
                                         False, True, , , , pOutId, pOutSyncToken, pSKU, , , pOutReason)

        Else
            Retval = QBAPIV3Cl.QBAPIItemAddSub(pOutItemRet, pName, ItemTypeEnum.NonInventory, pAccnt, pAccntId, pAccntExpenses, pAccntExpensesId, , ,
                                       pDesc, pDescOurchase, pPrice, pCost, pTaxCode, Nothing, Nothing, Nothing, pTaxIncludedStr, IsTaxable, , , , , , , , ,
                                       False, True, , , , pOutId, pOutSyncToken, pSKU, , , pOutReason)
        End If


' Lowers ab and logs the result before returning Retval.
EarlyExit:
        ab = ab - 1
        fnDebug("Item Non Inventory Add Sub Exit " & Retval & " " & pOutReason & " Level=" & ab)
        Return Retval

ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item NonInventory Add Sub Err=" & Ern & " " & Erd

        If QBAPIV3Cl.MyTesting Then
            Stop
            ' In testing mode, after Stop, the function returns False at once and skips the dialog
            ' and EarlyExit.
            Return (0)
            Resume

        End If
        ' qbErrNotInVer continues with the next line; any other error sets pOutReason, shows the
        ' dialog and leaves through EarlyExit.
        If Ern = qbErrNotInVer Then Resume Next
        Msg = "Unable to complete Non Inventory  Add " & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process")
        If RetB = vbCancel Then formMainlblMsgText = "Operation aborted (NIA38)"

        Resume EarlyExit

    End Function



End Class
