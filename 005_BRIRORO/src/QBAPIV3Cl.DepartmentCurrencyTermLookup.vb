' Finds the slot of a department, company currency or term in class-level parallel arrays that
' hold the name, full name, id and sync token of each record. It searches by id, code or name and,
' when allowed, queries the Intuit IPP data service through the QuerySub helpers, appending what
' comes back. Each lookup returns a non-negative index or a negative status: -20 for blank input
' or unusable arrays, -1 for not found, -500 when a forced query returned nothing, plus a few
' method-specific codes. The append helpers write one record at the counter slot and advance the
' counter, so the counter must always point one past the last filled slot. Option Compare Text
' makes each = string test here ignore case, while Array.IndexOf stays case-sensitive, so each
' lookup tries IndexOf first and then a loop.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Web
Imports Intuit.Ipp.Data

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.DataService


Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns the slot of a department, searching by pId when one is given and otherwise by name;
    ''' on a miss it may query the service. pOutReason carries the text behind a negative result.
    ''' </summary>
    Public Shared Function GetDepartmentNdx(ByVal pName As String, Optional ByVal pId As String = "", Optional ByVal pDoQueryAlways As Boolean = False, Optional ByVal pDoQueryIfNotInNdx As Boolean = True, Optional ByRef pOutReason As String = "") As Integer
        On Error GoTo Err_Renamed
        Dim I As Integer
        Dim SCK As String : SCK = ""
        Dim Ky As String : Ky = ""
        Dim LstNme As String : LstNme = ""
        Dim FullClnm As String : FullClnm = ""
        Dim OprOdr As String : OprOdr = ""

        Dim DepartmentList As List(Of Department) : DepartmentList = Nothing
        ' -20 is what the caller gets for blank input, for arrays that stay Nothing, and from the
        ' error path when nothing was assigned before the error.
        GetDepartmentNdx = -20

        pOutReason = ""
        fnDebug("Get Department Ndx " & pName & " " & pDoQueryAlways & " " & pDoQueryIfNotInNdx, 5, False, True, True, False, False)

        If pName = "" And pId = "" Then
            pOutReason = "Blank Name"
            GoTo Xit
        End If

        ' CheckDepartmentBounds is the only setup attempted; if DepartmentFNAR is still Nothing
        ' afterwards the lookup gives up with -20.
        If DepartmentFNAR Is Nothing Then
            CheckDepartmentBounds(True, 10, 10, -33, False, False, "")
        End If
        If DepartmentFNAR Is Nothing Then pOutReason = "Array is nothing " : GoTo Xit

        If pId <> "" Then
            ' With an id, the name arrays are never searched; a miss with querying switched off
            ' returns IndexOf's -1 as is.
            GetDepartmentNdx = Array.IndexOf(DepartmentIDAR, pId) 'id search
            If GetDepartmentNdx < 0 And pDoQueryIfNotInNdx Then
                DepartmentList = QBAPIDepartmentQuerySub(pName, pId, "", "", Nothing, pOutReason)
                If aIsNothingOrEmpty(DepartmentList, "") Then
                    GetDepartmentNdx = -1
                    GoTo Xit
                End If
                If Not AddDepartmentToARFromObj(DepartmentList(0), True, pOutReason) Then
                End If
                ' AddDepartmentToARFromObj fills slot DepartmentNdx and then increments it, so
                ' DepartmentNdx - 1 is the slot just filled: with DepartmentNdx at 5 before the
                ' add, the department lands in slot 5 and 5 is returned.
                GetDepartmentNdx = DepartmentNdx - 1
            End If
        Else
            ' IndexOf finds only an exact spelling; the ToUpper retry catches entries stored in
            ' uppercase.
            GetDepartmentNdx = Array.IndexOf(DepartmentFNAR, pName) 'full name search
            If GetDepartmentNdx < 0 Then GetDepartmentNdx = Array.IndexOf(DepartmentFNAR, pName.ToUpper) 'full name search uppercase
            If GetDepartmentNdx < 0 Then
                pName = UCase(pName)
                ' Under Option Compare Text this test ignores case, so any mixed-case spelling
                ' matches; a match jumps straight to Xit, skipping the forced query below. Unused
                ' slots are scanned too, but UCase turns Nothing into an empty string, which
                ' cannot equal the non-blank pName.
                For I = 0 To DepartmentFNAR.Length - 1
                    If pName = UCase(DepartmentFNAR(I)) Then GetDepartmentNdx = I : GoTo Xit 'name search uppercase
                Next I
            End If
            ' pName was uppercased above, so this and the next loop test the uppercase form
            ' against the short-name array.
            If GetDepartmentNdx < 0 Then GetDepartmentNdx = Array.IndexOf(DepartmentNameAR, pName) 'existing only 
            If GetDepartmentNdx < 0 Then
                For I = 0 To DepartmentNameAR.Length - 1
                    If pName = UCase(DepartmentNameAR(I)) Then GetDepartmentNdx = I : GoTo Xit 'search uppercase
                Next I
            End If

            ' Reached only when the name was found by IndexOf or not found at all. A forced query
            ' returning nothing makes the result -500 even if the name was found locally;
            ' otherwise a found slot takes the service's sync token.
            If pDoQueryAlways Then
                DepartmentList = QBAPIDepartmentQuerySub(pName, Nothing, "", "", Nothing, pOutReason)
                If aIsNothingOrEmpty(DepartmentList, "") Then GetDepartmentNdx = -500 : GoTo Xit

                If GetDepartmentNdx > -1 Then
                    DepartmentSyncTokenAR(GetDepartmentNdx) = DepartmentList(0).SyncToken 'Update token
                End If
            End If
            SCK = UCase(pName)
            ' When still not found, another query runs even if the forced one already did. The
            ' result is DepartmentNdx - 1 as DepartmentNdx stands after the query; no add call is
            ' made in this branch.
            If GetDepartmentNdx < 0 And pDoQueryIfNotInNdx Then
                DepartmentList = QBAPIDepartmentQuerySub(pName, Nothing, "", "", Nothing, pOutReason)
                If aIsNothingOrEmpty(DepartmentList, "") Then
                    GetDepartmentNdx = -1
                Else
                    GetDepartmentNdx = DepartmentNdx - 1
                End If
            End If
        End If

