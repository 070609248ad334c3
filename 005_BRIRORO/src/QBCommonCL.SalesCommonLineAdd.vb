' Builds sales transaction lines as Intuit IPP data objects from string inputs and appends them to
' a caller-supplied list of lines. Both functions first turn a taxable flag that starts with Y, T
' or 1 into the default tax code when no code is given. The refund path can first create the
' receipt header through RefundReceiptAddSub, then hands the line to QBAPIV3Cl.QBAPIAddSalesLine.
' The common path fills a SalesItemLineDetail itself and also stamps a tax detail on the parent
' object. Both report failure through pOutReason and a False result and share class-level state
' such as Ern, Erd and the current line objects, while Option Compare Text makes the = and <>
' string tests and InStr here case-insensitive.
Option Compare Text
Option Explicit On
#Region "Imports"
Imports System.ComponentModel
Imports System.Web.HttpUtility
Imports System.Math
Imports Microsoft.VisualBasic.DateAndTime

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports DevDefined.OAuth
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Consumer
Imports Intuit
Imports Intuit.Ipp.GlobalTaxService
Imports System.DateTime
Imports System.Web
Imports System.Web.ApplicationServices

#End Region

Partial Public Class QBCommonCL



    Public Function RefundReceiptLineAddSub(ByRef pLineAR As List(Of Intuit.Ipp.Data.Line), pName As String, Optional pDate As String = "", Optional pServiceDate As String = "", Optional pItem As String = "", _
                                            Optional pQty As String = "", Optional pPrice As String = "", Optional pAmt As String = "", Optional pDesc As String = "", Optional pDoTax As Boolean = True, Optional pTaxableStr As String = "", Optional pPending As String = "", _
                           Optional pPaymentMethod As String = "", Optional pOutInPaymentMethodId As String = "", Optional pRep As String = "", Optional pClass As String = "", Optional pClassListID As String = "", Optional pLineClass As String = "", Optional pLineClassListID As String = "", Optional pGroup As Boolean = False, Optional pPONum As String = "", Optional pMemo As String = "", Optional ByRef pOutInListID As String = "", Optional ByVal pBlanksOK As Boolean = False, Optional pRefNo As String = "", Optional ByRef pCFAR As Object = Nothing _
                           , Optional ByRef pOutInItemListID As String = "", Optional ByVal pTaxCode As String = "", Optional ByRef pOutInTaxCodeId As String = "", Optional ByVal pApplyToRefNo As String = "", Optional ByVal pApplyToTxnID As String = "", Optional pAllowBlankRefNO As Boolean = False _
                           , Optional pUOM As String = "", Optional pOutLineObj As Intuit.Ipp.Data.Line = Nothing, Optional ByVal pInventorySite As String = "", Optional ByRef pOutReason As String = "") As Boolean

        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim k As Integer = 0
        Dim h As Integer = 0
        Dim n As Integer = 0

        Dim lSrvTaxCode As String = ""
        Dim lastDt As String = ""
        Dim lastLst As String = ""
        Dim lastPyMtId As String = ""
        Dim lastSrvDt As String = ""

        Dim TmpDbl As Double
        Dim InvDet As String = "Description"
        Dim LF As Boolean = False

        pOutLineObj = Nothing

        Dim lclQBSalesItemLineDetail As New Intuit.Ipp.Data.SalesItemLineDetail

        Try

            Dim myMsg As String = "Refund Receipt Line Add Sub entered " & pName & "," & pServiceDate & "," & pItem
            fnDebug(myMsg, 5, False, True, True, False, False)

            ' Taxable strings such as "yes", "True" or "1" qualify once upper-cased. With neither
            ' a code nor a code id, the default tax code is used. When only a code id comes in, it
            ' is resolved to its code name through the tax-code table.
            If pTaxCode = "" AndAlso pOutInTaxCodeId = "" AndAlso pTaxableStr <> "" AndAlso (pTaxableStr.ToUpper.StartsWith("Y") OrElse pTaxableStr.ToUpper.StartsWith("T") OrElse pTaxableStr.ToUpper.StartsWith("1")) Then
                pTaxCode = QBAPIV3Cl.TaxCodeTaxDefault
            ElseIf pOutInTaxCodeId <> "" AndAlso pTaxableStr <> "" AndAlso (pTaxableStr.ToUpper.StartsWith("Y") OrElse pTaxableStr.ToUpper.StartsWith("T") OrElse pTaxableStr.ToUpper.StartsWith("1")) Then

                i = QBAPIV3Cl.GetTaxCodeNdx("", False, pOutInTaxCodeId, "")
                ' A negative index means the id is unknown. Jumping to ResumeNext leaves the
                ' function result False with the reason set.
                If i < 0 Then
                    pOutReason = "Tax Code Id not found " & pOutInTaxCodeId & " " & pName
                    GoTo ResumeNext
                Else
                    pTaxCode = QBAPIV3Cl.TaxCodeAR(i)
                End If
            End If

            ' Unless Doing is "L" (compared without case), the refund receipt header is created
            ' first so the line has a transaction to belong to. A header failure aborts with the
            ' reason that call set.
            If Doing <> "L" Then

                If Not RefundReceiptAddSub(pName, pDate, "", "", pPending, pOutInListID, "", "", pRep, pClass, pClassListID, pPONum, "", pRefNo, pAllowBlankRefNO, False, False, "", "", Nothing, Nothing, "", "", Nothing, True, False, "", "", "", "", "", "", Nothing, "", "", Date.MinValue, pPaymentMethod, pOutInPaymentMethodId, "", pOutReason) Then GoTo ResumeNext
            End If
            myMsg = "RefundReceipt Line Add Sub  2 entered " & pName & "," & pDate & "," & pItem
            fnDebug(myMsg, 5, False, True, True, False, False)

            ' ORItemRet is cleared so the line add fills it fresh. A failed add skips the
            ' custom-field step and the function returns False.
            ORItemRet = Nothing
            If Not QBAPIV3Cl.QBAPIAddSalesLine(ORItemRet, pLineAR, pItem, "", pDesc, pPrice, pQty, pAmt, Nothing, pTaxCode, pOutInTaxCodeId, "", pServiceDate, pClass, Nothing, Nothing, Nothing, Nothing, Nothing, False, "", False, False, pOutReason) Then
                i = 2
                GoTo ResumeNext
            End If
            WhereAt = "ILAS, no qty DEs "
            ' Custom line fields are applied only when line data extensions are supported and the
            ' caller passed a field array.
            If Not bQBLineDEsNotSupported AndAlso Not IsNothing(pCFAR) Then QBCustomerFields.DEAddSub(InvoiceLineAdd, pCFAR, "")
            RefundReceiptLineAddSub = True

        Catch ex As Exception

            ' Every exception is recorded in Ern and Erd, and the reason also carries any inner
            ' exception message. Execution then falls through to ResumeNext with the result still
            ' False.
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Refund Receipt Add Line Sub  Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim StackTail As String = Right(ex.StackTrace, 10)
            If QBAPIV3Cl.MyTesting Then Debugger.Break()
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        End Try

