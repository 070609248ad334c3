' Logs the company's accounting preferences to the debug output and derives shared flags from
' them, and adds a single QuickBooks time entry. WriteToDebugPreferences reads the shared
' ThePreferences object and sets AutomatedSalesTaxSupported, AutomatedSalesTaxSetup,
' ProjectsEnabled and ThePreferencesOtherPrefsDict, so it must run after the preferences are
' loaded and before code that reads those flags. QBAPIdTimeActivityAddSub needs a service context,
' which QBAPIHouseKeeper creates when none exists. It then turns names and ids into references
' through getQBIds and an item query, checks the inputs in a fixed order and sends the request
' through the shared TheDataService. Every check that fails leaves a reason in pOutReason and
' returns False.
Option Compare Text
Imports DevDefined.OAuth.Framework
Imports System.Web
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Utility
Imports BRIRORO.QBAPIV3Cl
Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Writes one debug line per preference of interest and then the whole preferences object as
    ''' XML. ThePreferences must be loaded, with AccountingInfoPrefs and SalesFormsPrefs present, or
    ''' the first access throws and the outer Catch handles it. pOutReason stays empty on success,
    ''' or holds the AST warning or the error text.
    ''' </summary>
    Private Shared Sub WriteToDebugPreferences(Optional ByRef pOutReason As String = "")
        Dim Cnt As Integer
        Dim SWork As String = ""
        pOutReason = ""
        Try
            Dim TR As String = "Preference Preferences "
            Call fnDebug(TR, 5, False, True, False, False, False)
            TR = "Preference ClassTrackingPerTxn=" & ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxn
            Call fnDebug(TR, 5, False, False, False, False, False)
            TR = "Preference ClassTrackingPerTxnLine=" & ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxnLine
            Call fnDebug(TR, 5, False, False, False, False, False)
            TR = "Preference TrackDepartments=" & ThePreferences.AccountingInfoPrefs.TrackDepartments
            Call fnDebug(TR, 5, False, False, False, False, False)
            TR = "Preference UseAccountNumbers=" & ThePreferences.AccountingInfoPrefs.UseAccountNumbers
            Call fnDebug(TR, 5, False, False, False, False, False)
            ' BookCloseDate is logged only when its Specified flag is set, so a default value is
            ' never printed as though it were a real close date.
            If ThePreferences.AccountingInfoPrefs.BookCloseDateSpecified Then
                TR = "Preference Books Closed Date (accounting Period)=" & ThePreferences.AccountingInfoPrefs.BookCloseDate
                Call fnDebug(TR, 5, False, False, False, False, False)
            Else
                TR = "Preference Books Closed Date (accounting Period) not specfied"
                Call fnDebug(TR, 5, False, False, False, False, False)
            End If

            TR = "Preference AllowDeposit=" & ThePreferences.SalesFormsPrefs.AllowDeposit
            Call fnDebug(TR, 5, False, False, False, False, False)
            TR = "Preference AllowDiscount=" & ThePreferences.SalesFormsPrefs.AllowDiscount
            Call fnDebug(TR, 5, False, False, False, False, False)
            TR = "Preference AllowEstimates=" & ThePreferences.SalesFormsPrefs.AllowEstimates
            Call fnDebug(TR, 5, False, False, False, False, False)
            TR = "Preference AllowServiceDate=" & ThePreferences.SalesFormsPrefs.AllowServiceDate
            Call fnDebug(TR, 5, False, False, False, False, False)
            If ThePreferences.SalesFormsPrefs.DefaultItem IsNot Nothing Then
                TR = "Preference DefaultItem=" & ThePreferences.SalesFormsPrefs.DefaultItem.ToString
                Call fnDebug(TR, 5, False, False, False, False, False)
            Else
                TR = "Preference DefaultItem= is nothing"
                Call fnDebug(TR, 5, False, False, False, False, False)
            End If
            TR = "Preference Shippping=" & ThePreferences.SalesFormsPrefs.AllowShipping
            Call fnDebug(TR, 5, False, False, False, False, False)
            TR = "Preference CustomTxn=" & ThePreferences.SalesFormsPrefs.CustomTxnNumbers
            Call fnDebug(TR, 5, False, False, False, False, False)
            ' Logs a count of 0 when CustomField is Nothing, so a company without custom sales
            ' fields does not throw here.
            TR = "Preference CustomFldsCount=" & If(ThePreferences.SalesFormsPrefs.CustomField Is Nothing, 0, ThePreferences.SalesFormsPrefs.CustomField.Count)
            Call fnDebug(TR, 5, False, False, False, False, False)
            ' At least two CustomField groups are needed because each line pairs entries by index
            ' across groups 0 and 1. The loop stops at the shorter group: for example, with counts
            ' 3 and 2, Cnt runs over 0 and 1 only.
            If ThePreferences.SalesFormsPrefs.CustomField IsNot Nothing AndAlso ThePreferences.SalesFormsPrefs.CustomField.Length > 1 Then
                For Cnt = 0 To Math.Min(ThePreferences.SalesFormsPrefs.CustomField(0).CustomField.Count, ThePreferences.SalesFormsPrefs.CustomField(1).CustomField.Count) - 1
                    ' Builds each line from the group 1 value, then the group 0 value, then the
                    ' group 0 name.
                    SWork = ThePreferences.SalesFormsPrefs.CustomField(1).CustomField(Cnt).AnyIntuitObject & " " & ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(Cnt).AnyIntuitObject & " " & ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(Cnt).Name
                    TR = "Preference CustomFld " & Cnt & "=" & SWork
                    Call fnDebug(TR, 5, False, False, False, False, False)
                Next
            End If
            If ThePreferences.TaxPrefs IsNot Nothing Then
                If ThePreferences.TaxPrefs.UsingSalesTaxSpecified Then
                    ' When UsingSalesTax is False its value is logged. When it is True only the
                    ' word "specified" is logged.
                    If ThePreferences.TaxPrefs.UsingSalesTax = False Then
                        TR = "Preference usingsalestax=" & ThePreferences.TaxPrefs.UsingSalesTax
                        Call fnDebug(TR, 5, False, False, False, False, False)
                    Else
                        TR = "Preference usingsalestax specified"
                        Call fnDebug(TR, 5, False, False, False, False, False)
                    End If
                End If
                TR = "Preference PaySalesTax=" & ThePreferences.TaxPrefs.PaySalesTax
                Call fnDebug(TR, 5, False, False, False, False, False)
                If ThePreferences.TaxPrefs.NonTaxableSalesTaxCodeRef IsNot Nothing Then
                    TR = "Preference NonTaxableSalesTaxCodeRef Name=" & ThePreferences.TaxPrefs.NonTaxableSalesTaxCodeRef.name
                    Call fnDebug(TR, 5, False, False, False, False, False)
                    TR = "Preference NonTaxableSalesTaxCodeRef value=" & ThePreferences.TaxPrefs.NonTaxableSalesTaxCodeRef.Value
                    Call fnDebug(TR, 5, False, False, False, False, False)
                End If
                If ThePreferences.TaxPrefs.TaxableSalesTaxCodeRef IsNot Nothing Then
                    TR = "Preference TaxableSalesTaxCodeRef Name=" & ThePreferences.TaxPrefs.TaxableSalesTaxCodeRef.name
                    Call fnDebug(TR, 5, False, False, False, False, False)
                    TR = "Preference TaxableSalesTaxCodeRef value=" & ThePreferences.TaxPrefs.TaxableSalesTaxCodeRef.Value
                    Call fnDebug(TR, 5, False, False, False, False, False)
                End If
                ' The flag is cleared first, so it ends True only when PartnerTaxEnabled is set
                ' and Err.Number reads 0 at that point. A failure inside this inner Try is logged
                ' and the outer routine carries on.
                AutomatedSalesTaxSupported = False
                Try
                    If ThePreferences.TaxPrefs.PartnerTaxEnabled Then
                        Ern = Err.Number
                        Erd = Err.Description
                        If Ern = 0 Then
                            ' Both AST flags are set together here. The check after the OtherPrefs
                            ' loop therefore reports "supported but not setup" only when
                            ' AutomatedSalesTaxSetup is False while support is True.
                            AutomatedSalesTaxSupported = True
                            AutomatedSalesTaxSetup = True
                            TR = "Preferences using new sales taxes (AST) setup=" & ThePreferences.TaxPrefs.UsingSalesTax
                            Call fnDebug(TR, 5, False, True, True, False, False)
                        Else
                            TR = "Preferences using old taxes are being used (not AST) err=" & Ern & " " & Erd
                            Call fnDebug(TR, 5, False, True, True, False, False)
                        End If
                    Else
                        TR = "Preferences using old taxes not PartnerTaxEnabled (not AST) "
                        Call fnDebug(TR, 5, False, True, True, False, False)
                    End If
                Catch ex As Exception
                    SWork = ""
                    If ex.InnerException IsNot Nothing Then
                        SWork = ex.InnerException.Message
                    End If
                    If MyTesting AndAlso ex.StackTrace IsNot Nothing Then
                        SWork = SWork & " " & ex.StackTrace
                    End If
                    TR = "Failed trying to get Tax Preferences " & Err.Number & " " & ex.Message & " " & SWork
                    Call fnDebug(TR, 5, False, True, True, False, False)
                End Try
            Else
                TR = "Preference TaxPrefs is nothing (no AST) no tax"
                Call fnDebug(TR, 5, False, False, False, False, False)
            End If

            ' The dictionary is rebuilt on each call, so names from an earlier company do not
            ' linger. It is filled before the vendor section, so a later failure still leaves it
            ' populated.
            ThePreferencesOtherPrefsDict = New Dictionary(Of String, String)
            If ThePreferences.OtherPrefs IsNot Nothing Then
                For Each nv As NameValue In ThePreferences.OtherPrefs
                    ' Each pair is also appended to the shared Msg text as "name=value,".
                    Msg &= nv.Name & "=" & nv.Value & ","
                    ' Dictionary.Add throws on a repeated name, which ends the whole routine in
                    ' the outer Catch.
                    ThePreferencesOtherPrefsDict.Add(nv.Name, nv.Value)
                    ' Under Option Compare Text this name test ignores case. The value counts as
                    ' enabled when it starts with "t" after lowercasing, so "true" and "True" both
                    ' set ProjectsEnabled.
                    If nv.Name = "ProjectsEnabled" Then
                        ProjectsEnabled = nv.Value.ToLower().StartsWith("t")
                    End If
                Next
            End If
            If AutomatedSalesTaxSupported AndAlso Not AutomatedSalesTaxSetup Then
                pOutReason = "Automated Sales Tax (AST) supported but not setup"
                Call fnDebug(pOutReason, 5, False, True, True, False, False)
            End If

            If ThePreferences.VendorAndPurchasesPrefs IsNot Nothing Then
                TR = "Preference EnableBills=" & ThePreferences.VendorAndPurchasesPrefs.EnableBills
                Call fnDebug(TR, 5, False, False, False, False, False)
                TR = "Preference POCustomField=" & ThePreferences.VendorAndPurchasesPrefs.POCustomField.Count
                Call fnDebug(TR, 5, False, False, False, False, False)
                TR = "Preference UsingInventory=" & ThePreferences.VendorAndPurchasesPrefs.UsingInventory
                Call fnDebug(TR, 5, False, False, False, False, False)
                TR = "Preference UsingInventory=" & ThePreferences.VendorAndPurchasesPrefs.UsingMultiLocationInventory
                Call fnDebug(TR, 5, False, False, False, False, False)
            Else
                TR = "Preference TaxPrefs is nothing"
                Call fnDebug(TR, 5, False, False, False, False, False)
            End If
            ' Multi-currency support and the home currency come from shared fields set elsewhere,
            ' not from ThePreferences.
            TR = "Currency Preferences MultiCurrency supported = " & IsQBMultiCurrencySupported & " Home Currency=" & QBHomeCurrencyCode
            Call fnDebug(TR, 5, False, False, False, False, False)

            TR = "Preference Preferences Complete,pOpen:=false)"
            Call fnDebug(TR, 5, False, True, True, False, False)
            ' The full object is serialized last, so the earlier summary lines are still written
            ' if serialization throws.
            SWork = XmlSerializeObj2String(ThePreferences, "", "")
            TR = "Preferences" & vbCrLf & SWork
            Call fnDebug(TR, 5, False, True, True, False, False)
        Catch ex As Exception
            ' Builds the reason from the error number, the message, any inner message and, when
            ' testing, the stack trace. It then halts in the debugger and passes the reason to
            ' DoErrorsNoReturn with a Yes/No prompt.
            pOutReason = "Write to Debug Preference Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting AndAlso ex.StackTrace IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.StackTrace.ToString
            End If
            If MyTesting Then
                System.Diagnostics.Debugger.Break()
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
        ' Runs on both paths, so the AST warning and any caught error both get a final log line.
        If pOutReason <> "" Then
            Call fnDebug("Write To Debug Preferences " & pOutReason, 5, False, True, True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Only the first character is examined, uppercased: "true", "Yes" and "1" give True. Empty or
    ''' Nothing input gives False, because Left returns an empty string.
    ''' </summary>
    Public Shared Function aIsTrue(pS As String) As Boolean
        Dim S As String = UCase(Left(pS, 1))
        Return S = "T" OrElse S = "Y" OrElse S = "1"
    End Function

    ''' <summary>
    ''' True only for a string with at least one character. Nothing is treated like an empty string
    ''' by both tests.
    ''' </summary>
    Public Shared Function aIsNotNil(pS As String) As Boolean
        Return Not String.IsNullOrEmpty(pS) OrElse pS <> ""
    End Function

    Public Shared Function aIsNil(pS As String) As Boolean
        Return String.IsNullOrEmpty(pS)
    End Function

    ''' <summary>
    ''' True only when the list exists and holds at least one element. aHasNoData below returns
    ''' exactly the opposite.
    ''' </summary>
    Public Shared Function aHasData(pL As List(Of Object)) As Boolean
        Return pL IsNot Nothing AndAlso pL.Count > 0
    End Function

    Public Shared Function aHasNoData(pL As List(Of Object)) As Boolean
        Return pL Is Nothing OrElse pL.Count < 1
    End Function

    ''' <summary>
    ''' Adds a TimeActivity to QuickBooks
    ''' </summary>
    ''' <param name="pDate">Used if no start or end date. If start date and not pdate, then start date used as parameter pDate</param>
    ''' <param name="pStartTime"></param>
    ''' <param name="pEndTime"></param>
    ''' <param name="pHours">Hours or minutes must be > 0</param>
    ''' <param name="pMins">Hours or minutes must be > 0</param>
    ''' <param name="pBreakHrs"></param>
    ''' <param name="pBreakMins"></param>
    ''' <param name="pRatePerHr">Optional hourly rate</param>
    ''' <param name="pEmployee"></param>
    ''' <param name="pEmployeeId">Optional</param>
    ''' <param name="pVendor">Contractor name</param>
    ''' <param name="pVendorId">Optional Contractor's ID instead of name</param>
    ''' <param name="pCustomer">Must be job sub customer</param>
    ''' <param name="pCustomerId">Optional Customer Id instead of name. ProjectId=CustomerId</param>
    ''' <param name="pDepartment">Optional (location for time worked on site)</param>
    ''' <param name="pOutInDepartment">Department Id</param>
    ''' <param name="pClass">Service Class</param>
    ''' <param name="pClassId">Service ClassId</param>
    ''' <param name="pItem">Service item name</param>
    ''' <param name="pItemId">Optional service item Id</param>
    ''' <param name="pItemPayroll">Optional payroll item</param>
    ''' <param name="pItemPayrollId">Optional payroll item Id</param>
    ''' <param name="pBillableStatus">Optional, starts with B, N or H</param>
    ''' <param name="pDesc">Description</param>
    ''' <param name="pTaxable"></param>
    ''' <param name="pOutRetObj">TimeActivity object returned</param>
    ''' <param name="pOutId">Returned TimeActivityId</param>
    ''' <param name="pOutSyncToken">Returned SyncToken</param>
    ''' <param name="pTimeActivityAdd">TimeActivity request sent</param>
    ''' <param name="pOutReason">Err or Reason failed</param> 
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Shared Function QBAPIdTimeActivityAddSub(ByVal pDate As Date, pStartTime As Date, pEndTime As Date, ByVal pHours As Integer, ByVal pMins As Integer, Optional pBreakHrs As Integer = 0, Optional pBreakMins As Integer = 0, Optional ByVal pRatePerHr As String = "", Optional ByVal pEmployee As String = "", Optional ByVal pEmployeeId As String = "", Optional pVendor As String = "", Optional pVendorId As String = "", Optional ByVal pCustomer As String = "", Optional pCustomerId As String = "", Optional ByVal pDepartment As String = "", Optional ByRef pOutInDepartment As String = "", Optional ByVal pClass As String = "", Optional ByVal pClassId As String = "", Optional ByVal pItem As String = "", Optional ByVal pItemId As String = "", Optional ByVal pItemPayroll As String = "", Optional pItemPayrollId As String = "", Optional ByVal pBillableStatus As String = "", Optional ByVal pDesc As String = "", Optional pTaxable As Boolean = False, Optional ByRef pOutRetObj As TimeActivity = Nothing, Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pTimeActivityAdd As TimeActivity = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        ' Outputs are cleared first, so any failure path returns no object, id or sync token.
        Dim cnt As Integer = 2
        pOutReason = ""
        pOutRetObj = Nothing
        pOutId = ""
        pOutSyncToken = ""
        cnt = 4
        Dim R As String = "2"
        Dim vMethod As String = ""
        Dim Ret As Boolean = False
        Dim RetCode As String = ""
        Dim RetDesc As String = ""
        Dim RetErr As String = ""
        Dim RetLev As String = ""
        Dim RetDetail As String = ""
        Dim svcOnlineAccountingService As Intuit.Ipp.DataService.DataService = Nothing
        Dim svcServiceContext As ServiceContext = Nothing
        ' A context is set up only when none exists. If that fails, the function returns at once
        ' with QBAPIHouseKeeper's reason, before the request object is built and without the exit
        ' log.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(RetCode, RetDesc, RetErr, RetLev, RetDetail, svcServiceContext, svcOnlineAccountingService, False, Nothing, pOutReason) Then
                Return False
            End If
        End If
        ' A new request is assigned to the ByRef argument, so the caller can inspect what was
        ' built even when the add fails.
        pTimeActivityAdd = New TimeActivity()
        ' Ids and names are copied into locals that are passed to getQBIds. Every later step reads
        ' the ids from these locals.
        Dim CustomerId As String = pCustomerId
        Dim VendorId As String = pVendorId
        Dim EmployeeId As String = pEmployeeId
        Dim ServiceItemId As String = pItemId
        Dim ServiceItemPayrollId As String = pItemPayrollId
        Dim ClassId As String = pClassId
        Dim DepartmentId As String = pOutInDepartment

        Dim strCustomerName As String = pCustomer
        Dim strVendorName As String = pVendor
        Dim strEmployeeName As String = pEmployee
        Dim strServiceItem As String = pItem
        Dim strClass As String = pClass
        Dim strLocation As String = pDepartment


        Dim CustomerObj As Customer = Nothing
        Dim VendorObj As Intuit.Ipp.Data.Vendor = Nothing
        Dim EmployeeObj As Employee = Nothing
        Dim SWorkId As String = ""
        If Not getQBIds(CustomerId, VendorId, EmployeeId, ServiceItemId,
                        ClassId, DepartmentId, strCustomerName, strVendorName,
                        strEmployeeName, strServiceItem, strClass, strLocation,
                        CustomerObj, VendorObj, EmployeeObj, SWorkId) Then
            ' Only a RetB of 2 aborts here. Any other getQBIds failure continues with whatever ids
            ' are already present.
            If RetB = 2 Then
                GoTo Out1
            End If
        End If
        ' A Date compared with Nothing is compared with its default value, so "> Nothing" means
        ' the caller supplied a value. If only pStartTime is set, that value, time of day
        ' included, becomes TxnDate. If neither is set, TxnDate stays unspecified.
        If pDate > Nothing OrElse pStartTime > Nothing Then
            If pDate = Nothing AndAlso pStartTime > Nothing Then
                pDate = pStartTime
            End If
            pTimeActivityAdd.TxnDate = pDate
            pTimeActivityAdd.TxnDateSpecified = True
        End If

        'YOU MUST GET THE PAY ITEM id before the SERVICE ITEM
        If Not String.IsNullOrEmpty(pItemPayroll) OrElse Not String.IsNullOrEmpty(ServiceItemPayrollId) Then
            ' The name lookup runs only when no payroll item id was passed. The first match
            ' supplies the id.
            If String.IsNullOrEmpty(ServiceItemPayrollId) Then
                'note if null query picks out on payroll item not on item
                Dim PayrollItems As List(Of Intuit.Ipp.Data.Item) = QBAPIItemQuerySub(pItemPayroll, Nothing, "", False, CType(-1, ItemTypeEnum), "", Nothing, True, True, False, CType(-4, ENMatchCriterion), "", "", False, "", False, Nothing, 0, -33, CType(-3, ItemTypeEnum), Nothing, Nothing, False, "", "", "", "", "", "", "", "", "", "", False, "", "")
                If PayrollItems IsNot Nothing AndAlso PayrollItems.Count > 0 Then
                    ServiceItemPayrollId = PayrollItems(0).Id
                    pTimeActivityAdd.PayrollItemRef = New ReferenceType() With {
                        .name = pItemPayroll,
                        .Value = ServiceItemPayrollId
                    }
                Else
                    ' Ends with Ret False through Out1, so no request is sent.
                    pOutReason = "Payroll item (" & pItemPayroll & " /id=" & ServiceItemPayrollId & ") not found in QuickBooks"
                    GoTo Out1
                End If
            End If
        End If

        'if there is a service item get its ID
        If ServiceItemId = "" AndAlso ServiceItemPayrollId = "" Then
            If pItem <> "" Then
                pOutReason = " Item (" & pItem & ") was not found " & pOutReason
            Else

                pOutReason = " Item not specified is blank " & pOutReason
            End If
        Else

            ' A payroll-only entry carries no ItemRef.
            If ServiceItemId <> "" Then
                pTimeActivityAdd.ItemRef = New ReferenceType() With {
                    .name = pItem,
                    .Value = ServiceItemId
                }
            End If
            ' Exactly one of employee or vendor must be resolved. Neither, or both, stops the
            ' build with a reason and no add.
            If EmployeeId = "" AndAlso VendorId = "" Then
                pOutReason = "No Employee or Vendor found "
            Else

                If EmployeeId <> "" AndAlso VendorId <> "" Then
                    pOutReason = "Both Employee and Vendor are specified"
                Else

                    ' The worker is sent as NameOf plus AnyIntuitObject. The reference name is the
                    ' caller's name argument, which is empty when only an id was passed.
                    If EmployeeId <> "" Then
                        pTimeActivityAdd.NameOf = TimeActivityTypeEnum.Employee
                        pTimeActivityAdd.AnyIntuitObject = New ReferenceType() With {
                            .name = pEmployee,
                            .Value = EmployeeId
                        }
                    End If
                    If VendorId <> "" Then
                        pTimeActivityAdd.NameOf = TimeActivityTypeEnum.Vendor
                        pTimeActivityAdd.AnyIntuitObject = New ReferenceType() With {
                            .name = pVendor,
                            .Value = VendorId
                        }
                    End If
                    pTimeActivityAdd.NameOfSpecified = True

                    ' The entry is rejected only when both values are zero or less. Otherwise each
                    ' positive part is sent alone: for example, Hours 0 and Mins 30 sends only
                    ' Minutes = 30, and Hours -1 and Mins 30 does the same.
                    If pHours <= 0 AndAlso pMins <= 0 Then
                        pOutReason = "Hours and Minutes missing or invalid " & pHours & " " & pMins
                    Else

                        If pHours > 0 Then
                            pTimeActivityAdd.Hours = pHours
                            pTimeActivityAdd.HoursSpecified = True
                        End If
                        If pMins > 0 Then
                            pTimeActivityAdd.Minutes = pMins
                            pTimeActivityAdd.MinutesSpecified = True
                        End If
                        ' String.StartsWith is case-sensitive and is not affected by Option
                        ' Compare Text. "Billable" maps to Billable, but "billable" or any other
                        ' first letter clears the Specified flag, so no status is sent.
                        If String.IsNullOrEmpty(pBillableStatus) Then
                            'skip
                        Else

                            pTimeActivityAdd.BillableStatusSpecified = True
                            If pBillableStatus.StartsWith("B") Then
                                pTimeActivityAdd.BillableStatus = BillableStatusEnum.Billable
                            ElseIf pBillableStatus.StartsWith("N") Then
                                pTimeActivityAdd.BillableStatus = BillableStatusEnum.NotBillable
                            ElseIf pBillableStatus.StartsWith("H") Then
                                pTimeActivityAdd.BillableStatus = BillableStatusEnum.HasBeenBilled
                            Else
                                pTimeActivityAdd.BillableStatusSpecified = False
                            End If
                        End If
                        ' CustomerRef is sent only when a customer id was resolved, with the
                        ' caller's name attached.
                        If Not String.IsNullOrEmpty(CustomerId) Then
                            pTimeActivityAdd.CustomerRef = New ReferenceType() With {
                                .Value = CustomerId,
                                .name = pCustomer
                            }
                        End If
                        ' Break values are always assigned but marked specified only when
                        ' positive, so zero or negative breaks are left out of the request.
                        pTimeActivityAdd.BreakHours = pBreakHrs
                        pTimeActivityAdd.BreakMinutes = pBreakMins
                        pTimeActivityAdd.BreakHoursSpecified = pBreakHrs > 0
                        pTimeActivityAdd.BreakMinutesSpecified = pBreakMins > 0
                        'ClassRef
                        If Not String.IsNullOrEmpty(ClassId) Then
                            ' The class and department references carry only the id, with no name.
                            pTimeActivityAdd.ClassRef = New ReferenceType()
                            pTimeActivityAdd.ClassRef.Value = ClassId
                        End If
                        'DepartmentRef
                        If Not String.IsNullOrEmpty(DepartmentId) Then
                            pTimeActivityAdd.DepartmentRef = New ReferenceType()
                            pTimeActivityAdd.DepartmentRef.Value = DepartmentId
                        End If
                        pTimeActivityAdd.Description = pDesc

                        ' Times at or before the cutoff date, including the Date default, are
                        ' treated as not supplied and left unspecified.
                        If pEndTime > Convert.ToDateTime("1900-01-01") Then
                            pTimeActivityAdd.EndTime = pEndTime
                            pTimeActivityAdd.EndTimeSpecified = True
                        End If
                        If pStartTime > Convert.ToDateTime("1900-01-01") Then
                            pTimeActivityAdd.StartTime = pStartTime
                            pTimeActivityAdd.StartTimeSpecified = True
                        End If
                        'PayrollItemRef
                        If ServiceItemPayrollId <> "" Then
                            pTimeActivityAdd.PayrollItemRef = New ReferenceType()
                            pTimeActivityAdd.PayrollItemRef.Value = ServiceItemPayrollId
                            If pItemPayroll <> "" Then
                                pTimeActivityAdd.PayrollItemRef.name = pItemPayroll
                            End If
                        End If
                        'HourlyRate  is Decimal
                        If pRatePerHr = "" Then
                            'skip
                        Else

                            Dim LDec As Decimal
                            ' Parses the rate with the current culture. In a culture that uses "."
                            ' as the decimal separator, "25.50" gives 25.50. Unparsable text such
                            ' as "abc" sets a reason and jumps to Out1 with no add.
                            If Decimal.TryParse(pRatePerHr, LDec) Then
                                pTimeActivityAdd.HourlyRate = LDec
                                pTimeActivityAdd.HourlyRateSpecified = True
                            Else
                                pOutReason = "Rate invalid " & pRatePerHr
                                GoTo Out1
                            End If
                        End If
                        pTimeActivityAdd.Taxable = pTaxable
                        Try
                            ' The service returns the created entity. Success means a non-null
                            ' result.
                            pOutRetObj = TheDataService.Add(pTimeActivityAdd)
                            Ret = Not (pOutRetObj Is Nothing)
                        Catch ex As Exception
                            pOutReason = "AB API Time Activity Add Sub Err="
                            ' The service message is appended only when the inner exception is an
                            ' IdsException carrying inner exceptions. Otherwise the caught
                            ' exception's own message is appended.
                            Dim iEx As Intuit.Ipp.Exception.IdsException = TryCast(ex.InnerException, Intuit.Ipp.Exception.IdsException)
                            If iEx IsNot Nothing AndAlso iEx.InnerExceptions IsNot Nothing AndAlso iEx.InnerExceptions.Count > 0 Then
                                pOutReason &= vbCrLf & iEx.Message
                            Else
                                pOutReason &= vbCrLf & ex.Message
                            End If
                            ' When testing, the debugger halts before the failed request is logged
                            ' as XML.
                            If MyTesting Then
                                System.Diagnostics.Debugger.Break()
                            End If
                            If pTimeActivityAdd IsNot Nothing Then
                                Call fnDebug("Time Activity Request=" & vbCrLf & XmlSerializeObj2String(pTimeActivityAdd, "", ""), 5, False, True, True, False, False)
                            End If
                            Ret = False
                        End Try
                    End If
                End If
            End If
        End If
' All paths after the context check end here, through GoTo or by falling through. The id and sync
' token are copied only when the add succeeded, since pOutRetObj is Nothing otherwise.
Out1:
        If Ret Then
            pOutId = pOutRetObj.Id
            pOutSyncToken = pOutRetObj.SyncToken
        End If
        ' Every exit from this point is logged with the result, the reason and both worker names.
        Call fnDebug("AB API Time Activity Add Sub Exit " & Ret & " " & pOutReason & " Name=" & pEmployee & "/" & pVendor, 5, False, True, True, False, False)
        Return Ret
    End Function
End Class
