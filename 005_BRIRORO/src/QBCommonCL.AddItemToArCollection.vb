' Records one item in parallel arrays held on QBAPIV3Cl and passes it to QBAPIV3Cl.AddItemToAR,
' returning a Boolean and putting any problem into pOutReason. AddItemToARandCollection picks a
' slot and fills its name, full name, product ID and zeroed quantities. When an item object is
' present, it then copies quantities, type, vendor, part number and description from that object.
' The class field WhereAt tracks progress for the error message, and QBAPIV3Cl.ThisItemNdx carries
' the filled slot to the group check at the end. Every early exit goes through one label, which
' logs whenever the result is False or a reason was set.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports System.Web
Imports System.Web.ApplicationServices

Partial Public Class QBCommonCL


    ''' <summary>
    ''' With an empty body this returns the Boolean default False and leaves every ByRef argument as
    ''' it was passed in.
    ''' </summary>
    Public Function AddCustomerToARFromRetMoved(ByRef pRet As Customer, ByRef pNdx As Integer, Optional ByRef pMarkConfirmed As Boolean = True, Optional ByRef pCustomerDeltaRet As Customer = Nothing, Optional ByRef pAddToCOl As Boolean = True, Optional ByVal pFrmSettings_cboExternalLinkCustomer_Text As String = "", Optional ByRef pOutReason As String = "") As Boolean

    End Function

    Public Function AddItemToARandCollection(ByVal pItem As String, ByVal pOrObj As Item, ByRef pItemType As ItemTypeEnum, Optional ByVal pObjRet As Object = Nothing, Optional ByVal pNdx As Integer = -9999, Optional ByVal pAddToCol As Boolean = False, Optional ByRef pCol As Collection = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim sx As String = ""
        Dim OtherType As String = ""
        Dim p As Integer
        Dim AddTo As Integer
        Dim tPOItem As Item
        Dim sListID As String
        Dim sEditSequence As String
        Dim TheType As ItemTypeEnum

        On Error GoTo vbAddItemToARandCollectionOnErr
        pOutReason = ""
        AddTo = QBAPIV3Cl.ItemXndx
        WhereAt = "ARTARC, Entered " & pItem
        ' The default of -9999 writes at ItemXndx and records it in ThisItemNdx below; any index of 0 or more
        ' overwrites that slot and does not advance.
        If pNdx > -1 Then
            AddTo = pNdx
        End If
        ' pOrObj is used only when pObjRet is Nothing. Otherwise pObjRet wins, even when pOrObj is
        ' also set.
        If pOrObj IsNot Nothing AndAlso pObjRet Is Nothing Then
            tPOItem = pOrObj
        Else
            tPOItem = pObjRet
        End If
        sListID = ListID
        sEditSequence = EditSequence

        p = AddTo + 30

        ' The bounds check runs before any array write, with the target slot plus 30 passed as p.
        QBAPIV3Cl.CheckItemXBounds(False, 200, 100, p, False, False, "")

        ItemObj = tPOItem

        WhereAt = "After Items"

        ' The short name is the last colon-separated segment, so "Parts:Bolts:Hex" stores "Hex" in
        ' ItemXNameAR and the whole string in ItemXFNAR. The sarCnt guard keeps pItem when the
        ' split yields no elements.
        sAR = Split(pItem, ":", -1, CompareMethod.Text)
        sarCnt = UBound(sAR, 1)

        sx = pItem

        If sarCnt > -1 Then
            sx = sAR(sarCnt)
        End If

        QBAPIV3Cl.ItemXNameAR(AddTo) = sx
        QBAPIV3Cl.ItemXFNAR(AddTo) = pItem
        QBAPIV3Cl.ItemXDBProdIDAR(AddTo) = TheDBProductID
        ' Quantities start as the string "0", so a slot that is never read from an item still
        ' holds a value.
        QBAPIV3Cl.ItemXQtyOnHandDblAR(AddTo) = CStr(0)
        QBAPIV3Cl.ItemXQtyOnOrderDblAR(AddTo) = CStr(0)
        QBAPIV3Cl.ItemXQtyOnSalesOrderDblAR(AddTo) = CStr(0)

        If tPOItem IsNot Nothing Then
            If pItemType = ItemTypeEnum.Keyword OrElse pItemType = ItemTypeEnum.Assembly Then
                ' Resume Next lets a failing quantity read leave the "0" default instead of
                ' reaching the error handler.
                On Error Resume Next
                QBGetVal(tPOItem.QtyOnHand, QBAPIV3Cl.ItemXQtyOnHandDblAR(AddTo), False, False, False)
                QBGetVal(tPOItem.QtyOnPurchaseOrder, QBAPIV3Cl.ItemXQtyOnOrderDblAR(AddTo), False, False, False)
                On Error GoTo vbAddItemToARandCollectionOnErr
            End If

            ' The caller's type goes in first. Further down it is replaced by the item's own Type
            ' once that proves non-negative.
            QBAPIV3Cl.ItemXTypeStrAR(AddTo) = pItemType
            If pNdx < 0 Then
                ' ThisItemNdx keeps the slot index just filled.
                QBAPIV3Cl.ThisItemNdx = AddTo
            End If

            If pAddToCol Then
                p = p
            End If

            ' A stop request exits before the result is set to True, so the function returns False
            ' with RetB set to vbCancel.
            If bStop Then
                bStopIgnore = False 'only prompt once
                RetB = vbCancel
                GoTo ItemToARandCollectionExit
            End If

            ' When AddItemToAR fails, the function exits False, and pOutReason holds whatever that
            ' call wrote into it.
            If Not QBAPIV3Cl.AddItemToAR(pItem, pOrObj, tPOItem, pItemType, pAddToCol, pNdx, pCol, pOutReason) Then
                p = p 'actually added above like supposed to}
                GoTo ItemToARandCollectionExit
            End If


            WhereAt = "After Items 222"

            sx = tPOItem.Type.ToString
            TheType = tPOItem.Type

            WhereAt = "After Items 222111"

            ' A negative item type is reported to the user and ends the call with False.
            Select Case TheType
                Case Is < 0
                    Msg = "Add Item To AR And Collectoin - bad Orir Type=" & sx

                    pOutReason = Msg

                    pOutReason = Msg

                    DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
                    If RetB = vbCancel Then 'cancel
                        frmMain_lblMsg_Text = "Operation canceled (AITC 120)"

                    End If
                    GoTo ItemToARandCollectionExit
                Case Else
                    WhereAt = "After Items 222112"

                    QBAPIV3Cl.ItemXTypeAR(AddTo) = tPOItem.Type

                    QBAPIV3Cl.ItemXTypeStrAR(AddTo) =
                        tPOItem.Type.ToString
                    If TheType > -1 Then
                        QBAPIV3Cl.ItemXTypeStrAR(AddTo) = sx
                    Else
                        If QBAPIV3Cl.MyTesting Then
                            Stop
                        End If

                    End If

            End Select

            ' The first character of the type string decides whether the vendor is read. Types
            ' starting with "S" skip the part number.
            OtherType = Left(QBAPIV3Cl.ItemXTypeStrAR(AddTo), 1)
            If OtherType = "I" Or OtherType = "A" Or OtherType = "N" Or OtherType = "S" Then
                QBGetValFN(tPOItem.PrefVendorRef, QBAPIV3Cl.ItemXPrefVendorAR(AddTo), False, False)
                If Left(QBAPIV3Cl.ItemXTypeStrAR(AddTo), 1) <> "S" Then
                    QBGetVal(tPOItem.ManPartNum, QBAPIV3Cl.ItemXMPNAR(AddTo), False, False, False)
                End If

            End If

            WhereAt = "After Items 222113"

            ' The description comes from QBAPIV3Cl.Desc, not from tPOItem.
            QBAPIV3Cl.ItemXDescAR(AddTo) = QBAPIV3Cl.Desc

            WhereAt = "After Items 222114"

        End If
        ' ThisItemNdx changes only when pNdx is negative and an item object is present. Otherwise
        ' this checks whatever slot an earlier call left there.
        If QBAPIV3Cl.ThisItemNdx > -1 Then
            WhereAt = "after items 222555"
            If QBAPIV3Cl.ItemXTypeAR(QBAPIV3Cl.ThisItemNdx) = ItemTypeEnum.Group Then
                WhereAt = "after items 222556"
                bIsItemGroup = True
            End If
            WhereAt = "after items 222557"
        End If
        AddItemToARandCollection = True

ItemToARandCollectionExit:

        ' Logging happens on failure, and also on success whenever pOutReason is not empty.
        If AddItemToARandCollection = False OrElse pOutReason <> "" Then
            fnDebug("Add Item to AR and Collection Exit " & AddItemToARandCollection & " " & pOutReason, 5, False, True, True, False, False)
        End If
        Exit Function

vbAddItemToARandCollectionOnErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Item To AR and Collection err=" & Ern & " " & Erd & " " & WhereAt
        If QBAPIV3Cl.MyTesting Then
            ' Error 438 or qbErrNotInVer skips the failing statement and carries on.
            If Ern = 438 Or Ern = qbErrNotInVer Then
                Resume Next
            End If
            Stop
            If Ern = 438 Or Ern = qbErrNotInVer Then
                Resume Next
            End If

            ' In testing mode, a bare Resume retries the statement that raised the error.
            Resume
        End If

        If Ern = 438 Or Ern = QBCommonCL.qbErrNotInVer Then
            Resume Next
        End If

        If QBAPIV3Cl.MyTesting Then
            Stop

            Resume
        End If

        pOutReason = Msg

        pOutReason = Msg

        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        ' The result was never set to True, so resuming at the exit label returns False with the
        ' message in pOutReason.
        Resume ItemToARandCollectionExit
    End Function
End Class
