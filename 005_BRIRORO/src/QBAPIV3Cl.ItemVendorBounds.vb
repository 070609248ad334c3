' Keeps groups of parallel arrays for item and vendor records large enough for the index a caller
' is about to write. Each function either creates every array in its group at an initial bound, or
' grows them all to one new bound with ReDim Preserve. Because every array gets the same bound,
' one index names one record across the whole group. The shared indexes ItemXndx and VendorNdx
' decide when to grow and are reset to 0 on a rebuild. Errors go to a handler that reports through
' DoErrorsNoReturn, and the function then returns False.
Imports System.Web
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Utility

Partial Public Class QBAPIV3Cl

    'Vendors

    'Items

    Shared Function CheckItemXBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 200, Optional ByRef pIncrVal As Integer = 100, Optional ByRef pVal As Integer = -33, Optional ByRef pForceReDim As Object = False, Optional ByVal pMakeNothing As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        ' The target index i2 is ItemXndx unless pVal is positive, so the default of -33 means use
        ' ItemXndx. With pNew, or when ItemXNameAR is Nothing, every array is created at bound
        ' pInitVal. Otherwise the arrays grow only when i2 reaches UBound(ItemXNameAR) or
        ' pForceReDim is set. pMakeNothing is applied after sizing, so it clears whatever was just
        ' built.
        On Error Resume Next
        Dim i1 As Integer
        Dim i2 As Integer

        On Error GoTo TryExit

        i2 = ItemXndx
        If pVal > 0 Then i2 = pVal

        ' Only ItemXNameAR is tested, so it stands for the whole group.
        If pNew OrElse ItemXNameAR Is Nothing Then
            ItemXndx = 0
            i1 = pInitVal
            ReDim ItemXNameAR(i1)
            ReDim ItemXFNAR(i1)
            ReDim ItemXIDAR(i1)
            ReDim ItemXSyncTokenAR(i1)
            ReDim ItemXTypeStrAR(i1)
            ReDim ItemXDescAR(i1)
            ReDim ItemXDescPurchAR(i1)

            ReDim ItemXTypeAR(i1)
            ReDim ItemXTypeCodeAR(i1)
            ReDim ItemXPrefVendorAR(i1)
            ReDim ItemXSalesAndPurchaseAR(i1)
            ReDim ItemXPriceAR(i1)
            ReDim ItemXCostAR(i1)
            ReDim ItemXIsDupAR(i1)
            ReDim ItemXConfirmedAR(i1)

            ' The custom field arrays have one row per custom field slot (0 to CustFldsMax - 1)
            ' and one column per item. The item index is the last dimension, the only one ReDim
            ' Preserve is allowed to change.
            ReDim ItemXCustomFldValuesAR(CustFldsMax - 1, i1)

            ReDim ItemXPrefVendorAR(i1)
            ReDim ItemXCustomFldNamesAR(CustFldsMax - 1, i1)

            ReDim ItemXPrefVendorAR(i1)

            ReDim ItemXQtyOnHandDblAR(i1)
            ReDim ItemXQtyOnOrderDblAR(i1)
            ReDim ItemXQtyOnSalesOrderDblAR(i1)
            ReDim ItemXTaxCodeAR(i1)
            ReDim ItemXTaxableAR(i1)
            ReDim ItemXMPNAR(i1)
            ReDim ItemXConfirmedRecentAR(i1)
            ReDim ItemXPickQtyDblAR(i1)
            ReDim ItemXDBProdIDAR(i1)
            ReDim ItemXUOMAR(i1)
            ReDim ItemXUOMPOAR(i1)
            ReDim ItemXUOMPOEDIAR(i1)

            ReDim ItemXMICQtyDeltaThisCycleDBLAR(i1)
            ReDim ItemXMICQtyDeltaThisOrderDBLAR(i1)
            ReDim ItemXAccntIncomeAR(i1)
            ReDim ItemXAccntCOGSExpAR(i1)
            ReDim ItemXAccntAssetAR(i1)
            ReDim ItemXDateTimeCreatedStrAR(i1)
            ReDim ItemXDateTimeModStrAR(i1)
            ReDim ItemXSKUAR(i1)
            ReDim ItemXClassAR(i1)
            ReDim ItemXClassIDAR(i1)
            ReDim ItemXParentAR(i1)
            ReDim ItemXNameUCAR(i1)
            ReDim ItemXFNUCAR(i1)
            ReDim ItemXParentUCAR(i1)
        Else
            If i2 >= UBound(ItemXNameAR) OrElse pForceReDim Then
                ' Example: ItemXndx is 200, UBound is 200 and pIncrVal is 100. Then i2 is 200,
                ' which reaches the bound, so every array grows to 300 and keeps its entries.
                i1 = i2 + pIncrVal
                ' A forced resize takes exactly the target bound, which can shrink the arrays. For
                ' example, pVal 50 leaves bounds of 50 and drops later entries. pForceReDim is an
                ' Object and is converted to Boolean here.
                If pForceReDim OrElse i2 > i1 Then i1 = i2

                ' A forced resize also lowers ItemXndx to the target index when that is smaller.
                If pForceReDim AndAlso i2 < ItemXndx Then ItemXndx = i2

                ReDim Preserve ItemXNameAR(i1)
                ReDim Preserve ItemXFNAR(i1)
                ReDim Preserve ItemXIDAR(i1)
                ReDim Preserve ItemXSyncTokenAR(i1)
                ReDim Preserve ItemXTypeStrAR(i1)
                ReDim Preserve ItemXDescAR(i1)
                ReDim Preserve ItemXDescPurchAR(i1)

                ReDim Preserve ItemXTypeAR(i1)
                ReDim Preserve ItemXTypeCodeAR(i1)
                ReDim Preserve ItemXPrefVendorAR(i1)
                ReDim Preserve ItemXSalesAndPurchaseAR(i1)
                ReDim Preserve ItemXPriceAR(i1)
                ReDim Preserve ItemXCostAR(i1)
                ReDim Preserve ItemXIsDupAR(i1)
                ReDim Preserve ItemXConfirmedAR(i1)

                ReDim Preserve ItemXCustomFldValuesAR(CustFldsMax - 1, i1)

                ReDim Preserve ItemXPrefVendorAR(i1)
                ReDim Preserve ItemXCustomFldNamesAR(CustFldsMax - 1, i1)

                ReDim Preserve ItemXPrefVendorAR(i1)

                ReDim Preserve ItemXQtyOnHandDblAR(i1)
                ReDim Preserve ItemXQtyOnOrderDblAR(i1)
                ReDim Preserve ItemXQtyOnSalesOrderDblAR(i1)
                ReDim Preserve ItemXTaxCodeAR(i1)
                ReDim Preserve ItemXTaxableAR(i1)
                ReDim Preserve ItemXMPNAR(i1)
                ReDim Preserve ItemXConfirmedRecentAR(i1)
                ReDim Preserve ItemXPickQtyDblAR(i1)
                ReDim Preserve ItemXDBProdIDAR(i1)
                ReDim Preserve ItemXUOMAR(i1)
                ReDim Preserve ItemXUOMPOAR(i1)
                ReDim Preserve ItemXUOMPOEDIAR(i1)

                ReDim Preserve ItemXMICQtyDeltaThisCycleDBLAR(i1)
                ReDim Preserve ItemXMICQtyDeltaThisOrderDBLAR(i1)
                ReDim Preserve ItemXAccntIncomeAR(i1)
                ReDim Preserve ItemXAccntCOGSExpAR(i1)
                ReDim Preserve ItemXAccntAssetAR(i1)
                ReDim Preserve ItemXDateTimeCreatedStrAR(i1)
                ReDim Preserve ItemXDateTimeModStrAR(i1)
                ReDim Preserve ItemXSKUAR(i1)
                ReDim Preserve ItemXClassAR(i1)
                ReDim Preserve ItemXClassIDAR(i1)
                ReDim Preserve ItemXParentAR(i1)
                ReDim Preserve ItemXNameUCAR(i1)
                ReDim Preserve ItemXFNUCAR(i1)
                ReDim Preserve ItemXParentUCAR(i1)
            End If
        End If

        ' Sets every item array to Nothing, ItemXndx to 0 and ThisItemNdx to -999. The next call
        ' without pNew then finds ItemXNameAR is Nothing and rebuilds at pInitVal.
        If pMakeNothing Then
            ItemXNameAR = Nothing
            ItemXFNAR = Nothing
            ItemXIDAR = Nothing
            ItemXSyncTokenAR = Nothing
            ItemXTypeStrAR = Nothing
            ItemXDescAR = Nothing
            ItemXDescPurchAR = Nothing

            ItemXTypeAR = Nothing
            ItemXTypeCodeAR = Nothing
            ItemXPrefVendorAR = Nothing
            ItemXSalesAndPurchaseAR = Nothing
            ItemXPriceAR = Nothing
            ItemXCostAR = Nothing
            ItemXIsDupAR = Nothing
            ItemXConfirmedAR = Nothing
            ItemXSKUAR = Nothing

            ItemXCustomFldValuesAR = Nothing

            ItemXPrefVendorAR = Nothing
            ItemXCustomFldNamesAR = Nothing

            ItemXPrefVendorAR = Nothing

            ItemXQtyOnHandDblAR = Nothing
            ItemXQtyOnOrderDblAR = Nothing
            ItemXQtyOnSalesOrderDblAR = Nothing
            ItemXTaxCodeAR = Nothing
            ItemXTaxableAR = Nothing
            ItemXMPNAR = Nothing
            ItemXConfirmedRecentAR = Nothing
            ItemXPickQtyDblAR = Nothing
            ItemXDBProdIDAR = Nothing
            ItemXUOMAR = Nothing
            ItemXUOMPOAR = Nothing
            ItemXUOMPOEDIAR = Nothing

            ItemXMICQtyDeltaThisCycleDBLAR = Nothing
            ItemXMICQtyDeltaThisOrderDBLAR = Nothing
            ItemXAccntIncomeAR = Nothing
            ItemXAccntCOGSExpAR = Nothing
            ItemXAccntAssetAR = Nothing
            ItemXDateTimeCreatedStrAR = Nothing
            ItemXDateTimeModStrAR = Nothing
            ItemXClassAR = Nothing
            ItemXClassIDAR = Nothing
            ItemXParentAR = Nothing
            ItemXNameUCAR = Nothing
            ItemXFNUCAR = Nothing
            ItemXParentUCAR = Nothing

            ThisItemNdx = -999
            ItemXndx = 0
        End If

        ' An error sends control to TryExit, which never sets the result, so a failed call returns
        ' False.
        Return True

        Exit Function

