' Removes or deactivates records of one kind, chosen by the pType text, in the company file
' reached through the Intuit IPP data service. Each branch loads its records through a query
' helper on aQBCom or QBAPIV3Cl, or reuses a collection that is already loaded. Some branches then
' filter the records by name pattern. Each kept record is sent to TheDataService, either with
' Delete or, for departments, accounts and items, marked inactive and sent with Update. Progress
' goes to lblMsg every ten records, and the non-local DeleteCnt and NotDeletecCnt counters hold
' the totals after return. A failure on one record is counted and the loop goes on, while a
' failure outside a record's own Try falls to the outer handler, which logs a critical error.
Imports System.Xml
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.ReportService
Imports System.Web.HttpUtility
Imports System.Configuration
Imports Newtonsoft.Json
Imports BRIRORO


Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <param name="pCol">should be nothing to make a new one</param>
    ''' <param name="DelName">pattern to select</param>
    ''' <param name="DontDeleteName">Do not delete name</param>
    Private Function DeleteSub(pType As String, Optional ByRef pCol As Collection = Nothing, Optional DelName As String = "", Optional DontDeleteName As String = "", Optional pDateCreateFrom As Date = Nothing, Optional pDateCreateTo As Date = Nothing, Optional pDeleteId As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' The result stays False unless at least one Delete or Update call returns without
        ' throwing, so True means "something was removed" and not "everything was removed". A
        ' query failure that exits early also returns False, with the reason left in pOutReason.
        DeleteSub = False
        Dim holdname As String = ""
        SetCtls(False)
        ' Both counters are declared outside this method, so they are reset here and read by the
        ' caller after return. A leftover count from an earlier call would otherwise skew the
        ' "togo" figure shown in lblMsg.
        DeleteCnt = 0
        NotDeletecCnt = 0
        ' pOutReason is ByRef and is cleared so that a reason from an earlier call is not reported
        ' again. From here on it holds only the most recent failure, because each failure
        ' overwrites it rather than appending.
        pOutReason = ""
        Try
            lblMsg.Text = "Deleting " & pType
            lblMsg.Refresh()

            ' The request and response formats are stored on the shared TheContext, not on each
            ' call. Every later call made through this context, in this method or elsewhere,
            ' therefore also uses XML until something changes these settings.
            TheContext.IppConfiguration.Message.Request.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Xml
            TheContext.IppConfiguration.Message.Response.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Xml


            ' A trailing "*" turns the typed name into a client-side pattern. For example, TheName
            ' "ABC*" becomes DelName "ABC*" and TheName becomes "", so the query runs without a
            ' name filter and the Like test below picks the matches. TheName is not local, so
            ' clearing it also lasts after this call.
            If TheName <> "" Then
                If TheName.EndsWith("*") Then
                    DelName = TheName.ToUpper
                    TheName = ""
                End If
            End If


            ' Class records are the only ones here that pass through a fixed exclusion list before
            ' the name pattern is applied. Deletion is a real Delete call, not deactivation.
            If pType.ToUpper = "CLASS" Then
                ' The loop below reads pCol as this query's result. When the query reports False,
                ' its reason is shown and the method ends before any record is touched, so
                ' DeleteSub stays False.
                If aQBCom.ClassQuerySub(pCol, TheName, "", "", "", Nothing, Nothing, Nothing, "", Nothing, Nothing, Nothing, pOutReason) = False Then
                    lblMsg.Text = pOutReason
                    Exit Function
                End If
                If pCol IsNot Nothing Then
                    For Each ClassRet In pCol
                        holdname = ClassRet.FullyQualifiedName
                        ' These names are always kept and counted as not deleted, whatever DelName
                        ' says. For example, "AB-123" (six characters containing "-") and "12345"
                        ' (numeric, five characters) are skipped, while "1234" (numeric, four
                        ' characters) and "AB-1234" (seven characters) go on to the pattern test.
                        If (holdname.Contains("-") AndAlso holdname.Length = 6) OrElse
                            holdname.StartsWith("LAKESIDE") OrElse holdname.Contains("RVTA") OrElse holdname.Contains("OTHER") OrElse holdname.Contains("EVTC") OrElse holdname.Contains("MVSTC") OrElse holdname.Contains("MAPLE GROVE ACADEMY") OrElse holdname.Contains("TRICOUNTY") OrElse holdname.Contains("MVSTC") OrElse (IsNumeric(holdname) AndAlso (holdname.Length = 5 OrElse holdname.Length = 6)) Then
                            NotDeletecCnt += 1
                            Continue For
                        End If
                        ' Only names that match the upper-cased DelName pattern are deleted. With
                        ' DelName "ABC*", the name "ABC WEST" is deleted and "XYZ" is counted as
                        ' not deleted. holdname itself is compared as it stands, without
                        ' upper-casing.
                        If DelName <> "" AndAlso (holdname Like DelName.ToUpper = False) Then
                            NotDeletecCnt += 1
                            Continue For
                        End If

                        With ClassRet
                            ' The record is passed to Delete as IEntity, the type the data service
                            ' call takes here.
                            Dim eet As IEntity = ClassRet
                            ' Ern is set to zero before each service call. Of all the branches,
                            ' only the vendor branch reads Ern afterwards, to decide whether the
                            ' call counted.
                            Ern = 0
                            Try
                                V = TheDataService.Delete(eet)
                                DoEvents()
                                ' Setting the result inside the Try, after the call, means a
                                ' thrown delete never marks the run as successful.
                                DeleteSub = True
                                DeleteCnt += 1
                            Catch ex As Exception
                                ' The message names the failing type, and the inner exception's
                                ' text is added when there is one, since that text can hold the
                                ' service's own detail. Only the last failure of the run survives
                                ' in pOutReason.
                                pOutReason = "Delete Sub Err=" & ex.Message & " doing " & pType
                                If ex.InnerException IsNot Nothing Then
                                    pOutReason = pOutReason & " " & ex.InnerException.Message
                                End If
                                ' When MyTesting is set, a failure stops in the debugger, except
                                ' when its text contains "sub class". Those errors are counted and
                                ' passed over without a pause.
                                If MyTesting Then
                                    If Not pOutReason.ToLower.Contains("sub class") Then
                                        Stop
                                    End If
                                End If
                                NotDeletecCnt += 1
                            End Try

                            ' The status line is refreshed only when the combined count is a
                            ' multiple of ten. For example, 20 gives Truncate(2) = 2 and
                            ' refreshes, while 23 gives 2 against 2.3 and does not. A skipped
                            ' record does not reach this check in this branch, so the refresh can
                            ' miss a multiple of ten that a skip created.
                            If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                                ' "togo" is the collection size minus everything handled so far.
                                ' For example, with 57 records, 30 deleted and 10 kept, it shows
                                ' combined=40 togo=17.
                                lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pCol.Count - (DeleteCnt + NotDeletecCnt)
                                lblMsg.Refresh()
                            End If
                        End With
                    Next
                Else
                    ' When the query reports success but leaves pCol as Nothing, nothing is
                    ' deleted, and testing runs pause here.
                    If MyTesting Then Stop
                End If
            End If

            ' Departments are not deleted. Each matching department is set inactive and sent back
            ' with Update, so it stays in the data but is hidden from active use.
            If pType.ToUpper = "DEPARTMENT" Then
                If aQBCom.DepartmentQuerySub(pCol, TheName, "", "", Nothing, Nothing, Nothing, "", Nothing, Nothing, Nothing, pOutReason) = False Then
                    lblMsg.Text = pOutReason
                    Exit Function
                End If
                If pCol IsNot Nothing Then

                    For Each DepartmentRet In pCol

                        holdname = DepartmentRet.FullyQualifiedName
                        ' The same DelName pattern rule as for classes applies: an empty DelName
                        ' keeps every record in play, and a non-empty one keeps only matching
                        ' names.
                        If DelName <> "" AndAlso (holdname Like DelName.ToUpper = False) Then
                            NotDeletecCnt += 1
                        Else
                            With DepartmentRet
                                ' ActiveSpecified is set next to Active because XmlSerializer
                                ' writes a value-type field only when its matching Specified flag
                                ' is True. Without the flag, the False value would not be sent in
                                ' the XML request.
                                DepartmentRet.Active = False
                                DepartmentRet.ActiveSpecified = True

                                Dim eet As IEntity = DepartmentRet
                                Ern = 0
                                Try
                                    V = TheDataService.Update(eet)
                                    DoEvents()
                                    DeleteSub = True
                                    DeleteCnt += 1
                                Catch ex As Exception
                                    pOutReason = "Delete Sub Err=" & ex.Message & " doing " & pType
                                    If ex.InnerException IsNot Nothing Then
                                        pOutReason = pOutReason & " " & ex.InnerException.Message
                                    End If
                                    If MyTesting Then
                                        If Not pOutReason.ToLower.Contains("sub Department") Then
                                            Stop
                                        End If
                                    End If
                                    NotDeletecCnt += 1
                                End Try

                                If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                                    lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pCol.Count - (DeleteCnt + NotDeletecCnt)
                                    lblMsg.Refresh()
                                End If
                            End With
                        End If
                    Next
                Else
                    If MyTesting Then Stop
                End If
                ' Unlike most branches, this one always writes a final summary after the loop. The
                ' last figures are therefore shown even when the total is not a multiple of ten.
                lblMsg.Text = pType & " Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pCol.Count - (DeleteCnt + NotDeletecCnt)
                lblMsg.Refresh()
                ' Every branch ends by jumping to xit, so at most one record type is handled per
                ' call.
                GoTo xit
            End If

            ' Accounts are deactivated through Update rather than deleted. Records to change come
            ' only from pAccountList, never from pCol.
            If pType.ToUpper = "ACCOUNT" Then
                Dim pAccountList As List(Of Account) = Nothing
                ' An omitted Date parameter defaults to Date.MinValue, so this test is True only
                ' when the caller gave an end date, or when no collection was passed in. For
                ' example, a caller passing pDateCreateTo of 31 March and a collection still
                ' triggers a fresh query limited by that date.
                If pDateCreateTo > System.DateTime.MinValue OrElse pCol Is Nothing Then

                    ' The list is limited by creation date up to pDateCreateTo, starting from
                    ' MinValue. No other filter is passed.
                    pAccountList = QBAPIV3Cl.QBAPIAccountQuerySubSQL("", "", Nothing, Nothing, Nothing, Nothing, Nothing, "", "", System.DateTime.MinValue, pDateCreateTo, pOutReason)
                    ' An empty or missing list ends the method with the query's reason shown.
                    ' Nothing has been changed at that point, so the result is False.
                    If pAccountList Is Nothing OrElse pAccountList.Count = 0 Then
                        lblMsg.Text = pOutReason
                        Exit Function
                    End If
                Else
                    ' When the caller supplied a collection and no end date, a non-empty
                    ' DontDeleteName causes only the account held in the non-local AccountRet to
                    ' be deactivated. This call is not in its own Try, so a service error here
                    ' goes to the outer handler.
                    If DontDeleteName <> "" Then
                        AccountRet.Active = False
                        AccountRet.ActiveSpecified = True
                        V = TheDataService.Update(AccountRet)
                        DoEvents()
                        DeleteSub = True
                        DeleteCnt += 1
                    End If
                End If



                Dim NewccountList As New List(Of Account)

                ' pAccountList is filled only by the query above. When the caller's collection
                ' path was taken, this loop is skipped and testing runs pause.
                If pAccountList IsNot Nothing Then
                    For Each AccountRet In pAccountList
                        holdname = AccountRet.FullyQualifiedName
                        If DelName <> "" AndAlso (holdname Like DelName.ToUpper = False) Then
                            NotDeletecCnt += 1
                        Else
                            With AccountRet

                                Dim eet As IEntity = AccountRet
                                Ern = 0
                                ' The inactive flag pair is set on the account before Update sends
                                ' it, so the service receives the account in its deactivated
                                ' state.
                                AccountRet.Active = False
                                AccountRet.ActiveSpecified = True

                                Try
                                    V = TheDataService.Update(eet)
                                    DoEvents()
                                    DeleteSub = True
                                    DeleteCnt += 1
                                Catch ex As Exception
                                    pOutReason = ex.Message
                                    NotDeletecCnt += 1
                                    ' The service refuses to deactivate an account that still
                                    ' carries a balance. For that message the reason keeps only
                                    ' the outer text and adds no inner detail. In every case the
                                    ' account is counted as not deleted.
                                    If pOutReason.Contains("non-zero balance") Then
                                    Else
                                        If ex.InnerException IsNot Nothing Then
                                            pOutReason = pOutReason & " " & ex.InnerException.Message
                                        End If
                                    End If

                                End Try

                                If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                                    ' Total and "togo" here come from pAccountList, because pCol
                                    ' is not the source of records in this branch.
                                    lblMsg.Text = pType & "Complete Total=" & pAccountList.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pAccountList.Count - (DeleteCnt + NotDeletecCnt)
                                    lblMsg.Refresh()
                                End If
                            End With
                        End If
                    Next
                Else
                    If MyTesting Then Stop
                End If

                GoTo xit
            End If


            ' The Customer, Vendor, Check and SalesReceipt tests compare pType exactly as written,
            ' while most others upper-case it first. For example, "customer" in lower case does
            ' not select this branch.
            If pType = "Customer" Then
                ' The query receives the batch size 500 and the pDateCreateTo limit. A failure
                ' jumps to xit, which ends the method just as Exit Function does elsewhere, with
                ' the reason shown.
                If aQBCom.CustomerQuerySub(TheName, "", "", "", "", "", "", "", True, 500, pCol, False, "", False, "", "", Nothing, False, "", "", False, "", System.DateTime.MinValue, pDateCreateTo, "", False, pOutReason) = False Then
                    lblMsg.Text = pOutReason
                    GoTo xit
                End If



                Dim invlist As New List(Of Invoice)
                If pCol IsNot Nothing Then
                    For Each CustomerRet In pCol
                        holdname = CustomerRet.DisplayName
                        ' For customers, a name that matches DelName or DontDeleteName is kept and
                        ' counted as not deleted. Only names that match neither pattern are
                        ' removed. With DelName "TEST*", the customer "TEST ONE" is kept and
                        ' "SMITH" is deleted.
                        If DelName <> "" AndAlso (holdname Like DelName.ToUpper) Then
                            NotDeletecCnt += 1
                        ElseIf DontDeleteName <> "" AndAlso (holdname Like DontDeleteName.ToUpper) Then
                            NotDeletecCnt += 1
                        Else
                            Dim eet As IEntity = CustomerRet
                            Ern = 0
                            ' The customer is flagged inactive on the object before the Delete
                            ' call is made, so the request carries that state.
                            CustomerRet.Active = False
                            CustomerRet.ActiveSpecified = True
                            Try
                                V = TheDataService.Delete(eet)
                                DoEvents()
                                DeleteSub = True
                                DeleteCnt += 1
                            Catch ex As Exception
                                ' The customer's display name is added to the reason, so the last
                                ' failure names the record that failed.
                                pOutReason = "Delete Sub Err=" & ex.Message & " doing " & pType & " " & CustomerRet.DisplayName
                                If ex.InnerException IsNot Nothing Then
                                    pOutReason = pOutReason & " " & ex.InnerException.Message
                                End If
                                If MyTesting Then
                                    Stop  'customer in invoices failes
                                End If
                                NotDeletecCnt += 1
                            End Try

                            If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                                lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pCol.Count - (DeleteCnt + NotDeletecCnt)
                                lblMsg.Refresh()
                            End If
                        End If
                    Next
                Else
                    If MyTesting Then Stop
                End If
                GoTo xit
            End If

            ' Vendors use pCol as given when the caller supplies it. The query runs only when pCol
            ' is Nothing.
            If pType = "Vendor" Then
                If pCol Is Nothing Then
                    If aQBCom.VendorQuerySub(TheName, "", "", 1, pCol, Nothing, True, 100, "", "", "", "", Nothing, "", "", False, True, "", "", Nothing, pOutReason) = False Then
                        lblMsg.Text = pOutReason
                        GoTo xit
                    End If
                End If
                Dim invlist As New List(Of Invoice)

                If pCol IsNot Nothing Then
                    For Each VendorRet In pCol
                        holdname = VendorRet.DisplayName

                        If DelName <> "" AndAlso (holdname Like DelName.ToUpper = False) Then
                            NotDeletecCnt += 1
                        Else
                            Dim eet As IEntity = VendorRet
                            Ern = 0
                            VendorRet.Active = False
                            VendorRet.ActiveSpecified = True

                            ' This Delete is not wrapped in its own Try. A thrown error leaves the
                            ' loop and goes to the outer handler, which logs it and ends the run
                            ' for the remaining vendors.
                            V = TheDataService.Delete(eet)
                            ' The vendor counts as deleted only while Ern is still the zero set
                            ' just before the call. Any other value counts it as not deleted.
                            If Ern = 0 Then
                                DoEvents()
                                DeleteSub = True
                                DeleteCnt += 1
                            Else
                                NotDeletecCnt += 1
                            End If

                            If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                                lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pCol.Count - (DeleteCnt + NotDeletecCnt)
                                lblMsg.Refresh()
                            End If

                        End If
                    Next
                Else
                    If MyTesting Then Stop
                End If
                GoTo xit
            End If

            ' Items are queried across active and inactive status (asAll) and up to pDateCreateTo.
            ' Each matching item is then deactivated with Update rather than deleted.
            If pType.ToUpper = "ITEM" Then
                If aQBCom.ItemQuerySub(TheName, QBCommonCL.ENActiveStatus.asAll, "", "", "", pDateCreateTo, , "", Nothing, "", False, True, 100, "", Nothing, Nothing, , False, "", "", pCol, True, "", "", , True, , "", "", Nothing, Nothing, Nothing, -33, Nothing, Nothing, False, 0, False, False, "", True, False, False, Nothing, False, False, pOutReason) = False Then
                    lblMsg.Text = pOutReason
                    Exit Function
                End If
                Dim invlist As New List(Of Invoice)

                If pCol IsNot Nothing Then
                    For Each anItem As Item In pCol
                        holdname = anItem.FullyQualifiedName

                        If DelName <> "" AndAlso (holdname Like DelName.ToUpper = False) Then
                            NotDeletecCnt += 1
                        Else
                            Dim eet As IEntity = anItem
                            Ern = 0
                            ' Setting both Active and ActiveSpecified makes the inactive state
                            ' part of the XML sent by Update, as for departments and accounts.
                            anItem.Active = False
                            anItem.ActiveSpecified = True

                            Try
                                V = TheDataService.Update(eet)
                                DoEvents()
                                DeleteSub = True
                                DeleteCnt += 1
                            Catch ex As Exception
                                pOutReason = ex.Message
                                NotDeletecCnt += 1
                                If ex.InnerException IsNot Nothing Then
                                    pOutReason = pOutReason & " " & ex.InnerException.Message
                                End If
                                If MyTesting Then
                                    ' When MyTesting is set, failures whose text contains "sub
                                    ' product" are counted without stopping in the debugger, and
                                    ' other failures pause.
                                    If Not pOutReason.ToLower.Contains("sub product") Then
                                        Stop
                                    End If
                                End If
                            End Try

                            If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                                lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pCol.Count - (DeleteCnt + NotDeletecCnt)
                                lblMsg.Refresh()
                            End If

                        End If
                    Next
                Else
                    If MyTesting Then Stop
                End If
                GoTo xit
            End If

            ' Spaces are removed before comparing, so "Deposit" matches and the comparison is
            ' otherwise case-sensitive. Every deposit the query returns is deleted, with no name
            ' filter.
            If Replace(pType, " ", "") = "Deposit" Then
                If aQBCom.DepositQuerySub("", "", "", "", True, "", "", True, "", "", "", "", "", "", "", Nothing, True, 500, Nothing, "", False, True, DepositCollection, False, QBCommonCL.enPaidStatus.All, Nothing, "", "", Nothing, "", "", "", "", Nothing, pOutReason) Then
                    ' pCol is pointed at the loaded collection. The caller gets it back through
                    ' the ByRef parameter, and the progress line uses its Count.
                    pCol = DepositCollection

                    Dim invlist As New List(Of Deposit)
                    If DepositCollection IsNot Nothing Then
                        For Each DepositRet In DepositCollection

                            Dim eet As IEntity = DepositRet
                            Try
                                V = TheDataService.Delete(eet)
                                DeleteCnt += 1
                                DeleteSub = True
                            Catch ex As Exception
                                ' Errors in this and the later transaction branches are built into
                                ' holdname, not pOutReason. The caller sees only the counts for
                                ' these failures, not their text.
                                holdname = ex.Message
                                NotDeletecCnt += 1
                                If ex.InnerException IsNot Nothing Then
                                    holdname = holdname & " " & ex.InnerException.Message
                                End If
                                If MyTesting Then
                                    Stop
                                End If
                            End Try
                            If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                                lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pCol.Count - (DeleteCnt + NotDeletecCnt)
                                lblMsg.Refresh()
                            End If
                        Next
                    Else
                        If MyTesting Then Stop
                    End If
                Else
                    If MyTesting Then Stop
                End If
                GoTo xit
            End If

            ' Spaces are removed first, so "Vendor Credit" and "VendorCredit" both select this
            ' branch. Every vendor credit returned by the query, with the paid-status filter All,
            ' is deleted.
            If Replace(pType, " ", "") = "VendorCredit" Then
                If aQBCom.VendorCreditQuerySub("", "", "", "", pDateCreateTo, "", "", "", "", "", "", True, True, VendorCreditCollection, True, True, 200, QBCommonCL.enPaidStatus.All, Nothing, pOutReason) Then
                    pCol = VendorCreditCollection

                    Dim invlist As New List(Of Invoice)
                    If VendorCreditCollection IsNot Nothing Then
                        For Each VendorCreditRet In VendorCreditCollection

                            Dim eet As IEntity = VendorCreditRet
                            Try
                                V = TheDataService.Delete(eet)
                                DeleteCnt += 1
                                DeleteSub = True
                            Catch ex As Exception
                                holdname = ex.Message
                                NotDeletecCnt += 1
                                If ex.InnerException IsNot Nothing Then
                                    holdname = holdname & " " & ex.InnerException.Message
                                End If
                                If MyTesting Then
                                    Stop
                                End If
                            End Try
                            If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                                lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pCol.Count - (DeleteCnt + NotDeletecCnt)
                                lblMsg.Refresh()
                            End If
                        Next
                    Else
                        If MyTesting Then Stop
                    End If
                Else
                    If MyTesting Then Stop
                End If
                GoTo xit
            End If


            ' After spaces are removed, "Credit Memo" matches. The query is asked for all paid
            ' statuses, and each returned memo is deleted without a name filter.
            If Replace(pType, " ", "") = "CreditMemo" Then
                If aQBCom.CreditMemoQuerySub("", "", True, "", "", True, "", "", "", "", "", "", "", Nothing, CreditMemoCollection, True, 500, Nothing, "", False, True, QBCommonCL.enPaidStatus.All, Nothing, "", "", "", pOutReason) Then
                    pCol = CreditMemoCollection

                    Dim invlist As New List(Of Invoice)
                    If CreditMemoCollection IsNot Nothing Then
                        For Each CreditMemoRet In CreditMemoCollection

                            Dim eet As IEntity = CreditMemoRet
                            Try
                                V = TheDataService.Delete(eet)
                                DeleteCnt += 1
                                DeleteSub = True
                            Catch ex As Exception
                                holdname = ex.Message
                                NotDeletecCnt += 1
                                If ex.InnerException IsNot Nothing Then
                                    holdname = holdname & " " & ex.InnerException.Message
                                End If
                                If MyTesting Then
                                    Stop
                                End If
                            End Try
                            If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                                lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pCol.Count - (DeleteCnt + NotDeletecCnt)
                                lblMsg.Refresh()
                            End If
                        Next
                    Else
                        If MyTesting Then Stop
                    End If
                Else
                    If MyTesting Then Stop
                End If
                GoTo xit
            End If


            ' An exact upper-cased "BILL" is handled here, before the broader "B" prefix test
            ' further down.
            If pType.ToUpper = "BILL" Then
                If aQBCom.BillQuerySub("", "", "", "", "", "", "", "", "", "", "", True, True, BillCollection, True, True, 200, QBCommonCL.enPaidStatus.All, Nothing, Nothing, BillRetList, pOutReason) = True Then
                    pCol = BillCollection

                    Dim invlist As New List(Of Bill)
                    ' DeleteCnt is reset again here, so the count covers only this loop.
                    ' NotDeletecCnt is not reset, so it still starts from the value set at the
                    ' top.
                    DeleteCnt = 0
                    If BillCollection IsNot Nothing Then
                        For Each BillRet In BillCollection
                            Dim eet As IEntity = BillRet
                            Try
                                V = TheDataService.Delete(eet)
                                DeleteCnt += 1
                                DeleteSub = True
                            Catch ex As Exception
                                holdname = ex.Message
                                NotDeletecCnt += 1
                                If ex.InnerException IsNot Nothing Then
                                    holdname = holdname & " " & ex.InnerException.Message
                                End If
                                If MyTesting Then
                                    Stop
                                End If
                            End Try
                            If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                                lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pCol.Count - (DeleteCnt + NotDeletecCnt)
                                lblMsg.Refresh()
                            End If
                        Next
                    Else
                        If MyTesting Then Stop
                    End If

                Else
                    If MyTesting Then Stop
                End If

                GoTo xit

            End If

            ' A new, empty collection is made on each call and handed to the query to fill. Bill
            ' payments from an earlier run are therefore never reused.
            If pType.ToUpper = "BILLPAYMENT" Then
                Dim NewCollection As New Collection

                ' Only a True result from the query leads to deletion. Otherwise the branch makes
                ' no changes and pauses in testing.
                If aQBCom.BillPaymentCheckQuerySub("", "", "", "", True, "", "", True, "", "", "", "", "", "", "", Nothing, True, 500, Nothing, "", False, True, NewCollection, False, QBCommonCL.enPaidStatus.All, Nothing, "", "", Nothing, "", "", "", "", Nothing, pOutReason) = True Then
                    pCol = NewCollection

                    Dim invlist As New List(Of BillPaymentCheck)
                    DeleteCnt = 0
                    If NewCollection IsNot Nothing Then
                        For Each BillPaymentCheckRet In NewCollection
                            Dim eet As IEntity = BillPaymentCheckRet
                            Try
                                V = TheDataService.Delete(eet)
                                DeleteCnt += 1
                                DeleteSub = True
                            Catch ex As Exception
                                holdname = ex.Message
                                NotDeletecCnt += 1
                                If ex.InnerException IsNot Nothing Then
                                    holdname = holdname & " " & ex.InnerException.Message
                                End If
                                If MyTesting Then
                                    Stop
                                End If
                            End Try
                            If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                                lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pCol.Count - (DeleteCnt + NotDeletecCnt)
                                lblMsg.Refresh()
                            End If
                        Next
                    Else
                        If MyTesting Then Stop
                    End If

                Else
                    If MyTesting Then Stop
                End If

                GoTo xit
            End If


            ' Both the short code "I" and any casing of "Invoice" select this branch.
            If pType = "I" OrElse pType.ToUpper = "INVOICE" Then
                ' The query runs only when InvoiceCollection is still Nothing. An invoice
                ' collection loaded earlier is reused as it is, without being refreshed.
                If InvoiceCollection Is Nothing Then
                    aQBCom.InvoiceQuerySub("", "", True, "", "", True, "", "", "", "", "", "", "", Nothing, True, 500, Nothing, "", False, True, InvoiceCollection, True, QBCommonCL.enPaidStatus.All, Nothing, "", "", InvoiceRetList, Nothing, "", False, "", False, pOutReason)
                End If

                If InvoiceCollection IsNot Nothing Then
                    pCol = InvoiceCollection

                    Dim invlist As New List(Of Invoice)
                    DeleteCnt = 0
                    If InvoiceCollection IsNot Nothing Then
                        For Each InvoiceRet In InvoiceCollection
                            Dim eet As IEntity = InvoiceRet
                            Try
                                V = TheDataService.Delete(eet)
                                DeleteCnt += 1
                                DeleteSub = True
                            Catch ex As Exception
                                holdname = ex.Message
                                NotDeletecCnt += 1
                                ' A failure saying the invoice "has been deleted" is counted as
                                ' not deleted and passed over quietly, with no inner detail and no
                                ' debugger stop.
                                If holdname.Contains("has been deleted") Then
                                Else
                                    If ex.InnerException IsNot Nothing Then
                                        holdname = holdname & " " & ex.InnerException.Message
                                    End If
                                    If MyTesting Then
                                        Stop
                                    End If
                                End If

                            End Try
                            If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                                lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pCol.Count - (DeleteCnt + NotDeletecCnt)
                                lblMsg.Refresh()
                            End If
                        Next
                    Else
                        If MyTesting Then Stop
                    End If

                Else
                    If MyTesting Then Stop
                End If
                GoTo xit
            End If

            ' This catches any remaining type that starts with "B", such as "Bills", because
            ' "BILL" and "BILLPAYMENT" were matched exactly earlier. It reloads bills without
            ' passing a ret list and deletes every one.
            If pType.StartsWith("B") Then
                If aQBCom.BillQuerySub("", "", "", "", "", "", "", "", "", "", "", True, True, BillCollection, True, True, 200, QBCommonCL.enPaidStatus.All, Nothing, Nothing, Nothing, pOutReason) = True Then
                    pCol = BillCollection

                    Dim invlist As New List(Of Invoice)

                    If BillCollection IsNot Nothing Then
                        For Each BillRet In BillCollection
                            Dim eet As IEntity = BillRet

                            Try
                                V = TheDataService.Delete(eet)
                                DeleteSub = True
                                DeleteCnt += 1
                            Catch ex As Exception
                                holdname = ex.Message
                                NotDeletecCnt += 1
                                If ex.InnerException IsNot Nothing Then
                                    holdname = holdname & " " & ex.InnerException.Message
                                End If
                                If MyTesting Then
                                    Stop
                                End If
                            End Try
                            If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                                lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pCol.Count - (DeleteCnt + NotDeletecCnt)
                                lblMsg.Refresh()
                            End If
                        Next
                    Else
                        If MyTesting Then Stop
                    End If
                Else
                    If MyTesting Then Stop
                End If

                GoTo xit

            End If

            ' Purchase orders come back as a typed list from QBAPIV3Cl. The query is called with
            ' no filters and all arguments empty.
            If Replace(pType, " ", "").ToUpper = "PURCHASEORDER" Then
                Dim PurchaseOrderList As List(Of PurchaseOrder) = QBAPIV3Cl.QBAPIPurchaseOrderQuerySub(Nothing, Nothing, Nothing, , Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", Nothing, "", "", pOutReason)
                ' A missing or empty list deletes nothing. Otherwise every order in the list is
                ' deleted.
                If PurchaseOrderList IsNot Nothing AndAlso PurchaseOrderList.Count > 0 Then
                    Dim invlist As New List(Of Invoice)
                    For Each PurchaseOrderRet In PurchaseOrderList

                        Dim eet As IEntity = PurchaseOrderRet
                        Try
                            V = TheDataService.Delete(eet)
                            DeleteCnt += 1
                            DeleteSub = True
                        Catch ex As Exception
                            holdname = ex.Message
                            NotDeletecCnt += 1
                            If ex.InnerException IsNot Nothing Then
                                holdname = holdname & " " & ex.InnerException.Message
                            End If
                            If MyTesting Then
                                Stop
                            End If
                        End Try
                        If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                            ' "togo" here counts down from the purchase order list's size, while
                            ' the Total figure shows pCol.Count from whatever collection pCol
                            ' holds.
                            lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & PurchaseOrderList.Count - (DeleteCnt + NotDeletecCnt)
                            lblMsg.Refresh()
                        End If
                    Next
                Else
                    If MyTesting Then Stop
                End If

                GoTo xit

            End If

            ' Transfers come from QBAPIV3Cl as a typed list, and every transfer returned is
            ' deleted in turn.
            If Replace(pType, " ", "").ToUpper = "TRANSFER" Then
                Dim TransferList As List(Of Transfer) = QBAPIV3Cl.QBAPITransferQuerySub("", "", "", "", "", , "", "", "", "", "", "", Nothing, "", "", Nothing, "", "", False, False, Nothing, -4, "1000", pOutReason)

                If TransferList IsNot Nothing AndAlso TransferList.Count > 0 Then

                    Dim invlist As New List(Of Invoice)
                    For Each TransferRet In TransferList

                        Dim eet As IEntity = TransferRet
                        Try
                            V = TheDataService.Delete(eet)
                            DeleteCnt += 1
                            DeleteSub = True
                        Catch ex As Exception
                            holdname = ex.Message
                            NotDeletecCnt += 1
                            If ex.InnerException IsNot Nothing Then
                                holdname = holdname & " " & ex.InnerException.Message
                            End If
                            If MyTesting Then
                                Stop
                            End If
                        End Try
                        If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                            ' As for purchase orders, "togo" is taken from TransferList.Count
                            ' while Total uses pCol.Count.
                            lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & TransferList.Count - (DeleteCnt + NotDeletecCnt)
                            lblMsg.Refresh()
                        End If
                    Next
                Else
                    If MyTesting Then Stop
                End If

                GoTo xit

            End If


            If Replace(pType, " ", "").ToUpper = "VendorCredit" Then
                Dim ptheVendorCreditList As List(Of VendorCredit) = QBAPIV3Cl.QBAPIVendorCreditQuerySub(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, QBAPIV3Cl.enPaidStatus.All, "", "", Nothing, pOutReason)

                If ptheVendorCreditList IsNot Nothing AndAlso ptheVendorCreditList.Count > 0 Then

                    For Each VendorCreditRet In ptheVendorCreditList

                        Dim eet As IEntity = VendorCreditRet
                        Try
                            V = TheDataService.Delete(eet)
                            DeleteCnt += 1
                            DeleteSub = True
                        Catch ex As Exception
                            holdname = ex.Message
                            NotDeletecCnt += 1
                            If ex.InnerException IsNot Nothing Then
                                holdname = holdname & " " & ex.InnerException.Message
                            End If
                            If MyTesting Then
                                Stop
                            End If
                        End Try
                        If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                            lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & ptheVendorCreditList.Count - (DeleteCnt + NotDeletecCnt)
                            lblMsg.Refresh()
                        End If
                    Next
                Else
                    If MyTesting Then Stop
                End If

                GoTo xit

            End If
            ' Any type starting with "J" selects journal entries. The query fills both
            ' JournalEntryCollection and JournalEntryRetList.
            If pType.StartsWith("J") Then
                If aQBCom.JournalEntryQuerySub("", "", True, "", "", True, "", pDateCreateTo, "", "", "", "", "", Nothing, True, 500, Nothing, "", False, True, JournalEntryCollection, True, QBCommonCL.enPaidStatus.All, Nothing, "", "", JournalEntryRetList, pOutReason) = True Then
                    pCol = JournalEntryCollection

                    Dim invlist As New List(Of Purchase)
                    ' The loop deletes the entries in JournalEntryRetList, while pCol, and so the
                    ' progress Total, refers to JournalEntryCollection.
                    If JournalEntryRetList IsNot Nothing Then
                        For Each JournalEntryRet In JournalEntryRetList
                            Dim eet As IEntity = JournalEntryRet
                            Try
                                V = TheDataService.Delete(eet)
                                DeleteCnt += 1
                                DeleteSub = True
                            Catch ex As Exception
                                holdname = ex.Message
                                NotDeletecCnt += 1
                                ' A "non-zero balance" refusal is counted as not deleted without a
                                ' debugger stop. Other failures add inner detail and pause in
                                ' testing.
                                If holdname.Contains("non-zero balance") Then
                                Else
                                    If ex.InnerException IsNot Nothing Then
                                        holdname = holdname & " " & ex.InnerException.Message
                                    End If
                                    If MyTesting Then
                                        Stop
                                    End If
                                End If
                            End Try
                            If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                                lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pCol.Count - (DeleteCnt + NotDeletecCnt)
                                lblMsg.Refresh()
                            End If
                        Next
                    Else
                        If MyTesting Then Stop
                    End If
                Else
                    If MyTesting Then Stop
                End If

                GoTo xit

            End If


            ' Checks are loaded up to pDateCreateTo in batches of 500, and every returned check is
            ' deleted.
            If pType = "Check" Then
                If aQBCom.CheckQuerySub("", "", "", True, "", "", True, "", pDateCreateTo, "", "", "", "", "", Nothing, True, 500, Nothing, "", False, True, CheckCollection, True, QBCommonCL.enPaidStatus.All, Nothing, "", "", CheckRetList, Nothing, pOutReason) = True Then
                    pCol = CheckCollection

                    Dim invlist As New List(Of Purchase)
                    If CheckCollection IsNot Nothing Then
                        For Each CheckRet In CheckCollection
                            Dim eet As IEntity = CheckRet
                            Try
                                V = TheDataService.Delete(eet)
                                DeleteCnt += 1
                                DeleteSub = True
                            Catch ex As Exception
                                holdname = ex.Message
                                NotDeletecCnt += 1
                                ' As for journal entries, a "non-zero balance" refusal is only
                                ' counted. Any other error pauses in testing.
                                If holdname.Contains("non-zero balance") Then
                                Else
                                    If ex.InnerException IsNot Nothing Then
                                        holdname = holdname & " " & ex.InnerException.Message
                                    End If
                                    If MyTesting Then
                                        Stop
                                    End If
                                End If
                            End Try
                            If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                                lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pCol.Count - (DeleteCnt + NotDeletecCnt)
                                lblMsg.Refresh()
                            End If
                        Next
                    Else
                        If MyTesting Then Stop
                    End If
                Else
                    If MyTesting Then Stop
                End If

                GoTo xit
            End If

            ' This branch has no jump to xit. Control falls through to the payment test, which
            ' cannot match the same pType, and then reaches xit.
            If pType = "SalesReceipt" OrElse pType = "SR" Then
                ' The query runs only when no sales receipt collection is loaded yet, so an
                ' existing one is reused.
                If SalesReceiptCollection Is Nothing Then
                    aQBCom.SalesReceiptQuerySub("", "", True, "", "", True, "", "", "", "", "", "", "", False, Nothing, "", SalesReceiptCollection, Nothing, pOutReason)

                End If
                If SalesReceiptCollection IsNot Nothing Then
                    pCol = SalesReceiptCollection

                    Dim invlist As New List(Of SalesReceipt)
                    If SalesReceiptCollection IsNot Nothing Then
                        For Each SalesReceiptRet In SalesReceiptCollection

                            Dim eet As IEntity = SalesReceiptRet
                            Try
                                V = TheDataService.Delete(eet)
                                DeleteCnt += 1
                                DeleteSub = True
                            Catch ex As Exception
                                holdname = ex.Message
                                NotDeletecCnt += 1
                                If ex.InnerException IsNot Nothing Then
                                    holdname = holdname & " " & ex.InnerException.Message
                                End If
                                If MyTesting Then
                                    Stop
                                End If
                            End Try
                            If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                                lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pCol.Count - (DeleteCnt + NotDeletecCnt)
                                lblMsg.Refresh()
                            End If
                        Next
                    Else
                        If MyTesting Then Stop
                    End If
                Else
                    If MyTesting Then Stop
                End If
            End If


            ' "Payment" and "ReceivePayment" both select this branch, which deletes every received
            ' payment in the collection.
            If pType = "Payment" OrElse pType = "ReceivePayment" Then
                ' As with invoices and sales receipts, an already loaded ReceivePaymentCollection
                ' is used without querying again.
                If ReceivePaymentCollection Is Nothing Then
                    aQBCom.ReceivePaymentQuerySub("", "", "", "", "", "", "", ReceivePaymentCollection, True, Nothing, "", "", "", "", Nothing, -3, pOutReason)
                End If
                If ReceivePaymentCollection IsNot Nothing Then
                    pCol = ReceivePaymentCollection

                    Dim invlist As New List(Of Payment)
                    If ReceivePaymentCollection IsNot Nothing Then
                        For Each ReceivePaymentRet In ReceivePaymentCollection

                            Dim eet As IEntity = ReceivePaymentRet
                            Try
                                V = TheDataService.Delete(eet)
                                DeleteCnt += 1
                                DeleteSub = True
                            Catch ex As Exception
                                holdname = ex.Message
                                NotDeletecCnt += 1
                                If ex.InnerException IsNot Nothing Then
                                    holdname = holdname & " " & ex.InnerException.Message
                                End If
                                If MyTesting Then
                                    Stop
                                End If
                            End Try
                            If Math.Truncate((DeleteCnt + NotDeletecCnt) / 10) = ((DeleteCnt + NotDeletecCnt) / 10) Then
                                lblMsg.Text = pType & "Complete Total=" & pCol.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & pCol.Count - (DeleteCnt + NotDeletecCnt)
                                lblMsg.Refresh()
                            End If
                        Next
                    Else
                        If MyTesting Then Stop
                    End If
                Else
                    If MyTesting Then Stop
                End If
            End If

' All branch jumps land here at the end of the Try, so the method returns with DeleteSub as last
' set.
xit:
        Catch ex As Exception
            ' This handler catches errors raised outside a record's own Try, such as the unwrapped
            ' vendor Delete. DeleteSub keeps its value, so it can still be True if some records
            ' went through before the error.
            pOutReason = "Delete Sub Err=" & ex.Message & " doing " & pType

            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop

            DoEvents()

            ' The error is logged as a tab-separated "CRITICAL" line with InCntWorkingOn, TheName
            ' and the reason, along with a Yes/No prompt text offering to continue or terminate.
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

        End Try
    End Function

End Class
