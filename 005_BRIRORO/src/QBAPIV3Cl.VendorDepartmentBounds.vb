' Keeps the shared parallel arrays for vendors, tax agencies and departments sized, and copies
' values off Intuit IPP data objects into plain variables. Each bounds check either rebuilds its
' arrays at an initial upper bound, grows them by a step once the shared entry index reaches the
' top, trims them to that index on a forced resize, or releases them to Nothing. Every array of a
' group always gets the same bound, so one index addresses one record across all of them. The
' QBGetVal routines fall back to an empty string when the source is missing or the read fails, and
' RemoveDepartmentEntry deletes one record from every department array and the department
' collection together.
Option Compare Text
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Partial Public Class QBAPIV3Cl
    ''' <summary>
    ''' Returns True when the vendor arrays end up sized as asked, and False when the error handler
    ''' below is reached. pNew, or a missing VendorNameAR, rebuilds all twelve arrays with upper
    ''' bound pInitVal; otherwise they change only when VendorNdx has reached the top or pForceReDim
    ''' is set.
    ''' </summary>
    Public Shared Function CheckVendorBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 2000,
                                             Optional ByRef pIncrVal As Integer = 1000, Optional ByRef pVal As Integer = -33,
                                             Optional ByRef pForceReDim As Object = False, Optional pMakeNothing As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo TheError
        Dim _
            NewNdx As Integer,
            CurInitVal As Integer

        WhereAt = "CVB, ENTRY "
        WhereAt = "CVB, i2=" & NewNdx
        If pVal > 0 Then NewNdx = pVal
        ' The collection is created on demand but is not cleared when the arrays are rebuilt.
        If VendorCollection Is Nothing Then VendorCollection = New Collection
        If pNew OrElse VendorNameAR Is Nothing Then
            VendorNdx = 0
            CurInitVal = pInitVal
            WhereAt = "CVB, i2=" & NewNdx & "/" & Erd
            ' A bound of -1 gives zero-element arrays, which the block further down then sets to
            ' Nothing.
            If pMakeNothing Then CurInitVal = -1
            ' ReDim without Preserve discards earlier vendor data; with the default 2000 each
            ' array gets indices 0 to 2000.
            ReDim VendorNameAR(CurInitVal)
            ReDim VendorFNAR(CurInitVal)
            ReDim VendorIDAR(CurInitVal)
            ReDim VendorSyncTokenAR(CurInitVal)
            ReDim VendorCurrencyNameAR(CurInitVal)
            ReDim VendorConfirmedAR(CurInitVal)
            ReDim VendorDateTimeCreatedStrAR(CurInitVal)
            ReDim VendorDateTimeModStrAR(CurInitVal)
            ReDim VendorAccntNoAR(CurInitVal)
            ReDim VendorTaxIDAR(CurInitVal)
            ReDim VendorTermsAR(CurInitVal)
            ReDim VendorTermsIdAR(CurInitVal)
        Else
            NewNdx = VendorNdx
            ' The growth target is the current index plus the step, e.g. VendorNdx 2000 with the
            ' default 1000 gives 3000.
            CurInitVal = VendorNdx + pIncrVal
            ' With VendorNdx 1500 and upper bound 2000, nothing is resized unless pForceReDim is
            ' set.
            If NewNdx >= UBound(VendorNameAR) OrElse CBool(pForceReDim) Then
                ' A forced resize uses the current index itself as the bound, so with VendorNdx
                ' 150 every array is cut to indices 0 to 150.
                If CBool(pForceReDim) OrElse NewNdx > CurInitVal Then CurInitVal = NewNdx
                If pMakeNothing Then CurInitVal = -1
                WhereAt = "CVB, pForceReDim " & CurInitVal
                ' Preserve keeps existing entries up to the new bound, and all twelve arrays take
                ' the same bound so they stay parallel.
                ReDim Preserve VendorNameAR(CurInitVal)
                ReDim Preserve VendorFNAR(CurInitVal)
                ReDim Preserve VendorIDAR(CurInitVal)
                ReDim Preserve VendorSyncTokenAR(CurInitVal)
                ReDim Preserve VendorCurrencyNameAR(CurInitVal)
                ReDim Preserve VendorConfirmedAR(CurInitVal)
                ReDim Preserve VendorDateTimeCreatedStrAR(CurInitVal)
                ReDim Preserve VendorDateTimeModStrAR(CurInitVal)
                ReDim Preserve VendorAccntNoAR(CurInitVal)
                ReDim Preserve VendorTaxIDAR(CurInitVal)
                ReDim Preserve VendorTermsAR(CurInitVal)
                ReDim Preserve VendorTermsIdAR(CurInitVal)
            End If
        End If

        ' Once released, the next call sees VendorNameAR as Nothing and takes the rebuild branch.
        If pMakeNothing Then
            VendorNameAR = Nothing
            VendorFNAR = Nothing
            VendorIDAR = Nothing
            VendorSyncTokenAR = Nothing
            VendorCurrencyNameAR = Nothing
            VendorConfirmedAR = Nothing
            VendorDateTimeCreatedStrAR = Nothing
            VendorDateTimeModStrAR = Nothing
            VendorAccntNoAR = Nothing
            VendorTaxIDAR = Nothing
            VendorTermsAR = Nothing
            VendorTermsIdAR = Nothing
        End If
        WhereAt = "CVB, Exit "
        ' Set only on the normal path, so an error that reaches the handler leaves the result
        ' False.
        CheckVendorBounds = True