TryExit:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Item X Bounds Err=" & Ern & " " & Erd
        ' With MyTesting set, Stop breaks into the debugger and Resume retries the failing
        ' statement. Otherwise the message goes back through pOutReason and is reported, offering
        ' to continue or terminate.
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
    End Function

    ''' <summary>
    ''' Probes UBound(VendorNameAR) under On Error Resume Next to learn whether the vendor arrays
    ''' exist. Error 9 (subscript out of range) means they must be created at pInitVal. Any other
    ''' nonzero error is logged and raised again, which now goes to TryExit. The grown bound starts
    ''' from VendorNdx + pIncrVal even when pVal is given. Example: pVal 5000, VendorNdx 10 and
    ''' UBound 2000 first give 1010, then i2 &gt; i1 lifts the bound to 5000.
    ''' </summary>
    Public Function CheckVendorBounds1(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 2000, Optional ByRef pIncrVal As Integer = 1000, Optional ByRef pVal As Integer = -33, Optional ByRef pForceReDim As Object = False, Optional ByRef pOutReason As String = "") As Boolean
        On Error Resume Next

        ' WhereAt records the last step reached and is appended to the message in TryExit.
        WhereAt = "CVB, ENTRY "
        Dim i1 As Integer = UBound(VendorNameAR)
        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo TryExit

        If Ern <> 9 AndAlso Ern <> 0 Then
            fnDebug("Check Vendor Bounds In Line Error=" & Ern & " " & Erd, 5, False, True, True, False, False)
            Err.Raise(Ern, "Check Vendor Bounds", Erd)

        End If
        Dim i2 As Integer = VendorNdx
        WhereAt = "CVB, i2=" & i2
        If pVal > 0 Then i2 = pVal

        ' pNew also rebuilds arrays that already exist, which discards their contents.
        If pNew OrElse Ern = 9 Then
            VendorNdx = 0
            i1 = pInitVal
            WhereAt = "CVB, i2=" & i2 & "/" & Erd
            ReDim VendorNameAR(i1)
            ReDim VendorIDAR(i1)
            ReDim VendorCurrencyNameAR(i1)
            ReDim VendorConfirmedAR(i1)
            ReDim VendorDateTimeCreatedStrAR(i1)
            ReDim VendorDateTimeModStrAR(i1)
        Else
            i1 = VendorNdx + pIncrVal
            ' Example with the defaults: VendorNdx 2000 and UBound 2000 give i1 3000, so all six
            ' arrays grow to 3000.
            If i2 >= UBound(VendorNameAR) OrElse pForceReDim Then

                ' With pForceReDim the bound becomes exactly i2, which shrinks the arrays when i2
                ' is below the current bound. VendorNdx is left as it is.
                If pForceReDim OrElse i2 > i1 Then i1 = i2

                WhereAt = "CVB, pForceReDim " & i1

                ReDim Preserve VendorNameAR(i1)
                ReDim Preserve VendorIDAR(i1)
                ReDim Preserve VendorCurrencyNameAR(i1)
                ReDim Preserve VendorConfirmedAR(i1)
                ReDim Preserve VendorDateTimeCreatedStrAR(i1)
                ReDim Preserve VendorDateTimeModStrAR(i1)

            End If
        End If
        WhereAt = "CVB, Exit "
        CheckVendorBounds1 = True

FnExit:
        Exit Function

TryExit:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Vendor Bounds Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        ' Resume FnExit clears the error and leaves with the result unset, so the function returns
        ' False.
        Resume FnExit
    End Function

    ''' <summary>
    ''' Runs the same steps as CheckVendorBounds1 on the same vendor arrays, index and WhereAt, Ern,
    ''' Erd and Msg values. Being Shared, it can be called without an instance of QBAPIV3Cl.
    ''' </summary>
    Public Shared Function CheckVendorBounds2(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 2000, Optional ByRef pIncrVal As Integer = 1000, Optional ByRef pVal As Integer = -33, Optional ByRef pForceReDim As Object = False, Optional ByRef pOutReason As String = "") As Boolean
        On Error Resume Next

        WhereAt = "CVB, ENTRY "
        Dim i1 As Integer = UBound(VendorNameAR)
        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo TryExit

        If Ern <> 9 AndAlso Ern <> 0 Then
            fnDebug("Check Vendor Bounds In Line Error=" & Ern & " " & Erd, 5, False, True, True, False, False)
            Err.Raise(Ern, "Check Vendor Bounds", Erd)

        End If
        Dim i2 As Integer = VendorNdx
        WhereAt = "CVB, i2=" & i2
        If pVal > 0 Then i2 = pVal

        If pNew OrElse Ern = 9 Then
            VendorNdx = 0
            i1 = pInitVal
            WhereAt = "CVB, i2=" & i2 & "/" & Erd
            ReDim VendorNameAR(i1)
            ReDim VendorIDAR(i1)
            ReDim VendorCurrencyNameAR(i1)
            ReDim VendorConfirmedAR(i1)
            ReDim VendorDateTimeCreatedStrAR(i1)
            ReDim VendorDateTimeModStrAR(i1)
        Else
            i1 = VendorNdx + pIncrVal
            If i2 >= UBound(VendorNameAR) OrElse pForceReDim Then

                If pForceReDim OrElse i2 > i1 Then i1 = i2

                WhereAt = "CVB, pForceReDim " & i1

                ReDim Preserve VendorNameAR(i1)
                ReDim Preserve VendorIDAR(i1)
                ReDim Preserve VendorCurrencyNameAR(i1)
                ReDim Preserve VendorConfirmedAR(i1)
                ReDim Preserve VendorDateTimeCreatedStrAR(i1)
                ReDim Preserve VendorDateTimeModStrAR(i1)

            End If
        End If
        WhereAt = "CVB, Exit "
        CheckVendorBounds2 = True

FnExit:
        Exit Function

TryExit:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Vendor Bounds Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Resume FnExit
    End Function
End Class
