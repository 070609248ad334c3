' Keeps shared, parallel in-memory arrays of company currencies and QuickBooks employees so
' lookups can often skip a query to the service. CheckCompanyCurrencyBounds and
' CheckEmployeeBounds create, reset, grow, shrink or drop those arrays, and AddEmployeeToAR writes
' one Employee into the slot at EmployeeNdx and advances it. EmployeesCopyAllToARfromList resets
' the employee arrays and refills them from a list. GetEmployeeNdx searches the cache by id,
' account number or name, can query through QBAPIEmployeeQuerySub and append the hit, and returns
' the slot or a negative value. All arrays of one group are resized together because one index
' addresses the same record in each; Option Compare Text makes = and <> on strings ignore case
' here, while Array.IndexOf still matches exactly.
Option Compare Text
Imports System.Web
Imports DevDefined.OAuth.Consumer
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter


Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Utility
Imports System.ServiceModel
Imports System.Collections.ObjectModel


Partial Public Class QBAPIV3Cl

#Region "Company Currencies"
#End Region ' Company Currencies

#Region "Employees"
#End Region

#Region "Company Currency AR"
    ''' <summary>
    ''' Makes sure the currency arrays have room for the slot at CompanyCurrencyNdx, or at pVal when
    ''' it is positive. On pNew, or when the arrays do not exist yet, they are rebuilt empty with
    ''' upper bound pInitVal and the index restarts at 0. Otherwise they grow only once the checked
    ''' index reaches the last slot: with CompanyCurrencyNdx 10, UBound 10 and pIncrVal 10 they
    ''' become 0 To 20 and keep their contents.
    ''' </summary>
    Public Shared Function CheckCompanyCurrencyBounds(Optional ByRef pNew As Boolean = False,
                                          Optional ByRef pInitVal As Integer = 10, Optional ByRef pIncrVal As Integer = 10,
                                          Optional ByRef pVal As Integer = -33,
                                          Optional ByRef pForceReDim As Object = False,
                                          Optional pMakeNothing As Boolean = False,
    Optional ByRef pOutReason As String = "") As Boolean
        Dim I2 As Integer
        On Error GoTo MyErrorHandler
        WhereAt = "CVD, i2=" & I2
        If pVal > 0 Then I2 = pVal
        If CompanyCurrencyCollection Is Nothing Then
            CompanyCurrencyCollection = New Collection
        End If

        If pNew OrElse CompanyCurrencyNameAR Is Nothing Then
            If CompanyCurrencyCollection IsNot Nothing Then
                CompanyCurrencyCollection.Clear()
            Else
                CompanyCurrencyCollection = New Collection
            End If

            CompanyCurrencyNdx = 0
            Dim mUpperBound As Integer = pInitVal
            WhereAt = "CVD, i2=" & I2 & "/" & Erd
            ' ReDim without Preserve drops every cached entry; pInitVal is an upper bound, so the
            ' default 10 gives 11 slots.
            ReDim CompanyCurrencyNameAR(mUpperBound)
            ReDim CompanyCurrencyFNAR(mUpperBound)
            ReDim CompanyCurrencyIDAR(mUpperBound)
            ReDim CompanyCurrencyCodeAR(mUpperBound)
            ReDim CompanyCurrencySyncTokenAR(mUpperBound)
            ReDim CompanyCurrencyActiveBolAR(mUpperBound)
            ReDim CompanyCurrencyActiveBolAR(mUpperBound)
        Else
            I2 = CompanyCurrencyNdx
            If pVal > 0 Then I2 = pVal
            Dim mUpperBound As Integer = CompanyCurrencyNdx + pIncrVal

            ' The test is >=, so growth happens as soon as the index reaches the last slot, and
            ' the slot being written next always exists.
            If I2 >= UBound(CompanyCurrencyNameAR) OrElse pForceReDim Then
                ' A forced resize, or a pVal beyond the planned size, makes the checked index
                ' itself the new upper bound, so pForceReDim can also shrink the arrays.
                If pForceReDim OrElse I2 > mUpperBound Then mUpperBound = I2
                ' When a forced resize goes below the current count, the index is pulled back so
                ' it stays inside the new bounds.
                If pForceReDim AndAlso I2 < CompanyCurrencyNdx Then CompanyCurrencyNdx = I2
                WhereAt = "CVD, pForceReDim " & mUpperBound
                ' An upper bound of -1 yields empty arrays; they are then set to Nothing just
                ' below.
                If pMakeNothing Then mUpperBound = -1
                ReDim Preserve CompanyCurrencyNameAR(0 To mUpperBound)
                ReDim Preserve CompanyCurrencyFNAR(0 To mUpperBound)
                ReDim Preserve CompanyCurrencyIDAR(0 To mUpperBound)
                ReDim Preserve CompanyCurrencyCodeAR(0 To mUpperBound)
                ReDim Preserve CompanyCurrencySyncTokenAR(0 To mUpperBound)
                ReDim Preserve CompanyCurrencyActiveBolAR(0 To mUpperBound)
                ReDim Preserve CompanyCurrencyActiveBolAR(0 To mUpperBound)
            End If
        End If

        ' After this, the next call without pNew finds the name array Nothing and rebuilds all
        ' arrays from scratch.
        If pMakeNothing Then
            CompanyCurrencyNameAR = Nothing
            CompanyCurrencyFNAR = Nothing
            CompanyCurrencyCodeAR = Nothing
            CompanyCurrencyIDAR = Nothing
            CompanyCurrencySyncTokenAR = Nothing
            CompanyCurrencyActiveBolAR = Nothing
            ThisCurrencyNdx = -999
        End If
        WhereAt = "CVD, Exit "
        Return True
ExitHere:
        Exit Function
' Under MyTesting, Stop breaks into the debugger and L is set there: 0 retries the failing line, 1
' returns False, 2 continues at the next line. Otherwise the message goes to pOutReason and
' DoErrorsNoReturn, and Resume ExitHere leaves with the default result False.
MyErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Currency Bounds Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then
            L = 0
            Stop
            Select Case L
                Case 0
                    Resume
                Case 1 : Return False
                Case 2 : Resume Next
                Case Else : Resume
            End Select
        End If
        pOutReason = Msg
        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Resume ExitHere
    End Function

#End Region ' Company Currency AR

    ''' <summary>
    ''' Returns the slot of an employee in the cached arrays, or a negative value, and fills the
    ''' output parameters from the cache or from a fetched Employee. Keys are tried in order: pId,
    ''' else pAccntNo, else pName exactly and then ignoring case. pDoQueryAlways queries the service
    ''' even after a cache hit; pDoQueryIfNotInNdx queries only on a miss and appends the result
    ''' through AddEmployeeToAR.
    ''' </summary>
    Public Shared Function GetEmployeeNdx(pName As String, Optional pDoQueryAlways As Boolean = False,
        Optional pDoQueryIfNotInNdx As Boolean = True, Optional ByRef pOutRetObj As Employee = Nothing,
        Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "",
                                          Optional pId As String = "", Optional ByRef pOutName As String = "",
                                          Optional pAccntNo As String = "", Optional pDoStartingWith As Boolean = False, Optional pEndingWildCard As Boolean = False,
                                          Optional ByRef pOutReason As String = "") As Integer
        Dim I2 As Integer
        Dim mUB As Integer
        Dim mS As String = ""
        Dim mS2 As String = ""
        Dim mS3 As String = ""
        Dim mS4 As String = ""
        Dim mS5 As String = ""
        Dim mS6 As String = ""
        Dim mI As Integer = -3
        Dim mRetObjList As List(Of Employee) = Nothing
        ' -20 is what the caller gets back when id, name and account number are all blank.
        mI = -20
        ' Outputs are cleared first, so a failed lookup does not hand back values from an earlier
        ' call.
        pOutReason = ""
        pOutRetObj = Nothing
        pOutId = ""
        pOutSyncToken = ""
        pOutName = ""
        Try
            fnDebug("Get Employee Ndx " & pName & " " & pDoQueryAlways & " " & pDoQueryIfNotInNdx, 5, False, True, True, False, False)

            If pName = "" AndAlso pId = "" AndAlso pAccntNo = "" Then
                pOutReason = "Blank Name and id"
                GoTo GetOut
            End If


            ' Builds the employee arrays (upper bound 10) on first use so the IndexOf calls below
            ' have arrays to search.
            If EmployeeNameAR Is Nothing Then
                Call CheckEmployeeBounds(True, 10, 20, -33, False)
            End If

            If pId <> "" Then
                ' The id must match exactly; on a hit pName is replaced with the cached
                ' EmployeeFNameAR value, which the later name steps and queries then use.
                mI = Array.IndexOf(EmployeeIDAR, pId)
                If mI < 0 Then
                Else
                    pName = EmployeeFNameAR(mI)
                End If
            Else
                pAccntNo = Trim(pAccntNo)
                If pAccntNo <> "" Then
                    ' Account numbers are tried exactly, then upper-cased, then by a scan
                    ' comparing upper-cased values; that scan has no Exit For, so the last
                    ' matching slot wins, and it also sets pOutName.
                    mI = Array.IndexOf(EmployeeAccntNoAR, pAccntNo)
                    If mI >= 0 Then
                    Else
                        mI = Array.IndexOf(EmployeeAccntNoAR, pAccntNo.ToUpper)
                    End If
                    If mI >= 0 Then
                    Else
                        mS3 = UCase(pAccntNo)
                        I2 = -1
                        For Each mS In EmployeeAccntNoAR
                            I2 += 1
                            If UCase(mS) = mS3 Then
                                mI = I2
                                pOutName = EmployeeFNameAR(mI)
                            End If
                        Next
                    End If
                Else
                    If pName <> "" Then
                        mI = Array.IndexOf(EmployeeNameAR, pName)
                    ElseIf pAccntNo = "" Then
                        mI = Array.IndexOf(EmployeeAccntNoAR, pAccntNo)
                    End If
                End If
            End If

            If mI >= 0 Then
            Else
                If mI < 0 Then
                    If pName = "" Then GoTo GetOut
                    ' pName stays upper-cased from here on, so any query below is sent the
                    ' upper-cased name.
                    pName = UCase(pName)
                    ' This scan covers every slot, including unused ones past EmployeeNdx; an
                    ' empty slot gives an empty string, which cannot equal the non-blank pName.
                    For I2 = 0 To EmployeeNameAR.Length - 1
                        If pName = UCase(EmployeeNameAR(I2)) Then
                            mI = I2
                            ' With pDoQueryAlways the hit is kept and the loop ends, so the query
                            ' below still runs and refreshes the cached sync token.
                            If pDoQueryAlways Then
                            Else
                                ' A cached name match returns the index right away. This skips the
                                ' output block at the end, so pOutId, pOutSyncToken and pOutName
                                ' are filled here from the cache.
                                pOutId = EmployeeIDAR(mI)
                                pOutSyncToken = EmployeeSyncTokenAR(mI)
                                pOutName = EmployeeFNameAR(mI)
                                GoTo GetOut
                            End If
                            Exit For
                        End If
                    Next
                End If
            End If
            If mI < 0 Then
                mI = Array.IndexOf(EmployeeNameAR, pName)
            End If

            ' The first query result becomes the answer, and a cached slot gets its SyncToken
            ' refreshed; an empty result returns -500 even when the cache had a hit.
            If pDoQueryAlways Then
                ' Get the Employee from QBO
                mRetObjList = QBAPIEmployeeQuerySub(pName, mS4, mS5, Nothing, mS6, pOutReason)

                If aIsNothingOrEmpty(mRetObjList, "") Then
                    mI = -500
                    GoTo GetOut
                Else
                    pOutRetObj = mRetObjList.Item(0)
                    If mI > -1 Then EmployeeSyncTokenAR(mI) = pOutRetObj.SyncToken
                End If
            End If

            ' Scans only the filled slots 0 To EmployeeNdx - 1; a hit replaces any index found
            ' earlier with the first matching slot.
            mS = Trim(UCase(pName))
            If mS <> "" Then
                mUB = EmployeeNdx - 1
                For I2 = 0 To mUB
                    If mS = UCase(EmployeeNameAR(I2)) Then
                        mI = I2
                        Exit For
                    End If
                Next

                If mI >= 0 Then
                Else
                    'Get, and add if it is there.
                    If pDoQueryIfNotInNdx Then
                        mRetObjList = QBAPIEmployeeQuerySub(pName, mS4, mS5, Nothing, mS6, pOutReason)

                        If aIsNothingOrEmpty(mRetObjList, "") Then
                            mI = -1
                            GoTo GetOut
                        Else
                            ' If AddEmployeeToAR returns False, the function returns the
                            ' still-negative index.
                            If AddEmployeeToAR(mRetObjList.Item(0), True, True, pOutReason) Then
                            Else
                                If RetB = 2 Then GoTo GetOut 'coming back with duplicate
                                GoTo GetOut
                            End If
                            ' After the scan above runs to its end without a match, I2 equals the
                            ' old EmployeeNdx, the slot AddEmployeeToAR just wrote. Example: with
                            ' EmployeeNdx 5 the loop leaves I2 at 5, the employee lands in slot 5,
                            ' and mI becomes 5 with EmployeeNdx 6, the value AddEmployeeToAR
                            ' already set.
                            mI = I2
                            EmployeeNdx = I2 + 1
                            pOutRetObj = mRetObjList.Item(0)
                            pOutId = pOutRetObj.Id
                            pOutSyncToken = pOutRetObj.SyncToken
                            pOutName = pOutRetObj.FullyQualifiedName
                            GoTo GetOut
                        End If
                    End If 'If pDoQueryIfNotInNdx Then
                End If
            End If
            If mI < 0 Then
                If pDoQueryIfNotInNdx AndAlso pName <> "" Then
                    mRetObjList = QBAPIEmployeeQuerySub(pName, mS4, mS5, Nothing, mS6, pOutReason)

                    If aIsNothingOrEmpty(mRetObjList, "") Then
                        mI = -1
                        GoTo GetOut
                    Else
                        pOutRetObj = mRetObjList.Item(0)
                        If AddEmployeeToAR(mRetObjList.Item(0), True, True, pOutReason) Then
                        Else
                            GoTo GetOut
                        End If
                        mI = I2
                        EmployeeNdx = I2 + 1
                    End If
                End If
            End If
            ' Cached values are used only when nothing was fetched; a fetched Employee wins so the
            ' caller sees its current Id, SyncToken and FullyQualifiedName.
            If mI >= 0 Then
                If pOutRetObj Is Nothing Then
                    pOutId = EmployeeIDAR(mI)
                    pOutSyncToken = EmployeeSyncTokenAR(mI)
                    pOutName = EmployeeFNameAR(mI)
                Else
                    pOutId = pOutRetObj.Id
                    pOutSyncToken = pOutRetObj.SyncToken
                    pOutName = pOutRetObj.FullyQualifiedName
                End If
            End If

        Catch ex As Exception
            ' Errors are reported and then fall through to GetOut, so the caller gets whatever
            ' index had been reached, with pOutReason holding the message and any inner exception
            ' message.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Get Employee Ndx Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            mS2 = Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            Call DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try

