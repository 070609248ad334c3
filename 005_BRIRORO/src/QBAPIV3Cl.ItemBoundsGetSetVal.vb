' Fills and grows parallel arrays of QuickBooks employee and item data, and copies values between
' QuickBooks SDK objects and plain variables. EmployeeAdd2ArrayFromObj first calls
' CheckEmployeeBounds, then writes one employee into slot EmployeeNdx of several arrays, keys the
' object in EmployeeCollection by its upper-cased name, and only then advances EmployeeNdx.
' CheckItemXBounds1 sizes the ItemX arrays the same way: it either recreates all of them or grows
' them together with ReDim Preserve, so one index still means one item in every array. The
' QBGetVal helpers read members by late binding and leave an empty string when the object or
' member is missing. QBSetValRate and QBSetValRatePC store a value on a SalesItemLineDetail and
' tag which kind of value it is.
Option Compare Text

#If TARGET_DB = "ACCESS" Then
Imports Microsoft.Office.Interop
#End If

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security

#If TARGET_DB = "MSSQL" Then
Imports System.Data.SqlClient
#End If

Imports System.Web
Partial Public Class QBAPIV3Cl

#Region "QuickBooks Employee"

    ''' <summary>
    ''' Returns True once the row is written and EmployeeNdx has moved on. A duplicate name does not
    ''' make it fail: pOutReason is set and the object is left out of the collection, but the row is
    ''' still kept.
    ''' </summary>
    Public Shared Function EmployeeAdd2ArrayFromObj(ByVal pEmployee As Employee, Optional ByRef pOutReason As String = "") As Boolean
        ' from sample
        '*   EmployeeName  result  =  pCustomer.FullyQualifiedName
        '*   EmployeeFName     =  pCustomer.GivenName
        '*   EmployeeMName     =  pCustomer.MiddleName
        '*   EmployeeLName     =  pCustomer.FamilyName
        '*   EmployeeSuffix    =  pCustomer.Suffix
        '*   EmployeeID        =  pCustomer.Id
        '*   EmployeeSyncToken =  pCustomer.SyncToken

        EmployeeAdd2ArrayFromObj = False
        Try
            ' 3/1/2018
            CheckEmployeeBounds(False, 20, 20, -33, False, False)
            If pEmployee.FullyQualifiedName IsNot Nothing Then EmployeeNameAR(EmployeeNdx) = pEmployee.FullyQualifiedName.ToUpper
            ' Falls back to DisplayName when FullyQualifiedName gave nothing. Under Option Compare
            ' Text and VB string equality, a slot holding Nothing also compares equal to "", so
            ' the fallback fires then too.
            If EmployeeNameAR(EmployeeNdx) = "" Then EmployeeNameAR(EmployeeNdx) = pEmployee.DisplayName.ToUpper
            ' QBGetValFN passes its pUCase as the fifth argument. Read the same way, the three
            ' name parts are upper-cased here, while the employee number below keeps its case.
            QBGetVal(pEmployee.FamilyName, EmployeeLNameAR(EmployeeNdx), False, False, True)
            QBGetVal(pEmployee.GivenName, EmployeeFNameAR(EmployeeNdx), False, False, True)
            QBGetVal(pEmployee.MiddleName, EmployeeMNameAR(EmployeeNdx), False, False, True)
            QBGetVal(pEmployee.EmployeeNumber, EmployeeAccntNoAR(EmployeeNdx), False, False, False)
            EmployeeIDAR(EmployeeNdx) = pEmployee.Id
            EmployeeSyncTokenAR(EmployeeNdx) = pEmployee.SyncToken
            ' Keys of a VB Collection are compared without regard to case. Two employees whose
            ' names differ only in case therefore count as duplicates.
            If EmployeeCollection.Contains(EmployeeNameAR(EmployeeNdx)) Then
                pOutReason = "Emp Collection already contains name " & EmployeeNameAR(EmployeeNdx)
            Else
                EmployeeCollection.Add(pEmployee, EmployeeNameAR(EmployeeNdx))
            End If

            ' The index is advanced only after every array slot is filled, so the next call writes
            ' to a fresh row.
            EmployeeNdx = EmployeeNdx + 1

            EmployeeAdd2ArrayFromObj = True

        Catch ex As Exception
            ' The return value was set to False at the top, so any error reaching here makes the
            ' caller see False. pOutReason also carries the inner exception's message when there
            ' is one.
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Check Employee X Bounds Err=" & Err.Number & " " & ex.Message
            If (ex.InnerException IsNot Nothing) Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim lcRevStk As String = Right(ex.StackTrace, 10)
            If MyTesting Then
                Stop
            End If

            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' The index checked is ItemXndx unless pVal is positive. Example: UBound 2000, index 2000 and
    ''' pIncrVal 1000 give a new upper bound of 3000. With pForceReDim, the upper bound becomes
    ''' exactly the index, which can shrink the arrays. The optional parameters are ByRef, so
    ''' variables passed in can be changed by the callee.
    ''' </summary>
    Public Function CheckItemXBounds1(Optional ByRef pNew As Boolean = False, _
                                  Optional ByRef pInitVal As Integer = 2000, Optional ByRef pIncrVal As Integer = 1000, _
                                  Optional ByRef pVal As Integer = -33, Optional ByRef pForceReDim As Object = False, _
                                  Optional ByRef pOutReason As String = "") As Boolean
        On Error Resume Next
        ' This second On Error replaces the first, so any error in the body jumps to L1.
        On Error GoTo L1

        Dim ldNewUB As Integer
        Dim llValNow As Integer

        llValNow = ItemXndx
        If pVal > 0 Then llValNow = pVal

        ' A new run, or arrays never sized, resets ItemXndx to 0 and recreates every array with
        ' pInitVal as the upper bound (2001 slots by default). All earlier contents are lost.
        If pNew OrElse ItemXNameAR Is Nothing Then
            ItemXndx = 0 ' llNdx - llErr
            ldNewUB = pInitVal
            ReDim ItemXNameAR(ldNewUB)
            ReDim ItemXFNAR(ldNewUB)
            ReDim ItemXIDAR(ldNewUB)
            ReDim ItemXSyncTokenAR(ldNewUB)
            ReDim ItemXTypeStrAR(ldNewUB)
            ReDim ItemXDescAR(ldNewUB)
            ReDim ItemXTypeAR(ldNewUB)
            ReDim ItemXTypeCodeAR(ldNewUB)
            ReDim ItemXPrefVendorAR(ldNewUB)
            ReDim ItemXSalesAndPurchaseAR(ldNewUB)
            ReDim ItemXPriceAR(ldNewUB)
            ReDim ItemXCostAR(ldNewUB)
            ReDim ItemXIsDupAR(ldNewUB)
            ReDim ItemXConfirmedAR(ldNewUB)
            ' The item index is kept as the last dimension because ReDim Preserve can only change
            ' the last dimension of a multi-dimensional array (see the Preserve branch).
            ReDim ItemXCustomFldValuesAR(CustFldsMax - 1, ldNewUB)
            ReDim ItemXPrefVendorAR(ldNewUB)
            ReDim ItemXCustomFldNamesAR(CustFldsMax - 1, ldNewUB)
            ReDim ItemXPrefVendorAR(ldNewUB)
            ReDim ItemXQtyOnHandDblAR(ldNewUB)
            ReDim ItemXQtyOnOrderDblAR(ldNewUB)
            ReDim ItemXQtyOnSalesOrderDblAR(ldNewUB)
            ReDim ItemXTaxCodeAR(ldNewUB)
            ReDim ItemXMPNAR(ldNewUB)
            ReDim ItemXConfirmedRecentAR(ldNewUB)
            ReDim ItemXPickQtyDblAR(ldNewUB)
            ReDim ItemXDBProdIDAR(ldNewUB)
            ReDim ItemXUOMAR(ldNewUB)
            ReDim ItemXUOMPOAR(ldNewUB)
            ReDim ItemXUOMPOEDIAR(ldNewUB)
            ReDim ItemXSKUAR(ldNewUB)
            ReDim ItemXMICQtyDeltaThisCycleDBLAR(ldNewUB)
            ReDim ItemXMICQtyDeltaThisOrderDBLAR(ldNewUB)
            ReDim ItemXAccntIncomeAR(ldNewUB)
            ReDim ItemXAccntCOGSExpAR(ldNewUB)
            ReDim ItemXAccntAssetAR(ldNewUB)
            ReDim ItemXDateTimeCreatedStrAR(ldNewUB)
            ReDim ItemXDateTimeModStrAR(ldNewUB)
            ReDim ItemXClassAR(ldNewUB)
            ReDim ItemXClassIDAR(ldNewUB)
            ReDim ItemXParentAR(ldNewUB)
            ReDim ItemXNameUCAR(ldNewUB) : ReDim ItemXFNAR(ldNewUB) : ReDim ItemXParentUCAR(ldNewUB)
        Else
            ' Growth starts once the index reaches the last slot, so writing at llValNow stays in
            ' range after this call.
            If llValNow >= UBound(ItemXNameAR) OrElse pForceReDim Then
                ldNewUB = llValNow + pIncrVal
                ' llValNow can only exceed ldNewUB when pIncrVal is negative. pForceReDim is an
                ' Object and is converted to Boolean here.
                If pForceReDim OrElse llValNow > ldNewUB Then
                    ldNewUB = llValNow
                End If
                ReDim Preserve ItemXNameAR(ldNewUB)
                ReDim Preserve ItemXFNAR(ldNewUB)
                ReDim Preserve ItemXIDAR(ldNewUB)
                ReDim Preserve ItemXSyncTokenAR(ldNewUB)
                ReDim Preserve ItemXTypeStrAR(ldNewUB)
                ReDim Preserve ItemXDescAR(ldNewUB)
                ReDim Preserve ItemXTypeAR(ldNewUB)
                ReDim Preserve ItemXTypeCodeAR(ldNewUB)
                ReDim Preserve ItemXPrefVendorAR(ldNewUB)
                ReDim Preserve ItemXSalesAndPurchaseAR(ldNewUB)
                ReDim Preserve ItemXPriceAR(ldNewUB)
                ReDim Preserve ItemXCostAR(ldNewUB)
                ReDim Preserve ItemXIsDupAR(ldNewUB)
                ReDim Preserve ItemXConfirmedAR(ldNewUB)
                ReDim Preserve ItemXCustomFldValuesAR(CustFldsMax - 1, ldNewUB)
                ReDim Preserve ItemXPrefVendorAR(ldNewUB)
                ReDim Preserve ItemXCustomFldNamesAR(CustFldsMax - 1, ldNewUB)
                ReDim Preserve ItemXPrefVendorAR(ldNewUB)
                ReDim Preserve ItemXQtyOnHandDblAR(ldNewUB)
                ReDim Preserve ItemXQtyOnOrderDblAR(ldNewUB)
                ReDim Preserve ItemXQtyOnSalesOrderDblAR(ldNewUB)
                ReDim Preserve ItemXTaxCodeAR(ldNewUB)
                ReDim Preserve ItemXMPNAR(ldNewUB)
                ReDim Preserve ItemXConfirmedRecentAR(ldNewUB)
                ReDim Preserve ItemXPickQtyDblAR(ldNewUB)
                ReDim Preserve ItemXDBProdIDAR(ldNewUB)
                ReDim Preserve ItemXUOMAR(ldNewUB)
                ReDim Preserve ItemXUOMPOAR(ldNewUB)
                ReDim Preserve ItemXUOMPOEDIAR(ldNewUB)
                ReDim Preserve ItemXSKUAR(ldNewUB)
                ReDim Preserve ItemXMICQtyDeltaThisCycleDBLAR(ldNewUB)
                ReDim Preserve ItemXMICQtyDeltaThisOrderDBLAR(ldNewUB)
                ReDim Preserve ItemXAccntIncomeAR(ldNewUB)
                ReDim Preserve ItemXAccntCOGSExpAR(ldNewUB)
                ReDim Preserve ItemXAccntAssetAR(ldNewUB)
                ReDim Preserve ItemXDateTimeCreatedStrAR(ldNewUB)
                ReDim Preserve ItemXDateTimeModStrAR(ldNewUB)
                ReDim Preserve ItemXClassAR(ldNewUB)
                ReDim Preserve ItemXClassIDAR(ldNewUB)
                ReDim Preserve ItemXParentAR(ldNewUB)
                ReDim Preserve ItemXNameUCAR(ldNewUB) : ReDim Preserve ItemXFNAR(ldNewUB) : ReDim Preserve ItemXParentUCAR(ldNewUB)
            End If
        End If

        Return True

' When MyTesting is on, Stop breaks into the debugger and Resume retries the failing statement.
' Otherwise the message is reported and the function ends without setting a result, so it returns
' False.
L1:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Check Item X Bounds Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
    End Function

    ''' <summary>
    ''' pDat is cleared first, so it stays "" when pObj is Nothing or when the late-bound Id read
    ''' raises an error, which Resume Next swallows.
    ''' </summary>
    Public Shared Sub QBGetValID(ByVal pObj As Object, ByRef pDat As Object)
        pDat = ""
On Error Resume Next
        If (pObj IsNot Nothing) Then QBGetVal(pObj.Id, pDat, False, False, False)
On Error GoTo 0
    End Sub
    ''' <summary>
    ''' The same pattern for FullyQualifiedName: pDat is "" unless both the object and the name
    ''' exist. pDoSpec and pUCase are passed straight on to QBGetVal.
    ''' </summary>
    Public Shared Sub QBGetValFN(ByVal pObj As Object, ByRef pDat As String, Optional ByVal pDoSpec As Boolean = False, Optional ByVal pUCase As Boolean = False)
        pDat = ""
On Error Resume Next
        If (pObj IsNot Nothing) Then
            If pObj.FullyQualifiedName IsNot Nothing Then
                QBGetVal(pObj.FullyQualifiedName, pDat, False, pDoSpec, pUCase)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Under Resume Next, an error inside the If condition continues into the If body. The
    ''' Err.Number test stops a failed Id read from being converted by CStr.
    ''' </summary>
    Public Shared Sub QBGetValListID(ByVal pObj As Object, ByRef pDat As String)
        pDat = ""
        If (pObj IsNot Nothing) Then
On Error Resume Next
            If pObj.Id IsNot Nothing Then
                If Err.Number = 0 Then
                    pDat = CStr(pObj.Id)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' pDat ends as "" when pObj is Nothing. With pAsString it receives ToString, otherwise the
    ''' object itself. pUCase then upper-cases whichever value was stored.
    ''' </summary>
    Public Shared Sub QBGetValxxxx(ByVal pObj As Object, ByRef pDat As Object, Optional ByVal pAsString As Boolean = False, Optional ByVal pDoSpec As Boolean = False, Optional ByVal pUCase As Boolean = False)
        pDat = 0
On Error Resume Next
        pDat = ""
On Error Resume Next
        If (pObj IsNot Nothing) Then
            If pAsString Then
                pDat = pObj.ToString
            Else
                pDat = pObj
            End If
        End If
        If (pUCase) Then pDat = UCase(pDat)
    End Sub
    ''' <summary>
    ''' AnyIntuitObject holds one of several possible value kinds, and ItemElementName says which
    ''' one it is. Setting RatePercent makes QuickBooks read pDat as a percentage rather than a unit
    ''' price. Returns True unless the assignment raises an error.
    ''' </summary>
    Public Function QBSetValRatePC(ByRef pObj As SalesItemLineDetail, ByRef pDat As Object, Optional ByRef pBlanksOK As Boolean = False, Optional ByRef pAsString As Boolean = False, Optional ByRef pAmtFormat As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L0
        QBSetValRatePC = True
        pObj.AnyIntuitObject = pDat
        pObj.ItemElementName = ItemChoiceType.RatePercent

        Exit Function

L0:
        Ern = Err.Number : Erd = Err.Description
        Msg = "QuickBooks Set Val RatePC Err=" & Ern & " " & Erd
        ' In testing, execution stops in the debugger and then returns False. In normal runs the
        ' error is reported before returning False.
        If MyTesting Then
            Stop
            Return False
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Return False
    End Function
    ''' <summary>
    ''' The same as QBSetValRatePC, but the value is tagged as UnitPrice, so pDat is read as a
    ''' per-unit amount. Here pDat is passed ByVal.
    ''' </summary>
    Public Function QBSetValRate(ByRef pObj As SalesItemLineDetail, ByVal pDat As Object, Optional ByVal pBlanksOK As Boolean = False, Optional ByVal pAsString As Boolean = False, Optional ByVal pAmtFormat As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L0
        QBSetValRate = True
        pObj.AnyIntuitObject = pDat
        pObj.ItemElementName = ItemChoiceType.UnitPrice
        Exit Function

L0:
        Ern = Err.Number : Erd = Err.Description
        Msg = "QuickBooks Set Val Rate Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Return False
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Return False
    End Function

End Class