' Shared exit for success, early failure and the exception path, so the exit trace shows the
' result and reason in each case.
ResumeNext:

        fnDebug("Refund Rceipt Line Add Sub Exit " & RefundReceiptLineAddSub & " " & pOutReason, 5, False, True, True, False, False)

    End Function

    ''' <summary>
    ''' Builds one item line for the late-bound sales object pAddObj and appends it to pLineAR.
    ''' Unlike the refund path, it resolves no tax code id and creates no header.
    ''' </summary>
    Public Function SalesCommonLineAddSub(ByVal pAddObj As Object, pName As String, ByRef pLineAR As List(Of Intuit.Ipp.Data.Line), Optional pDate As String = "", Optional pServiceDate As String = "", Optional pItem As String = "", Optional pQty As String = "", Optional pPrice As String = "", Optional pAmt As String = "", Optional pDesc As String = "", Optional pDoTax As Boolean = True, _
                                              Optional pPending As String = "", Optional pShipMethod As String = "", Optional pTemplate As String = "", _
                                              Optional pRep As String = "", Optional pClass As String = "", Optional pClassListID As String = "", Optional pLineClass As String = "", Optional pLineClassListID As String = "", Optional pGroup As Boolean = False, Optional pPONum As String = "", Optional pMemo As String = "", Optional pListID As String = "", Optional ByVal pBlanksOK As Boolean = False, Optional pRefNo As String = "", Optional ByRef pCFAR As Object = Nothing,
                                           Optional ByVal pItemListID As String = "", Optional ByVal pTaxCode As String = "", Optional ByVal pTaxableStr As String = "", Optional ByVal pApplyToRefNo As String = "", Optional ByVal pApplyToTxnID As String = "", Optional pAllowBlankRefNO As Boolean = False _
                                              , Optional ByRef pOutReason As String = "") As Boolean

        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim k As Integer = 0
        Dim m As Integer = 0
        Dim n As Integer = 0

        Dim lastSrvDt As String = ""
        Dim lRefNo As String = ""
        Dim lSrvTaxCode As String = ""
        Dim lastDt As String = ""
        Dim lastLst As String = ""
        Dim InvDet As String = "Description"
        Dim LF As Boolean = False
        Dim lbAdded As Boolean = False
        ' Errors jump to Err_Renamed, which may Resume Next past them, so later statements can run
        ' after a failed one.
        On Error GoTo Err_Renamed
        Dim lclQBSalesItemLineDetail As New Intuit.Ipp.Data.SalesItemLineDetail

        Dim myMsg As String = "SalesCommon Line Add Sub entered " & pName & "," & pServiceDate & "," & pItem
        fnDebug(myMsg, 5, False, True, True, False, False)

        ' Same taxable-string rule as the refund path: "T", "yes" or "1" with no explicit code
        ' picks the default tax code.
        If pTaxCode = "" AndAlso pTaxableStr <> "" AndAlso (pTaxableStr.ToUpper.StartsWith("Y") OrElse pTaxableStr.ToUpper.StartsWith("T") OrElse pTaxableStr.ToUpper.StartsWith("1")) Then
            pTaxCode = QBAPIV3Cl.TaxCodeTaxDefault
        End If

        myMsg = "SalesCommon Line Add Sub  2 entered " & pName & "," & pDate & "," & pItem
        fnDebug(myMsg, 5, False, True, True, False, False)

        ' The fresh Line is published through orSalesCommonLineAdd and then through either the
        ' group or the regular line field.
        orSalesCommonLineAdd = New Intuit.Ipp.Data.Line

        ' Group lines only get item and quantity on the local detail. lbAdded stays False, so they
        ' are not attached to a line or appended to pLineAR.
        If pGroup Then
            SalesCommonLineGroupAdd = orSalesCommonLineAdd
            QBAPIV3Cl.QBSetValRN(lclQBSalesItemLineDetail.ItemRef, pItem, False, "")
            QBSetVal(lclQBSalesItemLineDetail.Qty, pQty, False, False, False, True, False, "") : lclQBSalesItemLineDetail.QtySpecified = True
        Else
            SalesCommonLineAdd = orSalesCommonLineAdd

            ' An explicit item list id takes precedence over setting the item reference by name.
            If pItemListID <> "" Then
                lclQBSalesItemLineDetail.ItemRef.Value = pItemListID
            Else
                QBAPIV3Cl.QBSetValRN(lclQBSalesItemLineDetail.ItemRef, pItem, False, "")
            End If

            If pItem = "" Then
            Else
                ' When ThisItemNdx is 0 or more, quantity is written only if that item's type
                ' matches an entry of SupQtyTypesAR, scanned up to the first empty entry. With a
                ' negative index the quantity is written regardless. An empty item gets no
                ' quantity.
                If QBAPIV3Cl.ThisItemNdx > -1 Then
                    For i = 0 To UBound(aQB.SupQtyTypesAR)
                        If Len(aQB.SupQtyTypesAR(i)) = 0 Then Exit For
                        If QBAPIV3Cl.ItemXTypeAR(QBAPIV3Cl.ThisItemNdx) = aQB.SupQtyTypesAR(i) Then GoTo GoodItem
                    Next i
                Else
                    GoTo GoodItem
                End If
                GoTo NotGoodItem
