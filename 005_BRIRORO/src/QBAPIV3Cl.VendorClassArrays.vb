' Keeps parallel shared arrays of QuickBooks accounts, vendors and classes, where each index is
' one record across every array of its kind. FindAccountByNum matches an account number against
' AccountNumAR and reads the ID at the same index. AddVendorToArray copies one Vendor into a
' vendor slot and can register its name in VendorCollection. ClassRemoveEntry and CheckClassBounds
' shrink or grow all five class arrays together so they stay aligned. Failures go to fnDebug or
' DoErrorsNoReturn and are reported through pOutReason instead of being thrown.
Option Compare Text
Imports Intuit.Ipp.Data

Partial Public Class QBAPIV3Cl
    ''' <summary>
    ''' Returns the stored account number with its stored casing, or "" if there is no match;
    ''' pOutFndNdx stays -9 when the input is empty or there are no accounts.
    ''' </summary>
    Private Shared Function FindAccountByNum(ByVal pNum As String, Optional ByRef pOutFndNdx As Integer = -4, Optional ByRef pOutFndId As Integer = -4, Optional ByRef pOutReason As String = "") As String
        Dim L As Integer
        Dim UCaseNum, [TO], RV As String
        [TO] = ""
        RV = ""
        pOutReason = ""
        pOutFndNdx = -9
        Try
            pNum = Trim(pNum)
            ' A colon path keeps only its last segment, so "Expenses:Travel:6010" is searched as
            ' "6010".
            Dim CardSplit() As String = pNum.Split(":"c)
            If CardSplit.Length > 1 Then pNum = Trim(CardSplit.Last)
            If pNum = "" Then
                pOutReason = "No Number"
                Exit Try
            End If
            ' Needs a loaded array and AccountNdx of at least 1; otherwise the reason is set and
            ' nothing is searched.
            If AccountNumAR Is Nothing OrElse AccountNdx < 1 Then
                pOutReason = "No accounts "
                Exit Try
            End If
            UCaseNum = pNum.ToUpper
            ' Array.IndexOf compares with Equals, so this first pass is an exact, case-sensitive
            ' match that Option Compare Text does not change.
            pOutFndNdx = Array.IndexOf(AccountNumAR, pNum)
            If pOutFndNdx > -1 Then GoTo FoundIt
            If pOutFndNdx < 0 Then L = Array.IndexOf(AccountNumAR, UCaseNum)
            If pOutFndNdx > -1 Then GoTo FoundIt
            ' The fallback scans every slot and skips empty ones; the first case-insensitive match
            ' wins, so with duplicates the lowest index is used.
            For L = 0 To AccountNumAR.Length - 1
                If AccountNumAR(L) <> "" AndAlso AccountNumAR(L).ToUpper = UCaseNum Then
                    pOutFndNdx = L
                    Exit For
                End If
            Next
            If pOutFndNdx > -1 Then GoTo FoundIt
            ' On no match the reason stays empty and pOutFndNdx keeps the -1 from IndexOf, so
            ' callers must test RV or the index rather than the reason.
            Exit Try
