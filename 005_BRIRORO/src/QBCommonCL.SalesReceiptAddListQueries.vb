' Adds QuickBooks Online sales receipts and runs list lookups for payment methods, ship methods,
' sales reps, departments and classes, as part of the shared QBCommonCL class. The sales receipt
' entry settles the print, email and tax-included values, points the class-level fields
' SalesReceiptAdd and TrnsAddObj at a new receipt, and then hands everything to
' QBAPICommonSalesAddSub. The department and class queries call QBAPI helpers and fill the
' caller's collection and parallel name arrays when no name or ID is given. Results reach the
' caller through ByRef parameters and pOutReason, with tracing through fnDebug.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Security.Cryptography
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.GlobalTaxService
Imports System.Xml
Imports System.Xml.Serialization

Partial Public Class QBCommonCL


#Region "SalesReceipt"

    ''' <summary>
    ''' Returns whatever QBAPICommonSalesAddSub returns. The ByRef parameters (pOutAddObj,
    ''' pOutInListID, pClassListID, pDepartmentId, pOutInShipDateId, pOutInAccntRecId) are passed
    ''' straight into that call, so any IDs or objects it sets reach the caller.
    ''' </summary>
    Public Function SalesReceiptAddSub(Optional ByVal pName As String = "", Optional ByVal pDate As String = "", Optional ByVal pMemo As String = "",
                                    Optional ByVal pBAddrAR() As String = Nothing,
                                    Optional ByVal pSAddrAR() As String = Nothing,
                                    Optional ByVal pPending As String = "",
                                    Optional ByRef pOutInListID As String = "",
                                    Optional ByVal pTemplate As String = "",
                                    Optional ByRef pTemplateListid As String = "",
                                    Optional ByVal pPaymentMethod As String = Nothing, Optional ByVal pOutInPaymentMethodId As String = Nothing,
                                    Optional ByVal pRep As String = "", Optional ByVal pClass As String = "",
                                    Optional ByRef pClassListID As String = "", Optional ByVal pCCName As String = "",
                                    Optional ByVal pCC As String = "", Optional ByVal pCCaddr As String = "",
                                    Optional ByVal pCCPostalCode As String = "", Optional ByVal pCCMM As String = "",
                                    Optional ByRef pCCyyyy As String = "", Optional ByVal pPaymentRefNo As String = "",
                                    Optional ByVal pDocNum As String = "",
                                    Optional ByVal pCFAR() As String = Nothing, Optional ByVal pSetToPrint As Boolean = False, Optional ByVal pSetToEmail As Boolean = True,
                                    Optional ByVal pPrintStatus As String = "", Optional ByVal pEmailStatus As String = "",
                                    Optional ByVal pDepartment As String = "", Optional ByRef pDepartmentId As String = "",
                                    Optional ByVal pCustomerMsg As String = "", Optional ByVal pEmail As String = "",
                                    Optional ByVal pShipMethod As String = "", Optional ByVal pShipDate As String = "", Optional ByRef pOutInShipDateId As String = "",
                                    Optional ByVal pTaxCode As String = "", Optional ByVal pTaxCodeId As String = "", Optional ByVal pTaxItem As String = "", Optional ByVal pTaxAmt As Decimal = 0, Optional ByVal pTaxIncludedStr As String = "",
                                    Optional ByVal pDoTax As Boolean = True, Optional ByRef pOutAddObj As Intuit.Ipp.Data.SalesReceipt = Nothing, Optional ByVal pAccntDepositTo As String = "", Optional ByVal pOutInAccntDepositToId As String = "",
                                    Optional ByVal pAccntRec As String = "", Optional ByRef pOutInAccntRecId As String = "",
                                    Optional ByVal pAllowDupDocNum As Boolean = False, Optional ByVal pIncludeQueryParam As List(Of String) = Nothing,
                                    Optional ByVal pPONum As String = "", Optional ByVal pTrackingNum As String = "",
                                    Optional ByVal pCurrencyCode As String = "", Optional ByVal pExchangeRate As String = "", Optional ByVal pAsOfDate As Date = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        Dim PartCnt As Integer = 0
        Dim pOutPaymentString As String = ""
        Dim aPaymentString As String = ""

        On Error GoTo L1

        ' Outputs are reset first so that a failed add never hands back the reason or receipt
        ' object from an earlier call.
        pOutReason = ""
        pOutAddObj = New Intuit.Ipp.Data.SalesReceipt()
        fnDebug("Sales Receipt Add Sub Entered " & pName & " TaxCode=" & pTaxCode & " TaxCodeId=" & pTaxCodeId, 5, False, True, True, False, False)
        Doing = "L"
        Dim pUseThisId As Object = pPending

        QBOpen("", True, False, "", False, True, "XML", "")
        Dim pPrintStatusStr As String = ""
        Dim pEmailStatusStr As String = ""

        ' An explicit status wins. Otherwise the flag picks a default: with pPrintStatus "" and
        ' pSetToPrint True the value is "NeedToPrint", and with the flag False an empty string is
        ' passed on.
        If pPrintStatus <> "" Then
            pPrintStatusStr = pPrintStatus
        Else
            If pSetToPrint Then
                pPrintStatusStr = "NeedToPrint"
            End If
        End If

        ' pSetToEmail defaults to True, so a call that gives neither value sends "NeedToSend". The
        ' caller must pass False to get an empty email status.
        If pEmailStatus <> "" Then
            pEmailStatusStr = pEmailStatus
        Else
            If pSetToEmail Then
                pEmailStatusStr = "NeedToSend"
            End If
        End If
        ' Both class-level fields are set to the same new receipt instance, so whatever the shared
        ' add routine does through TrnsAddObj can also be seen through SalesReceiptAdd.
        SalesReceiptAdd = New Intuit.Ipp.Data.SalesReceipt()
        TrnsAddObj = SalesReceiptAdd
        ' An empty tax-included string becomes AutoApplyFalse before it is handed on.
        If pTaxIncludedStr = "" Then pTaxIncludedStr = AutoApplyFalse
        ' "SalesReceipt" tells the shared routine which transaction kind to build. The arguments
        ' are positional and the literal True, False, Nothing and "" values fill slots this
        ' receipt path does not use, so keep their order exactly when editing.
        SalesReceiptAddSub = QBAPICommonSalesAddSub("SalesReceipt", pOutAddObj, pOutInListID, pName, pDate, pDocNum, "", False, pMemo, pCustomerMsg, pBAddrAR, pSAddrAR, pClass, pClassListID, pPaymentMethod, pOutInPaymentMethodId, Nothing, pShipDate, pShipMethod, pOutInShipDateId, pPrintStatusStr, pEmailStatusStr, pAccntRec, pOutInAccntRecId, pAccntDepositTo, pOutInAccntDepositToId, False, pEmail, True, pDepartment, pDepartmentId,
                                True, Nothing, Nothing, pTaxCode, pTaxCodeId, pTaxAmt, False, pTaxIncludedStr, False, pDoTax, Nothing, Nothing, Nothing, "", "", Nothing, False, pPONum, "",
                                True, Nothing, "", "", "", "", "", pTrackingNum, pAllowDupDocNum, pIncludeQueryParam, True, True, True, True, Nothing, pPaymentRefNo, pCurrencyCode, pExchangeRate, pAsOfDate, "", "", "", Nothing, "", False, pOutReason)

' Reached both after a normal add and from the error handler, so the exit trace always logs the
' result and the reason.
L0:
        fnDebug("Sales Receipt Add Sub Exit " & SalesReceiptAddSub & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function
L1:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Sales Receipt Add Sub Err=" & Ern & " " & Erd
        If MyTesting Then
            ' Under MyTesting the code breaks into the debugger. qbErrNotInVer and error 438 then
            ' skip to the next statement, while any other error reruns the failing one.
            Stop : If Ern = qbErrNotInVer Or Ern = 438 Then
                Resume Next
            End If : Resume
        End If
        ' Outside testing these two codes are ignored and execution carries on after the failing
        ' statement.
        If Ern = qbErrNotInVer Or Ern = 438 Then Resume Next
        Msg = "Error occured during a Sales Receipt Add "
        pOutReason = Msg
        pOutReason = Msg : DoErrorsNoReturnStd(Msg, "CRITICAL", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        ' If the error came before the delegate call finished, the function's return value stays
        ' at its default of False.
        Resume L0
    End Function

#End Region

#Region "Payment Method Query"

    ''' <summary>
    ''' On the normal path it traces, opens the connection and returns vRet, which nothing here
    ''' assigns, so the result is False. The ByRef parameters are left as passed.
    ''' </summary>
    Public Function PaymentMethodQuerySub(Optional ByRef pName As String = "", Optional ByRef pListID As String = "", Optional ByRef pType As Object = "", Optional ByRef pActive As Object = "", Optional ByRef pOutReason As String = "") As Boolean

        Dim vRet As Boolean

        On Error GoTo L0

        fnDebug("Payment Method Query sub entered ", 5, False, True, True, False, False)
        QBOpen("", True, False, "", False, True, "XML", "")
        Return vRet
L0:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Payment Method Sub Err=" & Ern & " " & Erd
        ' This code check comes before the MyTesting block, so those two codes resume without
        ' stopping. Other errors are reported, and because there is no Resume at the end, the
        ' function ends once reporting is done.
        If Ern = qbErrNotInVer Or Ern = 438 Then Resume Next

        If MyTesting Then
            Stop : If Ern = qbErrNotInVer Or Ern = 438 Then
                Resume Next
            End If : Resume
        End If
        If Ern = qbErrNotInVer OrElse Ern = 438 Then Resume Next
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
    End Function

    ''' <summary>
    ''' Makes sure pAR is not Nothing. ReDim pAR(0) gives a one-element array, while an array that
    ''' already exists is left untouched. It returns True without opening a connection or querying.
    ''' </summary>
    Public Function ShipMethodQuerySub(Optional ByVal pName As String = "", Optional ByVal pListID As String = "", Optional ByVal pActive As String = "", Optional ByRef pAR() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        Dim PartCnt As Short

        On Error GoTo L1
        pOutReason = ""
        fnDebug("Ship Method Query Sub Entered " & pName & ", " & pListID, 5, False, True, True, False, False)
        If pAR Is Nothing Then ReDim pAR(0)
        Return True
' Only Resume L0 in the handler leads here, because the normal path returns earlier. PartCnt is
' never assigned, so Cnt logs 0.
L0:
        fnDebug("Ship Method Query Sub Exit " & ShipMethodQuerySub & " " & pOutReason & " Cnt=" & PartCnt, 5, False, True, True, False, False)
        Exit Function
L1:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Ship Method Query Sub Err=" & Ern & " " & Erd
        If Ern = qbErrNotInVer Or Ern = 438 Then Resume Next

        If MyTesting Then
            Stop : If Ern = qbErrNotInVer Or Ern = 438 Then
                Resume Next
            End If : Resume
        End If
        If Ern = qbErrNotInVer Or Ern = 438 Then Resume Next
        pOutReason = Msg : DoErrorsNoReturnStd(Msg, "CRITICAL", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume L0
    End Function

#End Region

#Region "Rep Query"

    ''' <summary>
    ''' Only traces and returns True. No connection is opened and the ByRef parameters stay as
    ''' passed.
    ''' </summary>
    Public Function SalesRepQuerySub(Optional ByRef pName As String = "", Optional ByRef pListID As String = "", Optional ByRef pActive As Object = "", Optional ByRef pOutReason As String = "") As Boolean

        fnDebug("Sales Rep Query Sub Entered " & pName & ", " & pListID, 5, False, True, True, False, False)
        Return True
    End Function


#End Region

#Region "DepartmentQuery"

    ''' <summary>
    ''' Works in two modes. With a name or list ID it looks up one department, and
    ''' QBAPIDepartmentQuerySub fills pOutListID, pOutEditSequence, pOutRetObj and pOutReason. With
    ''' both empty it lists every department into pCol and the name arrays. The result is True only
    ''' when the helper returns items.
    ''' </summary>
    Public Function DepartmentQuerySub(Optional ByRef pCol As Collection = Nothing, Optional ByRef pName As String = "", Optional ByVal pListID As String = "", Optional ByVal pActive As String = "", Optional ByRef pOutAR() As String = Nothing, Optional ByRef pOutRetObj As Department = Nothing, Optional ByRef pOutListID As String = Nothing, Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutListOf As List(Of Department) = Nothing, Optional ByRef pFNAR() As String = Nothing, Optional ByRef pNameAR() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        Dim PartCnt As Integer
        Dim ItemCnt As Integer
        Dim pReturn As String
        Dim vRet As Boolean

        On Error GoTo L1

        ' All outputs are cleared up front so that a failed call cannot leave values behind from
        ' an earlier one.
        pOutReason = ""
        pOutAR = Nothing
        pOutListID = ""
        pOutListOf = Nothing
        pOutRetObj = Nothing
        pOutEditSequence = ""
        fnDebug("Department Query Sub Entered " & pName & "/" & pListID, 5, False, True, True, False, False)
        QBOpen("", True, False, "", False, True, "XML", "")
        ' In listing mode the caller's collection is emptied before it is refilled, which stops
        ' entries doubling across calls. pCol must be supplied in this mode, or the Add below
        ' raises and control jumps to L1.
        If pName = "" And pListID = "" Then CollectionClear(pCol)
        pOutListOf = QBAPIDepartmentQuerySub(pName, pListID, pOutListID, pOutEditSequence, pOutRetObj, pOutReason)
        If pName = "" And pListID = "" Then
            ' The arrays are sized Count - 1. For 3 departments that gives indexes 0 to 2, and for
            ' none, ReDim(-1) gives an empty array. If the helper returned Nothing, reading Count
            ' raises, and the handler runs with vRet still False.
            ReDim pFNAR(pOutListOf.Count - 1)
            ReDim pNameAR(pOutListOf.Count - 1)
            ' pNameAR and pFNAR run in step with pCol: index i in both arrays describes the i-th
            ' item added.
            ItemCnt = 0 : For Each TheItem As Department In pOutListOf
                pCol.Add(TheItem)
                pNameAR(ItemCnt) = TheItem.Name
                pFNAR(ItemCnt) = TheItem.FullyQualifiedName
                ItemCnt = ItemCnt + 1
            Next
        End If
        ' Success depends on the returned list holding items.
        vRet = (pOutListOf IsNot Nothing AndAlso pOutListOf.Count > 0)
L0:
        ' Resume Next keeps the exit trace from re-entering the handler. ItemCnt stays at -3 in
        ' the log when pCol.Count fails, for example when pCol is Nothing in lookup mode.
        On Error Resume Next
        ItemCnt = -3
        ItemCnt = pCol.Count
        pReturn = ""
        fnDebug("Department Query Sub Exit " & vRet & " " & pOutReason & " Count=" & PartCnt & " col cnt=" & ItemCnt, 5, False, True, True, False, False)
        Return vRet
L1:
        Ern = Err.Number : Erd = Err.Description
        pOutReason = "Department Query Sub Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then
            ' Under MyTesting, Resume reruns the failing statement. There is no skip for
            ' qbErrNotInVer or 438 here, unlike the handlers above.
            Stop : Resume
        End If
        fnDebug(pOutReason, 5, False, True, True, False, False)
        ' vRet keeps whatever value it had when the error struck.
        Resume L0

    End Function

#End Region

#Region "Class Query Sub"

    ''' <summary>
    ''' Has the same two modes and outputs as the department query, but uses Try/Catch.
    ''' QBAPIClassQuerySub takes the edit sequence before the returned object and list ID, an order
    ''' that differs from the department helper, so check it when editing.
    ''' </summary>
    Public Function ClassQuerySub(Optional ByRef pCol As Microsoft.VisualBasic.Collection = Nothing, Optional ByRef pName As String = "", Optional ByVal pListID As String = "", Optional ByVal pParent As String = "", Optional ByVal pActive As String = "", Optional ByRef pOutAR() As String = Nothing, Optional ByRef pOutRetObj As Intuit.Ipp.Data.Class = Nothing, Optional ByRef pOutListID As String = Nothing, Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutListOf As List(Of Intuit.Ipp.Data.Class) = Nothing, Optional ByRef pFNAR() As String = Nothing, Optional ByRef pNameAR() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = "" : pOutAR = Nothing : pOutListID = ""
        pOutListOf = Nothing : pOutRetObj = Nothing : pOutEditSequence = ""
        Dim ItemCnt As Integer
        Dim vRet As Boolean = False
        Dim PartCnt As Integer = 0
        Try
            fnDebug("Class Query Sub Entered " & pName & "/" & pListID, 5, False, True, True, False, False)
            QBOpen("", True, False, "", False, True, "XML", "")
            ' Listing mode again clears pCol before refilling, so the caller must pass a
            ' collection for Add to succeed.
            If pName = "" And pListID = "" Then CollectionClear(pCol)
            pOutListOf = QBAPIClassQuerySub(pName, pListID, pOutEditSequence, "", Nothing,
                pOutRetObj, pOutListID, False, pOutReason)
            If pName = "" And pListID = "" Then
                ' Same sizing rule as for departments: Count - 1 gives an empty array when Count
                ' is zero, and a Nothing list throws into the Catch.
                ReDim pFNAR(pOutListOf.Count - 1)
                ReDim pNameAR(pOutListOf.Count - 1)
                ItemCnt = 0 : For Each TheItem As Intuit.Ipp.Data.Class In pOutListOf
                    pCol.Add(TheItem)
                    pNameAR(ItemCnt) = TheItem.Name
                    pFNAR(ItemCnt) = TheItem.FullyQualifiedName
                    ItemCnt = ItemCnt + 1
                Next
            End If
            ' As in the department query, success depends on the returned list holding items.
            vRet = (pOutListOf IsNot Nothing AndAlso pOutListOf.Count > 0)
        Catch ex As System.Exception
            ' The reason joins the error number, the message, the inner exception's message when
            ' there is one, and the full stack trace, so it can be long. DoErrorsNoReturn receives
            ' a tab-separated line with InCntWorkingOn and TheName. vRet stays False.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Class Query Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim pPart As String = Right(ex.StackTrace, 20)
            pOutReason = pOutReason & " " & ex.StackTrace.ToString
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & "" & InCntWorkingOn & vbTab & "" & TheName & vbTab & "" & pOutReason,
                          "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
        ' Runs after both success and failure. -3 is logged when no collection was passed.
        ItemCnt = -3
        If pCol IsNot Nothing Then ItemCnt = pCol.Count
        Dim pReturn As String = ""
        fnDebug("Class Query Sub Exit " & vRet & " " & pOutReason & " Count=" & PartCnt & " col cnt=" & ItemCnt, 5, False, True, True, False, False)
        Return vRet
    End Function

#End Region

End Class