GoodItem:
                QBSetVal(lclQBSalesItemLineDetail.Qty, pQty, False, False, False, True, False, "") : lclQBSalesItemLineDetail.QtySpecified = True
            End If
NotGoodItem:
            ' The service date is cut at the first space or, failing that, the first T (either
            ' case). For example, "<date> 10:30" keeps only "<date>".
            lastSrvDt = pServiceDate
            i = InStr(lastSrvDt, " ") : If i = 0 Then i = InStr(lastSrvDt, "T")
            If i > 0 Then lastSrvDt = Trim(Left(lastSrvDt, i - 1))
            QBSetVal(lclQBSalesItemLineDetail.ServiceDate, lastSrvDt, False, False, False, True, False, "")
            ' A trailing % selects a rate: "15%" stores RatePercent 15, while "12.50" stores
            ' UnitPrice 12.50. CDec needs numeric text here, so an empty price raises an error
            ' into the handler.
            If Right(pPrice, 1) <> "%" Then
                lclQBSalesItemLineDetail.AnyIntuitObject = CDec(pPrice) : lclQBSalesItemLineDetail.ItemElementName = ItemChoiceType.UnitPrice
            Else
                lclQBSalesItemLineDetail.ItemElementName = ItemChoiceType.RatePercent
                lclQBSalesItemLineDetail.AnyIntuitObject = CDec(Replace(pPrice, "%", ""))
            End If
            '========================================
            If Len(pAmt) > 0 AndAlso Right(pAmt, 1) <> "%" Then
                lRefNo = Format((Val(pAmt)), CurrencyPurchaseFormat)
                QBSetVal(SalesCommonLineAdd.Amount, CDec(Val(pAmt)), False, False, False, True, False, "")
            End If
            QBSetVal(SalesCommonLineAdd.Description, pDesc, pBlanksOK, False, False, True, False, "")

            ' The line class is checked and set by name, then set again from the list id.
            CheckClass(pLineClass, "")
            QBAPIV3Cl.QBSetValRN(lclQBSalesItemLineDetail.ClassRef, pLineClass, False, "")
            QBSetValRV(lclQBSalesItemLineDetail.ClassRef, pLineClassListID, False)

            ' A new TxnTaxDetail replaces whatever pAddObj held and names the same tax code as the
            ' line. Because pAddObj is late-bound, an object without TxnTaxDetail raises error
            ' 438, which the handler skips.
            Dim tmpNewTaxDetail As New TxnTaxDetail
            tmpNewTaxDetail.TxnTaxCodeRef = New Intuit.Ipp.Data.ReferenceType
            pAddObj.TxnTaxDetail = tmpNewTaxDetail
            pAddObj.TxnTaxDetail.TxnTaxCodeRef.name = pTaxCode
            QBAPIV3Cl.QBSetValRN(lclQBSalesItemLineDetail.TaxCodeRef, pTaxCode, False, "")
            lbAdded = True

        End If

        ' Custom fields go onto the regular line object only when line data extensions are
        ' supported and a field array was passed.
        If Not bQBLineDEsNotSupported AndAlso Not IsNothing(pCFAR) Then QBCustomerFields.DEAddSub(SalesCommonLineAdd, pCFAR, "")

        ' The detail is attached and the line appended only on the non-group path.
        If lbAdded Then
            SalesCommonLineAdd.AnyIntuitObject = lclQBSalesItemLineDetail
            pLineAR.Add(SalesCommonLineAdd)
        End If
        Return True

Err_Renamed:
        Ern = Err.Number : Erd = Err.Description
        Msg = "SalesCommon Add Line Sub Err=" & Ern & " " & Erd
        ' Error 438 and qbErrNotInVer are treated as unsupported members, so execution resumes at
        ' the following statement.
        If Ern = qbErrNotInVer Or Ern = 438 Then
            If QBAPIV3Cl.MyTesting Then Debugger.Break()
            Resume Next
        End If
        ' In testing, L is zeroed before the break so a developer can set it in the debugger. A
        ' value of 0 retries the failing statement, 1 returns False and 2 skips the statement.
        If QBAPIV3Cl.MyTesting Then
            L = 0
            Debugger.Break()
            If L = 0 Then Resume
            If L = 1 Then Return (False)
            If L = 2 Then Resume Next
        End If
        ' Otherwise the error is reported with a continue, terminate or cancel prompt. A Cancel
        ' answer, read from RetB, also marks the operation aborted on the main label.
        Msg = "Unable to complete SalesCommon Line Add " & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = MsgBoxResult.Cancel Then formMainlblMsgText = "Operation aborted (ILA38)"
        Return (False)

    End Function

End Class