GetOut:
        fnDebug("Get Employee Ndx exit " & mI & " " & pOutReason, 5, False, True, True, False, False)
        Return mI
    End Function

    ''' <summary>
    ''' Writes one Employee into the slot at EmployeeNdx and advances EmployeeNdx by one, an
    ''' increment GetEmployeeNdx relies on. Returns False with a reason when pEmployee is Nothing.
    ''' </summary>
    Public Shared Function AddEmployeeToAR(pEmployee As Employee, Optional pConfirm As Boolean = True,
                                          Optional pAddToCol As Boolean = True,
                                          Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo MyErrorHandler
        If pEmployee Is Nothing Then
            pOutReason = "Employee object is nothing"
        Else
            ' Grows the arrays once EmployeeNdx reaches the last slot and creates
            ' EmployeeCollection if needed, which the Contains call below depends on.
            Call CheckEmployeeBounds(False, 20, 20, -33, False)
            ' FullyQualifiedName is the cache key, with DisplayName as the fallback when it is
            ' empty.
            EmployeeNameAR(EmployeeNdx) = pEmployee.FullyQualifiedName
            If EmployeeNameAR(EmployeeNdx) = "" Then
                EmployeeNameAR(EmployeeNdx) = pEmployee.DisplayName
            End If
            EmployeeIDAR(EmployeeNdx) = pEmployee.Id
            EmployeeSyncTokenAR(EmployeeNdx) = pEmployee.SyncToken
            QBGetVal(pEmployee.EmployeeNumber, EmployeeAccntNoAR(EmployeeNdx), False, False, False)
            If pAddToCol Then
                ' Keys in a Visual Basic Collection ignore case, so names differing only in case
                ' count as duplicates. A duplicate is left out of the collection, but its array
                ' slot is still written, EmployeeNdx still advances and the result is still True,
                ' with pOutReason set.
                If Not EmployeeCollection.Contains(EmployeeNameAR(EmployeeNdx)) Then
                    EmployeeCollection.Add(pEmployee, EmployeeNameAR(EmployeeNdx))
                Else
                    pOutReason = "Employee already in collection " & EmployeeNameAR(EmployeeNdx)
                End If
            End If
            EmployeeNdx += 1
            AddEmployeeToAR = True
        End If

        If Not AddEmployeeToAR OrElse pOutReason <> "" Then fnDebug("Add Employee To AR exit " & AddEmployeeToAR & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

' Under MyTesting the debugger sets L: 0 retries, 1 returns the current result, 2 goes on.
' Otherwise the error is reported and the function ends with AddEmployeeToAR as it stood when the
' error happened.
MyErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Employee To AR Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            Select Case L
                Case 0 : Resume
                Case 1 : Return AddEmployeeToAR
                Case 2 : Resume Next
            End Select
        End If
        pOutReason = Msg
        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
    End Function 'AddEmployeeToAR
    ''' <summary>
    ''' Same scheme as the currency version for the seven employee arrays, but growth is measured
    ''' from the checked index: with EmployeeNdx 20, UBound 20 and pIncrVal 20 the arrays become 0
    ''' To 40. pForceReDim sets the upper bound to exactly EmployeeNdx or a positive pVal; with pVal
    ''' 5 and EmployeeNdx 12 the arrays become 0 To 5 and EmployeeNdx becomes 5.
    ''' </summary>
    Public Shared Function CheckEmployeeBounds(Optional ByRef pNew As Boolean = False,
                                          Optional ByRef pInitVal As Integer = 20, Optional ByRef pIncrVal As Integer = 20,
                                          Optional ByRef pVal As Integer = -33,
                                          Optional ByRef pForceReDim As Boolean = False, Optional pMakeNothing As Boolean = False) As Boolean
        Dim I2 As Integer
        Dim mUB As String = ""
        Dim mBExit As Boolean = True
        On Error GoTo MyErrorHandler

        I2 = EmployeeNdx
        If pVal > 0 Then I2 = pVal
        If EmployeeCollection Is Nothing Then
            EmployeeCollection = New Collection
        End If

        ' A reset restarts EmployeeNdx at 0 and clears EmployeeCollection. Names keyed
        ' there before the reset are no longer seen as present by AddEmployeeToAR.
        If pNew OrElse EmployeeNameAR Is Nothing Then
            EmployeeCollection.Clear()
            EmployeeNdx = 0
            Dim mUpperBound As Integer = pInitVal
            ' pInitVal is an upper bound, so the arrays get pInitVal + 1 empty slots.
            ReDim EmployeeNameAR(mUpperBound)
            ReDim EmployeeFNameAR(mUpperBound)
            ReDim EmployeeLNameAR(mUpperBound)
            ReDim EmployeeMNameAR(mUpperBound)
            ReDim EmployeeIDAR(mUpperBound)
            ReDim EmployeeSyncTokenAR(mUpperBound)
            ReDim EmployeeAccntNoAR(mUpperBound)
        Else
            If I2 >= UBound(EmployeeNameAR) OrElse pForceReDim Then
                ' Shrinking drops records above the new bound from the arrays only;
                ' EmployeeCollection keeps their keys.
                If pForceReDim AndAlso I2 < EmployeeNdx Then EmployeeNdx = I2
                Dim mUpperBound As Integer = I2 + pIncrVal
                If pForceReDim OrElse I2 > mUpperBound Then mUpperBound = I2

                ReDim Preserve EmployeeNameAR(0 To mUpperBound)
                ReDim Preserve EmployeeFNameAR(0 To mUpperBound)
                ReDim Preserve EmployeeLNameAR(0 To mUpperBound)
                ReDim Preserve EmployeeMNameAR(0 To mUpperBound)
                ReDim Preserve EmployeeIDAR(0 To mUpperBound)
                ReDim Preserve EmployeeSyncTokenAR(0 To mUpperBound)
                ReDim Preserve EmployeeAccntNoAR(0 To mUpperBound)
            End If
        End If

        ' After this, the next call without pNew finds EmployeeNameAR Nothing and rebuilds the
        ' arrays, which also clears EmployeeCollection.
        If pMakeNothing Then
            EmployeeNameAR = Nothing
            EmployeeFNameAR = Nothing
            EmployeeLNameAR = Nothing
            EmployeeMNameAR = Nothing
            EmployeeIDAR = Nothing
            EmployeeSyncTokenAR = Nothing
            EmployeeAccntNoAR = Nothing
            EmployeeNdx = 0
            ThisEmployeeNdx = -999
        End If

        Return True
' Return True above keeps normal runs out of this handler. Under MyTesting, L 0 retries, 1 resumes
' at the next line and 2 returns False; otherwise the error is reported and False is returned.
MyErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Employee Bounds Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            Select Case L
                Case 0 : Resume
                Case 1 : Resume Next
                Case 2 : Return False
            End Select
        End If
        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Return False
    End Function


    ''' <summary>
    ''' Rebuilds the employee cache from a list: the arrays are reset with one slot per entry plus
    ''' one spare, then each employee is added through EmployeeAdd2ArrayFromObj. The first failure
    ''' stops the copy and returns False, leaving the entries added so far in place. pEmpList must
    ''' not be Nothing, since its Count is read outside any error handling; an empty list gives
    ''' one-slot arrays and True.
    ''' </summary>
    Public Shared Function EmployeesCopyAllToARfromList(pEmpList As List(Of Employee), Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        Dim mS As String = "Employees Copy All to AR from List Entry "
        fnDebug(mS, 5, False, True, True, False, False)
        Call CheckEmployeeBounds(True, pEmpList.Count, 20, -33, False)
        For Each mEmp In pEmpList
            If EmployeeAdd2ArrayFromObj(mEmp, pOutReason) Then
            Else
                GoTo GetOut
            End If
        Next
        EmployeesCopyAllToARfromList = True
GetOut:
        mS = "Employees Copy All to AR from List Exit " & EmployeesCopyAllToARfromList & " " & pOutReason
        fnDebug(mS, 5, False, True, True, False, False)
    End Function
End Class
