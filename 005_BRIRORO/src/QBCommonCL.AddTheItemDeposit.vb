' Adds items to the accounting company file through the Intuit IPP data library, plus small
' helpers for ampersand cleanup and deposits. AddTheItem splits a colon path into a leaf name and
' a parent path, and creates a missing parent by calling itself. It then picks a tax code,
' converts price and cost to the home currency and chooses a type-specific add routine from the
' first letter of the type string. Each add reports through ByRef out arguments and through shared
' fields such as RetB, Msg, ListID and EditSequence. DepositLineAddSub calls DepositAddSub first
' when it is asked to create the deposit header.
Option Compare Text

Imports System.Text.RegularExpressions
Imports System.Web.HttpUtility
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports System.Xml
Imports Intuit.Ipp.GlobalTaxService

Partial Public Class QBCommonCL

    ''' <summary>
    ''' Returns True only when the type-specific add succeeds and, if a result object came back,
    ''' AddItemToARandCollection also succeeds. Results come back in pOutObj, pOutOrItemType,
    ''' pOutId, pOutSyncToken and pOutReason. A runtime error goes to L1, which exits without
    ''' assigning AddTheItem, so the result there is False.
    ''' </summary>
    Public Function AddTheItem(ByRef pItem As String, ByRef pItemTypeStr As String, ByRef pOutOrItemType As Intuit.Ipp.Data.ItemTypeEnum, ByRef pOutObj As Intuit.Ipp.Data.Item, pAI As String, pAC As String, pAA As String, pAE As String,
                               pPrice As String, pCost As String, pTax As String, Optional pDesc As String = "", Optional pTaxable As String = "", Optional pTaxIncludedStr As String = "", Optional pFrom As String = "",
                               Optional pFrmMainChkUseItemDescInQB As Boolean = False, Optional pFrmMainUseNameIfDescBlank As Boolean = False, Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "", Optional pQtyOnHandStr As String = "", Optional pInventoryDateStr As String = "", Optional pSKU As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim Ok As Boolean
        Dim Index As Integer
        Dim parordr As Integer
        Dim RetBI As Integer
        Dim IRI1 As Integer
        Dim IFF1 As Integer
        Dim LreturnId As String
        Dim LEditSequence As String
        Dim LUserData As String
        Dim LReqDT As String
        Dim LReqId As String
        Dim LItemId As String
        Dim Dummy As String

        Dim QBQty As String = pQtyOnHandStr
        Dim zItem2Add As String
        Dim zARParent As String
        Dim zTax As String
        Dim zCost As String
        Dim zPrice As String
        Dim zAccntItem As String
        'Starting at the simplest add - which is the one that fails the most in reality
        'One note is that you cannot have an equivilence i.e. a parent child issue between groups and items

        pOutReason = "" : pOutReason = ""
        ' Out values are cleared first, so the early NotUsingQB return or any failure leaves no
        ' result from an earlier call.
        pOutObj = Nothing
        pOutOrItemType = Nothing

        pOutId = ""
        pOutSyncToken = ""
        If CommonStubNew.NotUsingQB Then
            Return False
        End If
        zItem2Add = pItem

        Dummy = "Pre Add The Item/Type/ptax/Taxable " & pItem & "/" & pItemTypeStr & "/" & pTax & "/" & pTaxable
        Call fnDebug(Dummy, 5, False, True, True, False, False)

        zCost = pCost
        zPrice = pPrice
        '/* parse off the item from imported field - in theory that is all we need
        ' * we should not have to worry about the parents
        ' * but if we are going for the known world mapping that is in the map file
        ' */
        zARParent = ""
        ' Example: "Parts:Widgets:Bolt" splits into three parts, so sarCnt is 2, zItem2Add becomes
        ' "Bolt" and ReDim Preserve keeps the first two parts, making zARParent "Parts:Widgets". A
        ' name without a colon gives sarCnt 0 and leaves the parent empty.
        sAR = Split(zItem2Add, ":")
        sarCnt = UBound(sAR)
        If sarCnt > 0 Then
            zItem2Add = sAR(sarCnt)
            ReDim Preserve sAR(sarCnt - 1)
            zARParent = Join(sAR, ":")
        End If
        zTax = pTax
        DescOrig = pDesc
        '        .PaySalesTax = 0 = "Do not pay sales tax"
        '        .PaySalesTax = 1 = "Pay sales tax"


        If PaySalesTax > -1 Then
            If pTax = "" And pTaxable <> "" Then
                If UCase(Left(pTaxable, 1)) = "T" Or UCase(Left(pTaxable, 1)) = "Y" Or UCase(Left(pTaxable, 1)) = "1" Then
                    zTax = TaxCode
                Else
                    zTax = TaxNonCode
                End If
            Else
                If pTax <> "" And pTaxable <> "" Then
                    zTax = pTax
                End If
            End If
        End If

        ' From here on, runtime errors go to the L1 handler rather than the caller.
        On Error GoTo L1

        ' Val reads the leading number, so "12.50" is converted to the home currency and
        ' formatted. Empty price or cost stays empty, so the add routine gets no value for it.
        If zPrice <> "" Then zPrice = Format(CurrencyConvert2HomeDbl(Val(zPrice), ""), CurrencyHomeFormat)
        If zCost <> "" Then zCost = Format(CurrencyConvert2HomeDbl(Val(zCost), ""), CurrencyHomeFormat)

        Ok = False
        If zARParent <> "" Then
            ' A negative index means the parent path is not yet in the item list, and only then is
            ' the parent added.
            Index = QBAPIV3Cl.GetThisItemNdx(zARParent, -4, "", True, Nothing, Nothing, Nothing, False, Nothing, False, False, True, "", -9, "", "", "", 0, False, False, False, "", True, "", Nothing, "")    'This will speed things up by checking to see if it exists
            ' The recursive call splits the parent path again, so for "Parts:Widgets" it makes
            ' sure "Parts" exists before "Widgets" is added. It passes empty quantity and SKU, so
            ' parents are created without them. The shared ByRef outputs hold the parent's results
            ' until the leaf's own add sets them.
            If Index < 0 Then
                zAccntItem = ""
                'Add the parent - seems parent will always be an Inventory Assembly or Inventory
                If Not AddTheItem(zARParent, pItemTypeStr, pOutOrItemType, pOutObj, pAI, pAC, pAA, pAE, pPrice, pCost, pTax, pDesc, pTaxable, "", "", False, False, "", "", "", pInventoryDateStr, "", pOutReason) Then
                    Msg = "Unable to add Parent=" & zARParent & " for item=" & Item
                    pOutReason = Msg
                    Call DoErrorsNoReturnStdCancel(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
                    ' RetB is set by the error dialog; Cancel jumps to L0, so the leaf is not
                    ' added and the function returns False.
                    If RetB = vbCancel Then
                        frmMain_lblMsg_Text = "Canceled (ATI007334) " & Msg
                        GoTo L0

                    End If
                End If
            End If
        End If
        ' With both flags set, the full pItem, parent path included, becomes the description even
        ' when pDesc is not blank.
        If pFrmMainChkUseItemDescInQB = True Then
            If pFrmMainUseNameIfDescBlank Then
                QBAPIV3Cl.Desc = pItem
            Else
                QBAPIV3Cl.Desc = DoReplace(DescOrig, "")
            End If
        Else
            QBAPIV3Cl.Desc = DoReplace(DescOrig, "")
        End If
        If pFrom <> "D" Then
            If zItem2Add <> "" Then
                If UCase(Left(pItemTypeStr, 1)) = "I" Or UCase(Left(pItemTypeStr, 1)) = "A" Then      'Item Type 14
                End If
            End If
        End If

        ' Only the first letter of the type string counts, so "Service" and "svc" both mean S.
        ' Each branch sets pOutOrItemType before its call, so the type is reported even when the
        ' add fails.
        If UCase(Left(pItemTypeStr, 1)) = "S" Then
            pOutOrItemType = Intuit.Ipp.Data.ItemTypeEnum.Service

            Ok = ItemServiceAddSub(zItem2Add, QBAPIV3Cl.Desc, zPrice, pAI, "", pAE, "", "", "", zARParent, "", "", zTax, zCost, "",
                pOutObj, "", pTaxIncludedStr, "", "", pOutId, pOutSyncToken, pSKU, False, "", "", pOutReason)
            If Not Ok Then
                If RetB = vbCancel Then
                    GoTo L0
                End If
            End If

        ElseIf UCase(Left(pItemTypeStr, 1)) = "I" Then
            pOutOrItemType = Intuit.Ipp.Data.ItemTypeEnum.Inventory
            Ok = ItemInventoryAddSub(zItem2Add, zARParent, QBAPIV3Cl.Desc, "", zPrice, pAI, "", pAC, "", pAA, "", zTax, pTaxIncludedStr, zCost, QBQty, pInventoryDateStr, pOutObj,
                pOutId, pOutSyncToken, pSKU, "", False, pOutReason)
            If Not Ok Then
                If RetB = vbCancel Then
                    GoTo L0
                End If
            End If

        ElseIf UCase(Left(pItemTypeStr, 1)) = "A" Then
            pOutOrItemType = Intuit.Ipp.Data.ItemTypeEnum.Assembly
            Ok = ItemInventoryAssemblyAddSub(zItem2Add, zARParent, QBAPIV3Cl.Desc, zPrice, pAI, pAC, pAA, zTax, zCost, QBQty, False, pOutReason)
            If Not Ok Then
                If RetB = vbCancel Then
                    GoTo L0
                End If
            End If

        ElseIf UCase(Left(pItemTypeStr, 1)) = "N" Then
            pOutOrItemType = Intuit.Ipp.Data.ItemTypeEnum.NonInventory
            Ok = ItemNonInventoryAddSub(zItem2Add, zARParent, QBAPIV3Cl.Desc, "", zPrice, pAI, "", pAE, "",
                zTax, pTaxIncludedStr, zCost, pOutObj, pOutId, pOutSyncToken, pSKU, "", False, pOutReason)
            If Not Ok Then
                If RetB = vbCancel Then
                    GoTo L0
                End If
            End If
        ElseIf UCase(Left(pItemTypeStr, 1)) = "G" Then
            pOutOrItemType = Intuit.Ipp.Data.ItemTypeEnum.Group
            Ok = ItemGroupAddSub(zItem2Add, QBAPIV3Cl.Desc, zPrice, pAI, pAE, zARParent, zTax, zCost, pOutReason)
            If Not Ok Then
                If RetB = vbCancel Then
                    GoTo L0
                End If
            End If
            ' The group result is read from QBAPIV3Cl.ItemGroupRet rather than from an out
            ' argument, and it is assigned whether or not the add succeeded.
            pOutObj = QBAPIV3Cl.ItemGroupRet

        ElseIf UCase(Left(pItemTypeStr, 1)) = "D" Then
            pOutOrItemType = Intuit.Ipp.Data.ItemTypeEnum.Discount
            ' The discount amount is sent as an absolute value, so a price of "-5.00" is passed as
            ' 5.
            Ok = ItemDiscountAddSub(zItem2Add, QBAPIV3Cl.Desc, Math.Abs(Val(zPrice)), pAI, pAE, zARParent, zTax, zCost, pOutReason)
            If Not Ok Then
                If RetB = vbCancel Then
                    GoTo L0
                End If
            End If
        Else
            ' Any other first letter, including an empty type string, ends up here and makes the
            ' add fail.
            Msg = "Unknown Item Type in Add The Item=" & pItemTypeStr & ". Map may be incorrect"
            pOutReason = Msg
            Call DoErrorsNoReturnStdCancel(Msg, ErrorToString(), "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
            If RetB = vbCancel Then
                frmMain_lblMsg_Text = "Operation Canceled (DTIA5332)"
            End If
            Ok = False

        End If
        ' On Cancel the failure jumps straight to the exit. Otherwise pOutReason becomes "Add Item
        ' failed <item>", followed by the reason from the type routine on a new line.
        If Not Ok Then
            If Not Ok Then
                If RetB = vbCancel Then
                    GoTo L0
                End If
            End If
            Msg = "Add Item failed " & pItem & vbNewLine & pOutReason
            pOutReason = Msg
            Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & pItem & vbTab & Msg, "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
            If RetB = vbCancel Then
                frmMain_lblMsg_Text = "Operation Stopped (DTIA5341)"
            End If
        Else
            ' Counts a successful add in slot 5 of TheCountsAR even when no result object came
            ' back.
            LItemId = ""
            If pOutObj Is Nothing Then
                Dummy = ("Do The Item Add - pOutObj is nothing " & pItem)
                Call fnDebug(Dummy, 5, False, True, True, False, False)
            Else
                LItemId = pOutObj.Id
            End If

            '/* now get that list ID in
            TheCountsAR(5) = TheCountsAR(5) + 1


            ' A late-bound Object lets Id and SyncToken be read without casting to a specific item
            ' class.
            Dim ob As Object = pOutObj
            If pOutObj IsNot Nothing Then Dummy = pOutObj.Type

            ' Only a returned result object updates ListID, EditSequence and the item collection.
            If ob IsNot Nothing Then
                ListID = ob.Id
                EditSequence = ob.SyncToken

                ' This result replaces Ok, so the function reports failure if the item was added
                ' but could not be recorded in the array and collection.
                Ok = AddItemToARandCollection(pItem, Nothing, pOutOrItemType, ob, -9999, False, Nothing, "")
            End If
        End If
' Common exit: every path except the error handler logs the outcome here and returns Ok.
L0:
        Dummy = "Add the Item Exit " & Ok & " " & pOutReason & " item=" & pItem
        Call fnDebug(Dummy, 5, False, True, True, False, False)

        AddTheItem = Ok
        Exit Function
' In testing mode, Stop breaks into the debugger and L chooses between retrying the failing line,
' exiting, or skipping it. Left at 0, it retries.
L1:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Pre Add The Item Err=" & Ern & " " & Erd & " " & WhereAt
        If QBAPIV3Cl.MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Exit Function
            If L = 2 Then Resume Next
        End If
        pOutReason = Msg
        Call DoErrorsNoReturnStdCancel(Msg, ErrorToString(), "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then
            lblMsg_Text = "Operation Stopped(5359)"
        End If

        Exit Function

    End Function
    ''' <summary>
    ''' Works in two modes. With DontDoRepSpecialChargify set, a bare " &amp; " with spaces is
    ''' encoded only when chkRepSpecCharsB4QB is also set, so "A &amp; B" becomes "A &amp;amp; B"
    ''' while "A&amp;B" is left as is. Otherwise encoded ampersands are decoded, the double form
    ''' before the single one. The single replace runs twice so a form left over from the first pass
    ''' is reduced again.
    ''' </summary>
    Public Function XMLClean2QBFC(ByVal pS As String, Optional DontDoRepSpecialChargify As Boolean = False, Optional chkRepSpecCharsB4QB As Boolean = False, Optional ByRef pOutReason As String = "") As String
        'Changes the encapsalted xml chars to a simple & for sending directly into QuickBooks, which has the reverse of course
        Dim temp As String
        temp = pS
        If DontDoRepSpecialChargify Then
            If chkRepSpecCharsB4QB Then
                temp = Replace(temp, " & ", " &amp; ")
            End If
        Else
            temp = Replace(temp, AmpAmpXMLStr, "&")
            temp = Replace(temp, AmpXMLStr, "&")
            temp = Replace(temp, AmpXMLStr, "&") 'Take care of the qb out double process replacement
        End If

        Return temp
    End Function
    ''' <summary>
    ''' Does the same decoding as XMLClean2QBFC but has no encoding mode. When the flag is set, the
    ''' input comes back unchanged.
    ''' </summary>
    Public Function XMLClean2QBFCChargify(ByVal pS As String, Optional DontDoRepSpecialChargify As Boolean = False) As String
        'Changes the encapsalted xml chars to a simple & for sending directly into QuickBooks, which has the reverse of course
        Dim temp As String
        temp = pS
        If DontDoRepSpecialChargify Then

        Else
            temp = Replace(temp, AmpAmpXMLStr, "&")
            temp = Replace(temp, AmpXMLStr, "&")
            temp = Replace(temp, AmpXMLStr, "&") 'Take care of the qb out double process replacement
        End If

        Return temp
    End Function
    ''' <summary>
    ''' Returns True unless the Try block throws. Every exit is logged, and a failure text goes into
    ''' pOutReason.
    ''' </summary>
    Public Function DepositAddSub(pAccntTo As String, ByRef pDepositAdd As Object, ByRef pRequestMsgSet As Object, Optional pDate As String = "",
            Optional pMemo As String = "", Optional pDoDoing As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        'Deposit Add Deposit

        Dim OK As Boolean
        Dim errornum As Short
        Dim emailpref As Short
        Dim etaddr, etaddr2, callingname As String
        Dim Dummy As String
        Try
            OK = True

        Catch ex As System.Exception

            Ern = Err.Number : Erd = ex.Message

            ' The reason joins the error number, the exception message and, when present, the
            ' inner exception message.
            pOutReason = "Deposit Add Sub Err=" & (Err.Number & " " & ex.Message)
            If ex.InnerException IsNot Nothing Then
                pOutReason += " " & ex.InnerException.Message
            End If
            Dummy = Right(ex.StackTrace, 20)
            ' Testing mode breaks into the debugger before the error dialog is shown.
            If QBAPIV3Cl.MyTesting Then Stop
            Call DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        End Try
        Dummy = "Deposit Add Sub Exit " & OK & " " & pOutReason
        Call fnDebug(Dummy, 5, False, True, True, False, False)

        Return OK
    End Function
    ''' <summary>
    ''' When pDoDoing is set and the shared Doing is not "L", it first creates the deposit header
    ''' through DepositAddSub. If the header fails, it records the reason and goes on. The OK it
    ''' returns is not assigned in the body shown.
    ''' </summary>
    Public Function DepositLineAddSub(pAccntTo As String, pAmt As String, pAccntFrom As String, ByRef pRequestMsgSet As Object, ByRef pDepositAdd As Object, Optional pMainMemo As String = "",
    Optional pDate As Object = Nothing, Optional pCheckNo As String = "", Optional pPaymentMethod As String = "", Optional pMemo As String = "", Optional pCust As String = "",
    Optional pClass As String = "", Optional pPaymentTxnID As String = "", Optional pPaymentLineTxnID As String = "", Optional pDoDoing As Boolean = True,
    Optional ByRef pOutReason As String = "") As Boolean
        'Deposit Add Line
        On Error GoTo L1
        Dim OK As Boolean
        Dim ord As Integer
        Dim parordr As Integer
        Dim RetBI As Integer
        Dim IRI1 As Integer
        Dim IFF1 As Integer
        Dim LreturnId As String
        Dim LEditSequence As String
        Dim LUserData As String
        Dim LReqDT As String
        Dim LReqId As String
        Dim LItemId As String
        Dim Dummy As String

        If pDoDoing And Doing <> "L" Then
            ' CStr turns a missing pDate (Nothing) into an empty string before it is passed as the
            ' header date.
            If Not DepositAddSub(pAccntTo, pDepositAdd, pRequestMsgSet, CStr(pDate), pMainMemo, True, "") Then
                pOutReason = "Deposit add failed "
            End If

        End If

LREtVal:
        Dummy = "Depostit Line Add Sub Exit " & OK & " " & pOutReason & " cust=" & pCust & " check=" & pCheckNo & " txnid=" & pPaymentTxnID
        Call fnDebug(Dummy, 5, False, True, True, False, False)

        Return OK

L1:
        Ern = Err.Number : Erd = Err.Description
        ' In testing mode, Stop breaks into the debugger and Resume retries the failing line.
        If QBAPIV3Cl.MyTesting Then Stop : Resume
        Msg = ("Deposit Line Add Sub IIF err=" & Ern & " " & Erd)
        Call DoErrorsNoReturn(Msg,
                            "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        ' Resume clears the error and goes to the common exit, so errors are still logged and OK
        ' is returned.
        Resume LREtVal

    End Function
    Private Sub setManageConnectionToConnect()
    End Sub
End Class