TheExit:
        Exit Function
TheError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Vendor Bounds Err=" & Ern & " " & Erd & " " & WhereAt
        ' In testing, Stop breaks into the debugger, where L can be changed by hand: 0 retries the
        ' failing statement, 1 returns False, 2 continues after it.
        If MyTesting Then
            L = 0
            Stop
            Select Case L
                Case 0
                    Resume
                Case 1
                    Return False
                Case 2
                    Resume Next
            End Select
        End If
        ' Outside testing the message goes back through pOutReason and is reported through
        ' DoErrorsNoReturn before leaving via TheExit.
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Resume TheExit
    End Function
    ''' <summary>
    ''' Same scheme as the vendor check, applied to the seven tax agency arrays and keyed on
    ''' TaxAgencyNdx and TaxAgencyNameAR.
    ''' </summary>
    Public Shared Function CheckTaxAgencyBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 2000,
                                             Optional ByRef pIncrVal As Integer = 1000, Optional ByRef pVal As Integer = -33,
                                             Optional ByRef pForceReDim As Object = False, Optional pMakeNothing As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo TheError

        Dim _
            NewNdx As Integer,
            CurInitVal As Integer

        WhereAt = "CVB, ENTRY "
        WhereAt = "CVB, i2=" & NewNdx
        If pVal > 0 Then NewNdx = pVal
        If TaxAgencyCollection Is Nothing Then TaxAgencyCollection = New Collection
        If pNew OrElse TaxAgencyNameAR Is Nothing Then
            TaxAgencyNdx = 0
            CurInitVal = pInitVal
            WhereAt = "CVB, i2=" & NewNdx & "/" & Erd
            If pMakeNothing Then CurInitVal = -1
            ' This rebuild uses ReDim Preserve, so tax agency entries up to the new bound survive
            ' a pNew call.
            ReDim Preserve TaxAgencyNameAR(CurInitVal)
            ReDim Preserve TaxAgencyFNAR(CurInitVal)
            ReDim Preserve TaxAgencyIDAR(CurInitVal)
            ReDim Preserve TaxAgencySyncTokenAR(CurInitVal)
            ReDim Preserve TaxAgencyDateTimeCreatedStrAR(CurInitVal)
            ReDim Preserve TaxAgencyDateTimeModStrAR(CurInitVal)
            ReDim Preserve TaxAgencyConfirmedAR(CurInitVal)
        Else
            NewNdx = TaxAgencyNdx
            CurInitVal = TaxAgencyNdx + pIncrVal
            ' With defaults, TaxAgencyNdx 2000 against bound 2000 grows every array to 3000.
            If NewNdx >= UBound(TaxAgencyNameAR) OrElse CBool(pForceReDim) Then
                If CBool(pForceReDim) OrElse NewNdx > CurInitVal Then CurInitVal = NewNdx
                If pMakeNothing Then CurInitVal = -1
                WhereAt = "CVB, pForceReDim " & CurInitVal
                ReDim Preserve TaxAgencyNameAR(CurInitVal)
                ReDim Preserve TaxAgencyFNAR(CurInitVal)
                ReDim Preserve TaxAgencyIDAR(CurInitVal)
                ReDim Preserve TaxAgencySyncTokenAR(CurInitVal)
                ReDim Preserve TaxAgencyDateTimeCreatedStrAR(CurInitVal)
                ReDim Preserve TaxAgencyDateTimeModStrAR(CurInitVal)
                ReDim Preserve TaxAgencyConfirmedAR(CurInitVal)
            End If
        End If

        If pMakeNothing Then
            TaxAgencyNameAR = Nothing
            TaxAgencyFNAR = Nothing
            TaxAgencyIDAR = Nothing
            TaxAgencySyncTokenAR = Nothing
            TaxAgencyDateTimeCreatedStrAR = Nothing
            TaxAgencyDateTimeModStrAR = Nothing
            TaxAgencyConfirmedAR = Nothing
        End If
        WhereAt = "CVB, Exit "
        CheckTaxAgencyBounds = True