Xit:
        fnDebug("Get Department Ndx exit " & GetDepartmentNdx & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function
' In testing mode the debugger stops and L picks the recovery: 0 retries the failing line, 1
' resumes after it, 2 returns -32. Otherwise the message goes to pOutReason and DoErrorsNoReturn,
' and the function returns the index it held when the error struck.
Err_Renamed:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Get Department Ndx Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0 : Stop : If L = 0 Then Resume ' ie next line
            If L = 1 Then Resume Next ' ie after next line
            If L = 2 Then Return -32
        End If
        pOutReason = Msg : DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True, Nothing)
    End Function
    ''' <summary>
    ''' Returns the slot of a company currency, with id taking priority over code and code over
    ''' name; only the name path can query for a missing currency and append it.
    ''' </summary>
    Public Shared Function GetCurrencyNdx(ByVal pName As String, _
                                          Optional ByVal pCode As String = "", _
                                          Optional ByVal pId As String = "", _
                                          Optional ByVal pDoQueryAlways As Boolean = False, _
                                          Optional ByVal pDoQueryIfNotInNdx As Boolean = True, _
                                          Optional ByRef pOutReason As String = "") As Integer
        On Error GoTo Err_Renamed
        Dim I As Integer
        Dim SCK As String : SCK = ""
        Dim Ky As String : Ky = ""
        Dim LstNme As String : LstNme = ""
        Dim FullClnm As String : FullClnm = ""
        Dim OprOdr As String : OprOdr = ""

        Dim CompanyCurrencyList As List(Of CompanyCurrency) : CompanyCurrencyList = Nothing
        GetCurrencyNdx = -20

        pOutReason = ""

        fnDebug("Get Currency Ndx " & pName & " " & pDoQueryAlways & " " & pDoQueryIfNotInNdx, 5, False, True, True, False, False)

        If pName = "" And pCode = "" And pId = "" Then pOutReason = "Blank Name/code/id" : GoTo Xit
        ' -111 survives only if the lookup leaves at the empty-array check below; any later search
        ' overwrites the index, while this reason text is not cleared here.
        If pCode <> "" AndAlso pCode = QBHomeCurrencyCode Then
            GetCurrencyNdx = -111 : pOutReason = "Home currency not in list " & pCode
        End If

        ' The query uses pName even when the lookup is by code or id, and the searches go on only
        ' when it returned at least one currency.
        If CompanyCurrencyFNAR Is Nothing Then
            fnDebug("Get Currency Ndx - Currency array is nothing ", 5, False, True, True, False, False)
            CompanyCurrencyList = QBAPICompanyCurrencyQuerySub(pName, Nothing, "", "", Nothing, "", "", False, pOutReason)
            If CompanyCurrencyList Is Nothing Then pOutReason = "Array is nothing " : GoTo Xit
            If CompanyCurrencyList.Count = 0 Then pOutReason = "No Currencies " : GoTo Xit
        End If

        If pId <> "" Then
            ' An id miss returns -1 without querying.
            GetCurrencyNdx = Array.IndexOf(CompanyCurrencyIDAR, pId) 'id search
        Else
            If pCode <> "" Then
                ' Codes are tried uppercased first, then as passed; the home currency code can
                ' still match here and overwrite -111.
                GetCurrencyNdx = Array.IndexOf(CompanyCurrencyCodeAR, pCode.ToUpper) 'code search
                If GetCurrencyNdx < 0 Then GetCurrencyNdx = Array.IndexOf(CompanyCurrencyCodeAR, pCode) 'code search 
            Else
                GetCurrencyNdx = Array.IndexOf(CompanyCurrencyFNAR, pName) 'full name search
                If GetCurrencyNdx < 0 Then
                    pName = UCase(pName)
                    For I = 0 To CompanyCurrencyFNAR.Length - 1
                        ' As in the department lookup, a loop match leaves at once, skipping the
                        ' forced query and the scan below.
                        If pName = UCase(CompanyCurrencyFNAR(I)) Then GetCurrencyNdx = I : GoTo Xit 'name search uppercase
                    Next I
                End If
                If GetCurrencyNdx < 0 Then GetCurrencyNdx = Array.IndexOf(CompanyCurrencyNameAR, pName) 'existing only 
                If GetCurrencyNdx < 0 Then
                    For I = 0 To CompanyCurrencyNameAR.Length - 1
                        If pName = UCase(CompanyCurrencyNameAR(I)) Then GetCurrencyNdx = I : GoTo Xit 'search uppercase
                    Next I
                End If

                If pDoQueryAlways Then
                    CompanyCurrencyList = QBAPICompanyCurrencyQuerySub(pName, Nothing, "", "", Nothing, "", "", False, pOutReason)
                    If aIsNothingOrEmpty(CompanyCurrencyList, "") Then GetCurrencyNdx = -500 : GoTo Xit

                    If GetCurrencyNdx > -1 Then
                        CompanyCurrencySyncTokenAR(GetCurrencyNdx) = CompanyCurrencyList(0).SyncToken 'Update token
                    End If
                End If
                SCK = UCase(pName)
                ' Scans only filled slots and, on a match, replaces any earlier index with the
                ' first matching slot; with no match the earlier result stands.
                For I = 0 To CompanyCurrencyNdx - 1
                    If SCK = UCase(CompanyCurrencyNameAR(I)) Then ' Best guess so far
                        GetCurrencyNdx = I
                        Exit For
                    End If
                Next I
                If GetCurrencyNdx < 0 And pDoQueryIfNotInNdx Then
                    CompanyCurrencyList = QBAPICompanyCurrencyQuerySub(pName, Nothing, "", "", Nothing, "", "", False, pOutReason)
                    If aIsNothingOrEmpty(CompanyCurrencyList, "") Then
                        GetCurrencyNdx = -1
                    Else
                        I = CompanyCurrencyNdx
                        If Not AddCompanyCurrencyToARFromObj(CompanyCurrencyList(0), True, True, pOutReason) Then
                        End If
                        GetCurrencyNdx = I
                        CompanyCurrencyNdx = I + 1
                    End If
                End If
            End If
        End If
