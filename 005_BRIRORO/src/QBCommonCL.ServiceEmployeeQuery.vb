' Runs item and employee lookups through QBAPIV3Cl and copies each result list into the caller's
' collection and a name array. The output object ends up holding the last record returned. Each
' function opens the session with QBOpen before querying. Each clears pCol first, so the caller
' must pass an existing collection. Errors go to a local handler that stores the code and text in
' CommonStubNew. That handler skips past qbErrNotInVer and reports any other error through
' DoErrorsNoReturn. Option Compare Text makes string comparisons such as pName = "" ignore case.
Option Compare Text

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService

Imports Microsoft.VisualBasic

Partial Public Class QBCommonCL
    Inherits Object

    'Query Objects



    'Return Variables
    ' first error non zero gives overall error

    Public Function ItemServiceQuerySub(Optional ByRef pItem As Object = "", Optional ByRef pActive As Object = 1, Optional ByRef pFromModDate As Object = "", Optional ByRef pToModDate As Object = "", Optional ByRef pFromCreatedDate As Object = "", Optional ByRef pToCreatedDate As Object = "", Optional ByRef pItemType As Object = "", Optional ByRef pListIDAR As Object = "", Optional ByRef pListID As Object = "", Optional ByRef pReportErr As Object = False, Optional ByRef pCol As Collection = Nothing, Optional ByRef pAR As Object = Nothing, Optional ByRef pOutRetObj As Object = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        ' Write position into pAR; it starts at 0 and rises once per returned item.
        Dim lIndex As Integer
        On Error GoTo ErrHandler
        Dim t As Integer
        Dim lIdSql As String = ""
        pOutReason = ""
        CommonStubNew.fnDebug("Item Service QuerySub entered " & pItem, 5, False, True, True, False, False)
        CommonStubNew.CollectionClear(pCol)
        pOutRetObj = Nothing
        t = 0
        ' The caller gets an array with one empty slot when the query returns nothing.
        ReDim pAR(t)
        ' The ids go to the query as one list.
        If Not CommonStubNew.aIsNothingOrEmpty(pListIDAR) Then lIdSql = CommonStubNew.ItemIdListSql(pListIDAR)
        QBOpen("", True, False, "", False, True, "XML", "")
        ' The date bounds are passed as strings via CStr, and pOutReason goes ByRef so the API
        ' call can fill in the reason.
        QBAPIV3Cl.ItemServiceRetList = QBAPIV3Cl.QBAPIItemQuerySub(CStr(pItem), CStr(pListID), lIdSql, False, -1, "", Nothing, True, True, False, -4, "", "", False, "", False, Nothing, 0, -33, -3, Nothing, Nothing, False, "", "", CStr(pFromModDate), "", CStr(pToModDate), "", CStr(pFromCreatedDate), CStr(pToCreatedDate), "", "", False, "", pOutReason)
        ' Only a desktop session fills ResponseMsgSetD; the online query above leaves it Nothing.
        If ResponseMsgSetD IsNot Nothing Then Response = ResponseMsgSetD.ResponseList(0)
        If QBAPIV3Cl.ItemServiceRetList IsNot Nothing Then
            ' True means a list came back, even if that list holds no items.
            ItemServiceQuerySub = True
            t = QBAPIV3Cl.ItemServiceRetList.Count
            ' The VB upper bound is t, so there are t+1 slots: for 3 items, indices 0 to 2 get
            ' names and index 3 stays empty.
            ReDim pAR(t)
            ' The loop variable is the shared field QBAPIV3Cl.ItemServiceRet, so after the loop it
            ' and pOutRetObj both point to the last item.
            For Each QBAPIV3Cl.ItemServiceRet In QBAPIV3Cl.ItemServiceRetList
                pCol.Add(QBAPIV3Cl.ItemServiceRet)
                pAR(lIndex) = QBAPIV3Cl.ItemServiceRet.FullyQualifiedName
                pOutRetObj = QBAPIV3Cl.ItemServiceRet
                lIndex += 1
            Next
        End If
ExitFunction:
        CommonStubNew.fnDebug("Item Service Query Sub Exit " & ItemServiceQuerySub & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function
ErrHandler:
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        CommonStubNew.Msg = "Item Service Query sub err=" & CommonStubNew.Ern & " hex (" & Hex(CommonStubNew.Ern) & ") " & CommonStubNew.Erd
        ' In testing mode, Stop breaks into the debugger and Resume runs the failing statement
        ' again.
        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume
        End If
        ' For qbErrNotInVer the failing statement is skipped and execution carries on after it.
        If CommonStubNew.Ern = qbErrNotInVer Then
            Resume Next
        End If
        CommonStubNew.fnDebug(CommonStubNew.Msg, 5, False, True, True, False, False)
        pOutReason = CommonStubNew.Msg
        ' Once the error is reported, Resume ExitFunction returns False unless the result was
        ' already set to True.
        CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "CRITICAL" & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume ExitFunction
    End Function

    ''' <summary>
    ''' Returns True only when at least one employee was read into pCol.
    ''' </summary>
    Public Function EmployeeQuerySub(Optional ByVal pName As String = "", Optional ByVal pMatchCriterion As Object = "", Optional ByVal pListID As String = "", Optional ByVal pActive As ENActiveStatus = ENActiveStatus.asAll, Optional ByRef pCol As Collection = Nothing, Optional ByRef pAR() As String = Nothing, Optional ByVal pUseIteration As Boolean = True, Optional ByVal pIterationMax As Integer = 100, Optional ByVal pFromModDate As String = "", Optional ByVal pFromModTime As String = "", Optional ByVal pToModDate As String = "", Optional ByVal pToModTime As String = "", Optional ByRef pOutRetObj As Employee = Nothing, Optional ByRef pOutListID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim lFound As Boolean
        Dim lIndex As Integer
        On Error GoTo ErrHandler
        pOutReason = ""
        pOutEditSequence = ""
        pOutListID = ""
        pOutRetObj = Nothing
        Dim sName As String
        Dim bIterate As Boolean
        Dim lMore, lCount As Integer
        CommonStubNew.fnDebug("Employee Query Sub Entered" & pName, 5, False, True, True, False, False)
        CommonStubNew.WhereAt = "VQS INIT"
        bIterate = False
        ' Iteration is only considered for desktop sessions with no name or id filter.
        If pUseIteration AndAlso Not DoingQBOE AndAlso pIterationMax <> 0 AndAlso pName = "" AndAlso pListID = "" Then
            bIterate = True
        End If
        CommonStubNew.CollectionClear(pCol)
        ReDim pAR(0)
        QBOpen("", True, False, "", False, True, "XML", "")
        EmployeeQuery = New Employee
        ' An id takes precedence over a name; a non-empty match criterion leaves
        ' FullyQualifiedName unset.
        If pListID <> "" Then
            EmployeeQuery.Id = pListID
        ElseIf pName <> "" Then
            If Len(pMatchCriterion) > 0 Then
            Else
                EmployeeQuery.FullyQualifiedName = pName
            End If
        End If
        bIterate = False
        lMore = 1
        lCount = 0
        ' bIterate is False at this point, so every pass reaches Exit Do and the query runs once.
        Do While lMore <> 0
            EmployeeRetList = QBAPIV3Cl.QBAPIEmployeeQuerySub(pName, pListID, "", Nothing, "", pOutReason)
            If EmployeeRetList IsNot Nothing AndAlso EmployeeRetList.Count > 0 Then
                ' This sizes the array to Count+1, leaving the last slot empty.
                ReDim pAR(EmployeeRetList.Count)
                For Each lEmployee As Employee In EmployeeRetList
                    lCount += 1
                    lFound = True
                    ' lIndex starts at 0 and rises with each pass of the For Each, so this fetches
                    ' the same element the loop already holds.
                    lEmployee = EmployeeRetList(lIndex)
                    ' The name reads below are guarded so that a failing property access does not
                    ' jump to ErrHandler.
                    On Error Resume Next
                    sName = lEmployee.FullyQualifiedName
                    If lEmployee.CompanyName IsNot Nothing Then
                        sName = lEmployee.CompanyName
                    End If
                    On Error GoTo ErrHandler
                    ' This overwrites any CompanyName, so pAR always receives FullyQualifiedName.
                    sName = lEmployee.FullyQualifiedName
                    pCol.Add(lEmployee)
                    pAR(lIndex) = sName
                    ' These outputs are overwritten on every pass, so they end up describing the
                    ' last employee in the list.
                    pOutListID = lEmployee.Id
                    pOutEditSequence = lEmployee.SyncToken
                    pOutRetObj = lEmployee
                    lIndex += 1
                Next
                If bIterate Then
                Else
                    Exit Do
                End If
            Else
                ' On an empty or Nothing list, lFound stays False and pAR keeps its single empty
                ' slot.
                CommonStubNew.fnDebug("Employee Query Sub nothing from QuickBooks", 5, False, True, True, False, False)
            End If
            If Not bIterate Then
                Exit Do
            End If
        Loop
        CommonStubNew.fnDebug("Employee Query Sub sub exit " & lFound & " " & pOutReason & " Count=" & lCount, 5, False, True, True, False, False)
        ' Returning here keeps the success path from falling into ErrHandler.
        Return lFound
ErrHandler:
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        CommonStubNew.Msg = "Employee Query Sub Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd
        If CommonStubNew.Ern = qbErrNotInVer Then
            Resume Next
        End If
        ' In testing mode, any remaining error stops in the debugger and then retries the failing
        ' statement.
        If QBAPIV3Cl.MyTesting Then
            Stop
            If CommonStubNew.Ern = qbErrNotInVer Then
                Resume Next
            End If
            Resume
        End If
        CommonStubNew.fnDebug(CommonStubNew.Msg, 5, False, True, True, False, False)
        If CommonStubNew.Ern = qbErrNotInVer Then
            Resume Next
        End If
        pOutReason = CommonStubNew.Msg
        ' After the report the function falls through to End Function, and its unassigned result
        ' comes back as False.
        CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
    End Function
End Class