TheExit:
        Exit Function
TheError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check TaxAgency Bounds Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then
            L = 0
            Stop
            Select Case L
                Case 0
                    Resume
                Case 1
                    Return False
                Case 2
                    Resume Next
            End Select
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Resume TheExit
    End Function
    ''' <summary>
    ''' Reads the late-bound name member of pObj into pDat; a missing object, a Nothing name, or an
    ''' object with no such member leaves pDat empty.
    ''' </summary>
    Public Shared Sub QBGetValRN(ByVal pObj As Object, ByRef pDat As String, Optional pDoSpec As Boolean = False, Optional pUCase As Boolean = False)
        pDat = ""
        Try
            If pObj IsNot Nothing AndAlso pObj.name IsNot Nothing Then
                QBGetVal(pObj.name, pDat, pDoSpec:=pDoSpec, pUCase:=pUCase)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same as the name reader but for the value member; a Nothing value still reaches QBGetVal,
    ''' which leaves pDat empty.
    ''' </summary>
    Public Shared Sub QBGetValRV(ByVal pObj As Object, ByRef pDat As String, Optional pDoSpec As Boolean = False, Optional pUCase As Boolean = False)
        pDat = ""
        Try
            If pObj IsNot Nothing Then
                QBGetVal(pObj.value, pDat, pDoSpec:=pDoSpec, pUCase:=pUCase)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies pObj into pDat, as its ToString text when pAsString is set and otherwise as the
    ''' object itself, then upper-cases it when pUCase is set.
    ''' </summary>
    Public Shared Sub QBGetVal(ByVal pObj As Object, ByRef pDat As Object, Optional pAsString As Boolean = False, Optional pDoSpec As Boolean = False, Optional pUCase As Boolean = False)
        pDat = 0
        ' From here on errors are skipped, so a failed copy or conversion leaves pDat with the
        ' last value it was given.
        On Error Resume Next
        pDat = ""
        On Error Resume Next
        ' A Nothing source leaves pDat as the empty string.
        If pObj IsNot Nothing Then
            If pAsString Then
                pDat = pObj.ToString
            Else
                pDat = pObj
            End If
        End If
        If pUCase Then pDat = UCase(pDat)
    End Sub
    ''' <summary>
    ''' Function form of QBGetVal that returns the copied value, or an empty string when pObj is
    ''' Nothing.
    ''' </summary>
    Public Shared Function QBGetValRet(ByVal pObj As Object, Optional ByRef pDat As Object = Nothing, Optional pAsString As Boolean = False, Optional pDoSpec As Boolean = False, Optional pUCase As Boolean = False) As Object
        Dim _
            Obj As Object = Nothing

        QBGetVal(pObj, Obj, pAsString:=pAsString, pDoSpec:=pDoSpec, pUCase:=pUCase)
        Return Obj
    End Function
    ''' <summary>
    ''' Same sizing scheme for the four department arrays, with a default start and step of 10. Here
    ''' pVal also steers the growth branch, and a forced resize can move DepartmentNdx back.
    ''' </summary>
    Public Shared Function CheckDepartmentBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 10, Optional ByRef pIncrVal As Integer = 10, Optional ByRef pVal As Integer = -33, Optional ByRef pForceReDim As Object = False, Optional pMakeNothing As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo TheError

        Dim _
            NewNdx As Integer,
            CurInitVal As Integer

        WhereAt = "CVD, i2=" & NewNdx
        If pVal > 0 Then NewNdx = pVal
        If DepartmentCollection Is Nothing Then DepartmentCollection = New Collection
        If pNew OrElse DepartmentNameAR Is Nothing Then
            ' A fresh start also empties DepartmentCollection so it matches the rebuilt arrays.
            If DepartmentCollection IsNot Nothing Then DepartmentCollection.Clear() Else DepartmentCollection = New Collection
            DepartmentNdx = 0
            CurInitVal = pInitVal
            WhereAt = "CVD, i2=" & NewNdx & "/" & Erd
            ' ReDim without Preserve; the default gives indices 0 to 10.
            ReDim DepartmentNameAR(CurInitVal) : ReDim DepartmentFNAR(CurInitVal)
            ReDim DepartmentIDAR(CurInitVal) : ReDim DepartmentSyncTokenAR(CurInitVal)
        Else
            NewNdx = DepartmentNdx
            If pVal > 0 Then NewNdx = pVal
            CurInitVal = DepartmentNdx + pIncrVal
            ' With step 10, DepartmentNdx 10 against bound 10 grows the arrays to 20, while
            ' DepartmentNdx 8 leaves them alone.
            If NewNdx >= UBound(DepartmentNameAR) OrElse CBool(pForceReDim) Then
                If CBool(pForceReDim) OrElse (NewNdx > CurInitVal) Then CurInitVal = NewNdx
                If CBool(pForceReDim) Then
                    ' With a forced resize and pVal 5 while DepartmentNdx is 8, the index drops to
                    ' 5 and the arrays are cut to indices 0 to 5.
                    If pVal >= 0 AndAlso pVal < DepartmentNdx Then
                        DepartmentNdx = pVal
                    End If
                End If
                WhereAt = "CVD, pForceReDim " & CurInitVal
                ' This -1 bound applies only in the growth branch; the arrays are released just
                ' below in either case.
                If pMakeNothing Then CurInitVal = -1

                ReDim Preserve DepartmentNameAR(CurInitVal) : ReDim Preserve DepartmentFNAR(CurInitVal)
                ReDim Preserve DepartmentIDAR(CurInitVal) : ReDim Preserve DepartmentSyncTokenAR(CurInitVal)
            End If
        End If
        If pMakeNothing Then
            DepartmentNameAR = Nothing : DepartmentFNAR = Nothing
            DepartmentIDAR = Nothing : DepartmentSyncTokenAR = Nothing
            ' ThisDepartmentNdx is reset to -999 along with the arrays, an index that cannot
            ' address any element.
            ThisDepartmentNdx = -999
        End If
        WhereAt = "CVD, Exit "
        CheckDepartmentBounds = True