Xit:
        fnDebug("Get Currency Ndx exit " & GetCurrencyNdx & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function
Err_Renamed:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Get Currency Ndx Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0 : Stop : If L = 0 Then Resume ' ie next line
            If L = 1 Then Resume Next ' ie after next line
            If L = 2 Then Return -32
        End If
        pOutReason = Msg : DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True, Nothing)
    End Function

    ''' <summary>
    ''' Returns the slot of a term by id or name. pOutTermRet gets the term a query returned,
    ''' otherwise Nothing, and pOutInTermsId is filled in when a name match comes through the steps
    ''' after MoveOn.
    ''' </summary>
    Public Shared Function GetTermNdx(ByVal pName As String, _
                                      Optional ByRef pOutInTermsId As String = "", _
                            Optional ByVal pDoQueryAlways As Boolean = False, _
                            Optional ByVal pDoQueryIfNotInNdx As Boolean = True, _
                            Optional ByRef pOutTermRet As Intuit.Ipp.Data.Term = Nothing, _
                                      Optional ByRef pOutReason As String = "") As Integer
        On Error GoTo Err_Renamed
        Dim I As Integer
        Dim SCK As String : SCK = ""
        Dim Ky As String : Ky = ""
        Dim LstNme As String : LstNme = ""
        Dim FullClnm As String : FullClnm = ""
        Dim OprOdr As String : OprOdr = ""

        Dim TermsList As List(Of Term) : TermsList = Nothing
        GetTermNdx = -20

        pOutReason = "" : pOutTermRet = Nothing

        fnDebug("Get Term Ndx " & pName & "/" & pOutInTermsId & " " & pDoQueryAlways & " " & pDoQueryIfNotInNdx, 5, False, True, True, False, False)

        If pName = "" And pOutInTermsId = "" Then pOutReason = "Blank Name and id" : GoTo Xit

        If TermNameAR Is Nothing Then
            ' With no arrays and no query allowed there is nothing to search, so -20 is returned.
            If Not pDoQueryIfNotInNdx AndAlso Not pDoQueryAlways Then pOutReason = "Array is nothing and not 2b queried" : GoTo Xit
            CheckTermBounds(True, 10, 1000, -33, False, False, pOutReason)
        End If

        If pOutInTermsId <> "" Then
            ' A hit by id skips the name searches. A miss with querying allowed falls through to
            ' them when pName is given, so a term can still be found by name.
            GetTermNdx = Array.IndexOf(TermIDAR, pOutInTermsId) 'id search
            If GetTermNdx > -1 Then GoTo MoveOn

            If Not pDoQueryIfNotInNdx Then
                pOutReason = "Term ID (" & pOutInTermsId & ") not found"
                GoTo Xit
            End If
        Else
            ' Only the uppercase form is tried here, unlike the other lookups, which try the name
            ' as passed first.
            GetTermNdx = Array.IndexOf(TermNameAR, pName.ToUpper) 'full name search
        End If

        If pName <> "" Then
            If GetTermNdx < 0 Then
                pName = UCase(pName)
                For I = 0 To TermNameAR.Length - 1
                    ' A loop match jumps to Xit, so neither the query step nor the pOutInTermsId
                    ' fill-in below runs for it.
                    If pName = UCase(TermNameAR(I)) Then GetTermNdx = I : GoTo Xit 'name search uppercase
                Next I
            End If
            If GetTermNdx < 0 Then GetTermNdx = Array.IndexOf(TermNameAR, pName) 'existing only 
            If GetTermNdx < 0 Then
                For I = 0 To TermNameAR.Length - 1
                    If pName = UCase(TermNameAR(I)) Then GetTermNdx = I : GoTo Xit 'search uppercase
                Next I
            End If
        End If

MoveOn:
        ' The query gets both name and id; an empty answer ends with -500, and a found slot takes
        ' the returned sync token.
        If pDoQueryAlways OrElse ((GetTermNdx < 0) AndAlso pDoQueryIfNotInNdx) Then
            TermsList = QBAPITermQuerySub(pName, pOutInTermsId, Nothing, "", "", pOutReason)
            If aIsNothingOrEmpty(TermsList, "") Then GetTermNdx = -500 : GoTo Xit
            pOutTermRet = TermsList(0)

            If GetTermNdx > -1 Then
                TermSyncTokenAR(GetTermNdx) = TermsList(0).SyncToken 'Update token
            End If

        End If
        SCK = UCase(pName)
        If pOutInTermsId = "" Then
            For I = 0 To TermNdx - 1
                If pOutInTermsId <> "" Then
                    GetTermNdx = Array.IndexOf(TermIDAR, pOutInTermsId) 'id search    
                Else
                    If SCK = UCase(TermNameAR(I)) Then ' Best guess so far
                        GetTermNdx = I
                        Exit For
                    End If
                End If
            Next I

            If GetTermNdx < 0 And pDoQueryIfNotInNdx Then
                TermsList = QBAPITermQuerySub(pName, Nothing, Nothing, "", "", pOutReason)
                If aIsNothingOrEmpty(TermsList, "") Then
                    GetTermNdx = -1
                Else
                    pOutTermRet = TermsList(0)
                    pOutInTermsId = TermsList(0).Id

                    If Not AddToTermArrayFromObj(TermsList(0), True, True, pOutReason) Then
                        GetTermNdx = -3 : If RetB = 2 Then GoTo Xit
                    End If
                    GetTermNdx = I

                    TermNdx = I + 1
                End If
            Else
                If GetTermNdx > -1 Then
                    ' A match found by IndexOf or the scan hands its stored id back to the caller.
                    pOutInTermsId = TermIDAR(GetTermNdx)
                End If
            End If
        Else
            ' With an id given, a term returned by the query above and not yet in the arrays is
            ' added to them here.
            If Not TermsList Is Nothing AndAlso GetTermNdx < 0 Then
                I = TermNdx
                If Not AddToTermArrayFromObj(TermsList(0), True, True, pOutReason) Then
                    GetTermNdx = -3 : If RetB = 2 Then GoTo Xit
                End If
                GetTermNdx = I
                TermNdx = I + 1
            End If
        End If
Xit:
        fnDebug("Get Term Ndx exit " & GetTermNdx & " " & pOutReason & " Name=" & pName & " Out In Terms Id=" & pOutInTermsId, 5, False, True, True, False, False)
        Exit Function
Err_Renamed:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Get Term Ndx Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0 : Stop : If L = 0 Then Resume ' ie next line
            If L = 1 Then Resume Next ' ie after next line
            If L = 2 Then Return -32
        End If
        pOutReason = Msg : DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True, Nothing)
    End Function

    ''' <summary>
    ''' Appends one department at slot DepartmentNdx across the four arrays and advances the
    ''' counter, returning True; for a Nothing pDepartment nothing is written and the Object result
    ''' stays Nothing.
    ''' </summary>
    Public Shared Function AddDepartmentToARFromObj(ByVal pDepartment As Department, _
                                        Optional ByVal pConfirm As Boolean = True,
                                        Optional ByRef pOutReason As String = "") As Object
        On Error GoTo Err_Renamed
        If (pDepartment Is Nothing) Then GoTo Nxt

        CheckDepartmentBounds(False, 10, 10, -33, False, False, "")

        ' Both name arrays get FullyQualifiedName, so the lookups' name and full-name searches
        ' test the same text for departments added here.
        DepartmentNameAR(DepartmentNdx) = pDepartment.FullyQualifiedName
        DepartmentFNAR(DepartmentNdx) = DepartmentNameAR(DepartmentNdx)
        DepartmentIDAR(DepartmentNdx) = pDepartment.Id
        DepartmentSyncTokenAR(DepartmentNdx) = pDepartment.SyncToken

        ' The collection serves as a key set, storing itself as the item under the full name. Its
        ' keys ignore case. A duplicate only sets pOutReason: the arrays are still filled and the
        ' counter still advances, so one department can occupy two slots.
        If Not DepartmentCollection.Contains(DepartmentFNAR(DepartmentNdx)) Then
            DepartmentCollection.Add(DepartmentCollection, DepartmentFNAR(DepartmentNdx))
        Else
            pOutReason = "Department already in collection " & DepartmentFNAR(DepartmentNdx)
        End If

        DepartmentNdx += 1

        AddDepartmentToARFromObj = True