FoundIt:
            If pOutFndNdx > -1 Then
                RV = AccountNumAR(pOutFndNdx)
                ' CInt throws on a non-numeric ID; the Catch then replaces the reason, but the
                ' number already put in RV is still returned.
                pOutFndId = CInt(AccountIDAR(pOutFndNdx))
            Else
                pOutReason &= " Fnd ndx < 0 "
            End If
        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Find Account By Num Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            [TO] = Right(ex.StackTrace, 20)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
        fnDebug("Find Account By Num exit " & RV & " reason=" & pOutReason & " fnd ndx=" & pOutFndNdx, 5, False, True, True, False, False)
        Return RV
    End Function

    ''' <summary>
    ''' Adds a new vendor at VendorNdx, or overwrites the slot given by a pNdx of 0 or more; it
    ''' returns False only for Nothing or an exception.
    ''' </summary>
    Public Shared Function AddVendorToArray(ByVal pVendor As Intuit.Ipp.Data.Vendor, Optional ByVal pConfirm As Boolean = True,
            Optional ByVal pAddToCollection As Boolean = True, Optional ByVal pNdx As Integer = -3, Optional ByRef pOutReason As String = "") As Boolean
        Dim RV As Boolean
        Dim ThisNam, [TO], ThisId As String
        Dim Fnd As Integer : Dim UseNdx As Integer = VendorNdx
        Try
            If pNdx > -1 Then UseNdx = pNdx
            If pVendor Is Nothing Then pOutReason = "Vendor is nothing " : GoTo DoneWithFunction
            ' Grows the vendor arrays before any write, so UseNdx = VendorNdx has a slot to fill.
            CheckVendorBounds(False, 2000, 1000, -33, False, False, "")
            Fnd = Array.IndexOf(VendorFNAR, pVendor.DisplayName)
            ' A duplicate display name is only noted; the vendor is still written and RV still
            ' becomes True.
            If Fnd >= 0 Then
                pOutReason = "Vendor already in array "
            End If
            ' FullyQualifiedName is preferred over DisplayName, and the same text goes into both
            ' name arrays.
            If pVendor.FullyQualifiedName IsNot Nothing Then
                VendorNameAR(UseNdx) = pVendor.FullyQualifiedName
            Else
                VendorNameAR(UseNdx) = pVendor.DisplayName
            End If
            ThisNam = VendorNameAR(UseNdx)
            VendorFNAR(UseNdx) = VendorNameAR(UseNdx)
            VendorIDAR(UseNdx) = pVendor.Id
            ThisId = VendorIDAR(UseNdx)
            VendorSyncTokenAR(UseNdx) = pVendor.SyncToken
            ' A vendor without MetaData throws here and is reported through the Catch with RV
            ' False.
            If pVendor.MetaData.CreateTimeSpecified Then VendorDateTimeCreatedStrAR(UseNdx) = CStr(pVendor.MetaData.CreateTime)
            If pVendor.MetaData.LastUpdatedTimeSpecified Then VendorDateTimeCreatedStrAR(UseNdx) = CStr(pVendor.MetaData.LastUpdatedTime)
            VendorConfirmedAR(UseNdx) = pConfirm
            QBGetValRN(pVendor.CurrencyRef, VendorCurrencyNameAR(UseNdx), False, False)
            QBGetVal(pVendor.TaxIdentifier, VendorTaxIDAR(UseNdx), False, False, False)
            QBGetVal(pVendor.AcctNum, VendorAccntNoAR(UseNdx), False, False, False)
            If pVendor.TermRef IsNot Nothing Then
                QBGetValRN(pVendor.TermRef, VendorTermsAR(UseNdx), False, False)
                QBGetValRV(pVendor.TermRef, VendorTermsIdAR(UseNdx), False, False)
            End If
            ' VendorCollection is keyed by the name in VendorFNAR; Contains looks up that key, so
            ' an existing key is reported instead of raising a duplicate-key error.
            If pAddToCollection Then
                If Not VendorCollection.Contains(VendorFNAR(UseNdx)) Then
                    VendorCollection.Add(pOutReason, VendorFNAR(UseNdx))
                Else
                    pOutReason &= "Vendor already in collection " & VendorFNAR(UseNdx)
                End If
            End If

            ' Only appends advance VendorNdx; an overwrite at pNdx leaves the counter alone, and a
            ' failed add never advances it.
            If pNdx < 0 Then
                VendorNdx += 1
            End If
            RV = True
        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Add Vendor To AR Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            [TO] = Right(ex.StackTrace, 20)
            If MyTesting AndAlso ex.StackTrace IsNot Nothing Then pOutReason &= " " & ex.StackTrace.ToString
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
DoneWithFunction:
        ' Logs failures and also successful adds that noted a duplicate.
        If Not RV OrElse pOutReason <> "" Then
            fnDebug("Add Vendor To AR exit " & RV & " " & pOutReason & " Name=" & ThisNam & " id=" & ThisId & " pNdx=" & pNdx & " VendNdx=" & VendorNdx, 5, False, True, True, False, False)
        End If
        Return RV
    End Function

    ''' <summary>
    ''' Removes index pNdx from all five class arrays so their positions stay matched; ClassNdx is
    ''' not changed here. If one call throws, the arrays already shortened stay shortened.
    ''' </summary>
    Public Shared Function ClassRemoveEntry(ByVal pNdx As Integer, Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        Dim RV As Boolean
        Try
            ClassNameAR = RemoveFromSTRArray(ClassNameAR, pNdx, pOutReason)
            ClassFNAR = RemoveFromSTRArray(ClassFNAR, pNdx, pOutReason)
            ClassIDAR = RemoveFromSTRArray(ClassIDAR, pNdx, pOutReason)
            ClassSyncTokenAR = RemoveFromSTRArray(ClassSyncTokenAR, pNdx, pOutReason)
            ClassConfirmedAR = RemoveFromBolArray(ClassConfirmedAR, pNdx, pOutReason)
            RV = True
        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Class Remove Entry Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim MyTrace As String = Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
        fnDebug("Class Remove Entry Exit " & RV & " " & pOutReason, 5, False, True, True, False, False)
        Return RV
    End Function

    ''' <summary>
    ''' Returns True after making sure the five class arrays can hold index ClassNdx, or pVal when
    ''' it is positive.
    ''' </summary>
    Public Shared Function CheckClassBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 50, Optional ByRef pIncrVal As Integer = 20,
            Optional ByRef pVal As Integer = -33, Optional ByRef pForceReDim As Boolean = False, Optional ByVal pMakeNothing As Boolean = False) As Boolean
        Dim DateFormat As String = ""
        Dim NewUbnd, ExistingUpperBound As Integer
        On Error GoTo TheEnd
        ExistingUpperBound = ClassNdx
        If pVal > 0 Then ExistingUpperBound = pVal
        'Assume bounds are lower than existing values, otherwise raise bounds by increment specified
        If pNew OrElse ClassNameAR Is Nothing Then
            ClassListOf = New List(Of [Class])
            ClassNdx = 0
            NewUbnd = pInitVal
            ReDim ClassNameAR(NewUbnd) : ReDim ClassFNAR(NewUbnd) : ReDim ClassIDAR(NewUbnd) : ReDim ClassSyncTokenAR(NewUbnd) : ReDim ClassConfirmedAR(NewUbnd)
        ElseIf ExistingUpperBound >= UBound(ClassNameAR) OrElse pForceReDim Then
            NewUbnd = ExistingUpperBound + pIncrVal
            ' With pForceReDim the size becomes exactly ExistingUpperBound, which can shrink the
            ' arrays: pVal 30 with ClassNdx 40 cuts them to an upper bound of 30 and sets ClassNdx
            ' to 30.
            If pForceReDim OrElse ExistingUpperBound > NewUbnd Then NewUbnd = ExistingUpperBound
            If pForceReDim AndAlso pVal > 0 AndAlso pVal < ClassNdx Then
                ClassNdx = pVal
            End If
            ReDim Preserve ClassNameAR(NewUbnd) : ReDim Preserve ClassFNAR(NewUbnd) : ReDim Preserve ClassIDAR(NewUbnd) : ReDim Preserve ClassSyncTokenAR(NewUbnd) : ReDim Preserve ClassConfirmedAR(NewUbnd)
        End If
        ' Runs after any resize and drops all five arrays without resetting ClassNdx; the next
        ' call without pNew then reallocates at pInitVal.
        If pMakeNothing Then
            ClassNameAR = Nothing : ClassFNAR = Nothing : ClassIDAR = Nothing : ClassSyncTokenAR = Nothing : ClassConfirmedAR = Nothing : ThisClassNdx = -999
        End If
        Return True
TheEnd:
        ' In testing, execution breaks here and by default Resume retries the failing statement;
        ' otherwise the error is shown and False is returned.
        Ern = Err.Number : Erd = Err.Description : Msg = "Check Class Bounds Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0 : Stop : If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 2 Then Return False
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Return False
    End Function

End Class