TheExit:
        Exit Function
TheError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Department Bounds Err=" & Ern & " " & Erd & " " & WhereAt
        ' This handler offers no choice of outcome: after Stop it only retries the failing
        ' statement.
        If MyTesting Then
            L = 0
            Stop
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Resume TheExit
    End Function
    ''' <summary>
    ''' Deletes record pNdx from all four department arrays and the matching collection item,
    ''' joining the reason text each array removal hands back into pOutReason.
    ''' </summary>
    Public Shared Function RemoveDepartmentEntry(pNdx As Integer, Optional ByRef pOutReason As String = "") As Boolean
        Dim _
            val1 As String = "",
            val2 As String = "",
            val3 As String = "",
            v4 As String = "",
            v5 As String = "",
            v6 As String = ""
        pOutReason = ""
        ' An index outside DepartmentNameAR removes nothing and leaves pOutReason empty.
        If pNdx > -1 AndAlso pNdx < DepartmentNameAR.Length Then
            DepartmentNameAR = RemoveFromSTRArray(DepartmentNameAR, pNdx, val1)
            DepartmentFNAR = RemoveFromSTRArray(DepartmentFNAR, pNdx, v4)
            DepartmentIDAR = RemoveFromSTRArray(DepartmentIDAR, pNdx, v5)
            DepartmentSyncTokenAR = RemoveFromSTRArray(DepartmentSyncTokenAR, pNdx, v6)
            ' Collection items are numbered from 1, so array index 0 is item 1; this relies on the
            ' collection holding one item per array entry in the same order.
            DepartmentCollection.Remove(pNdx + 1)
            ' With no reasons the text is "///", which is non-empty and strips to empty.
            pOutReason = val1 & "/" & v4 & "/" & v5 & "/" & v6
        End If
        ' The result is True only when an entry was removed and no array gave a reason. An index
        ' out of range removes nothing and yields False.
        RemoveDepartmentEntry = pOutReason <> "" AndAlso pOutReason.Replace("/", "") = ""
        ' Logs the result and the joined reasons whether or not anything was removed.
        fnDebug("Remove Department Entry exit " & RemoveDepartmentEntry & " " & pOutReason, 5, False, True, True, False, False)
    End Function
End Class