Nxt:

        ' Logs only on failure or when a reason such as a duplicate key was set.
        If Not AddDepartmentToARFromObj OrElse Not pOutReason = "" Then
            fnDebug("Add Department To AR exit " & AddDepartmentToARFromObj & " " & pOutReason, 5, False, True, True, False, False)
        End If

        Exit Function
Err_Renamed:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Add Department To ARErr=" & Ern & " " & Erd
        If MyTesting Then
            L = 0 : Stop : If L = 0 Then Resume ' ie next line
            If L = 1 Then Resume Next ' ie after next line
            If L = 2 Then Return -32
        End If
        pOutReason = Msg : DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True, Nothing)
    End Function

    ''' <summary>
    ''' Appends one currency at slot CompanyCurrencyNdx the same way, but stores its name uppercased
    ''' in both name arrays, records an active flag, and creates the key collection on first use.
    ''' </summary>
    Shared Function AddCurrencyToArrayFromObjDoneUse(ByVal pCurrency As Intuit.Ipp.Data.Currency, _
                                                Optional ByVal pConfirm As Boolean = True, _
                                                Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo Err_Renamed
        CheckCompanyCurrencyBounds(False, 10, 10, -33, False, False, "")

        If CompanyCurrencyCollection Is Nothing Then CompanyCurrencyCollection = New Collection

        CompanyCurrencyNameAR(CompanyCurrencyNdx) = pCurrency.Name.ToUpper
        CompanyCurrencyFNAR(CompanyCurrencyNdx) = pCurrency.Name.ToUpper
        CompanyCurrencyIDAR(CompanyCurrencyNdx) = pCurrency.Id
        CompanyCurrencySyncTokenAR(CompanyCurrencyNdx) = pCurrency.SyncToken

        ' ActiveSpecified tells whether Active was set on the object; when it was not, the
        ' currency is recorded as active.
        If pCurrency.ActiveSpecified Then
            CompanyCurrencyActiveBolAR(CompanyCurrencyNdx) = pCurrency.Active
        Else
            CompanyCurrencyActiveBolAR(CompanyCurrencyNdx) = True
        End If
        If Not CompanyCurrencyCollection.Contains(CompanyCurrencyFNAR(CompanyCurrencyNdx)) Then
            CompanyCurrencyCollection.Add(CompanyCurrencyCollection, CompanyCurrencyFNAR(CompanyCurrencyNdx))
        Else
            pOutReason = "Currency already in collection " & CompanyCurrencyFNAR(CompanyCurrencyNdx)
        End If

        CompanyCurrencyNdx += 1

        AddCurrencyToArrayFromObjDoneUse = True
Nxt:

        If Not AddCurrencyToArrayFromObjDoneUse OrElse Not pOutReason = "" Then
            fnDebug("Add Currency 2 Array From Obj exit " & AddCurrencyToArrayFromObjDoneUse & " " & pOutReason, 5, False, True, True, False, False)
        End If
        Exit Function
' Outside testing this handler does not call DoErrorsNoReturn: it stores the message and resumes
' at Nxt, which logs it and returns False. A Nothing pCurrency ends up here on its first property
' access.
Err_Renamed:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Add Currency 2 Array From Obj Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0 : Stop : If L = 0 Then Resume ' ie next line
            If L = 1 Then Resume Next ' ie after next line
            If L = 2 Then Return True
        End If
        pOutReason = Msg
        Resume Nxt
    End Function


End Class
