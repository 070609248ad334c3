Option Compare Text
Option Explicit On

Imports Intuit.Ipp.Data
Imports DataService = Intuit.Ipp.DataService

Imports Intuit.Ipp.QueryFilter

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
Partial Public Class QBCommonCL


    ''' <summary>
    ''' Adds a standard payment term by forwarding to QBAPIV3Cl.QBAPITermsAddSub. Because every
    ''' parameter is ByRef, the "0" defaults written below change the caller's own variables; for
    ''' example, a blank pDiscDays comes back as "0".
    ''' </summary>
    Public Function StandardTermsAddSub3(ByRef pName As String, Optional ByRef pDueDays As String = "0", Optional ByRef pDiscDays As String = "", Optional ByRef pDiscPct As String = "", Optional ByRef pOutRetObj As Object = Nothing, Optional ByRef pOutListID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' Any runtime error jumps to ErrorHandler, which either skips the failing statement or
        ' leaves through ExitPoint.
        On Error GoTo ErrorHandler
        ' The outputs are reset first, so an error raised before the API call leaves them empty
        ' rather than holding earlier values.
        pOutReason = ""
        pOutRetObj = Nothing
        pOutListID = ""

        ' The return value of QBOpen is not checked, so the add is attempted whatever it reports.
        QBOpen("", True, False, "", False, True, "XML", "")

        ' Blank day counts become "0" before the call; pDiscPct is passed as given, even when
        ' empty.
        If pDiscDays = "" Then
            pDiscDays = "0"
        End If
        If pDueDays = "" Then
            pDueDays = "0"
        End If

        ' The call's Boolean becomes this function's result, and the object, list id, edit
        ' sequence and reason are all filled through the ByRef arguments passed here.
        StandardTermsAddSub3 = QBAPIV3Cl.QBAPITermsAddSub(pName, "STANDARD", SalesTermTypeEnum.STANDARD, pDueDays, pDiscDays, pDiscPct, pOutRetObj, pOutListID, pOutEditSequence, "", "", "", False, "", "", "", True, pOutReason)

' The normal path and the error path both end here, so every exit is logged with the result and
' the reason.
ExitPoint:
        CommonStubNew.fnDebug("Stand Terms Add Sub Exit " & StandardTermsAddSub3 & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

' Err.Number and Err.Description are copied into CommonStubNew before anything else, because the
' later calls may reset Err.
ErrorHandler:
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        CommonStubNew.Msg = "Stand Terms Add Sub err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd & vbCrLf & CommonStubNew.WhereAt
        ' In testing mode, Stop breaks into the debugger and Resume retries the failing statement.
        ' This happens before the qbErrNotInVer check, so that error is retried here rather than
        ' skipped.
        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume
        End If
        ' Outside testing, qbErrNotInVer skips the failing statement and carries on after it
        ' instead of reporting it.
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If
        ' The full error text, including CommonStubNew.WhereAt, goes back to the caller as the
        ' reason.
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturnStd(CommonStubNew.Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        ' DoErrorsNoReturnStd leaves the user's choice in CommonStubNew.RetB, and a Cancel choice
        ' sets the status text.
        If CommonStubNew.RetB = vbCancel Then
            CommonStubNew.formMainlblMsgText = "Operation Canceled (STAS1231)"
        End If
        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume
        End If
        ' Leaves through the logging exit, and the result is False unless the API call had already
        ' set it.
        Resume ExitPoint
    End Function

    ''' <summary>
    ''' This is the ByVal variant, so defaults and derived due days stay local and never reach the
    ''' caller's variables. Unlike StandardTermsAddSub3, it makes no QBOpen call.
    ''' </summary>
    Public Function StandardTermsAddSub(ByVal pName As String, Optional ByVal pDueDays As String = "", Optional ByVal pDiscDays As String = "", Optional ByVal pDiscPct As String = "", Optional ByRef pOutRetObj As Term = Nothing, Optional ByRef pOutListID As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim netDays As Integer = 0
        On Error GoTo ErrorHandler
        pOutRetObj = Nothing
        pOutListID = ""
        pOutReason = ""

        ' VB's = treats Nothing as "", so a Nothing name also takes this branch. It returns False
        ' with the reason "No name " and makes no API call.
        If pName = "" Then
            pOutReason = "No name "
        Else
            ' Due days are taken from a name such as "Net 30" only when none were given. Requiring
            ' Len > 3 excludes the bare name "NET".
            If pName.ToUpper().StartsWith("NET") AndAlso Len(pName) > 3 AndAlso pDueDays = "" Then
                ' Mid from position 4 drops the prefix and Val reads the leading number. For
                ' example, "Net 30" gives " 30" and then 30, and "Net10Days" gives 10. A name like
                ' "Network" gives 0, so pDueDays stays blank and then becomes "0".
                netDays = CInt(Val(Mid(pName, 4)))
                If netDays > 0 Then
                    pDueDays = CStr(netDays)
                End If
            End If
            If pDiscDays = "" Then
                pDiscDays = "0"
            End If
            If pDueDays = "" Then
                pDueDays = "0"
            End If
            ' An empty edit-sequence argument is passed, so this variant returns no SyncToken to
            ' the caller.
            StandardTermsAddSub = QBAPIV3Cl.QBAPITermsAddSub(pName, "STANDARD", SalesTermTypeEnum.STANDARD, pDueDays, pDiscDays, pDiscPct, pOutRetObj, pOutListID, "", "", "", "", False, "", "", "", True, pOutReason)
        End If

        ' Unlike the labelled variants, this log runs only on the normal path, not after an error.
        CommonStubNew.fnDebug("Standard Terms add Sub Exit " & StandardTermsAddSub & " " & pOutReason & " Name=" & pName, 5, False, True, True, False, False)
        Exit Function

' The handler has no Resume to an exit label. Reaching End Function returns whatever result was
' assigned, which is False if the error came before the API call.
ErrorHandler:
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        CommonStubNew.Msg = "Terms Add Sub err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd & vbCrLf & CommonStubNew.WhereAt
        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume
        End If
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturnStd(CommonStubNew.Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume
        End If
    End Function

    ''' <summary>
    ''' This is the same as StandardTermsAddSub3 except that blank due days and discount days are
    ''' forwarded unchanged rather than defaulted to "0".
    ''' </summary>
    Public Function StandardTermsAddSub2(ByRef pName As String, Optional ByRef pDueDays As String = "", Optional ByRef pDiscDays As String = "", Optional ByRef pDiscPct As String = "", Optional ByRef pOutRetObj As Object = Nothing, Optional ByRef pOutListID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler
        pOutReason = ""
        pOutRetObj = Nothing
        pOutListID = ""

        QBOpen("", True, False, "", False, True, "XML", "")

        StandardTermsAddSub2 = QBAPIV3Cl.QBAPITermsAddSub(pName, "STANDARD", SalesTermTypeEnum.STANDARD, pDueDays, pDiscDays, pDiscPct, pOutRetObj, pOutListID, pOutEditSequence, "", "", "", False, "", "", "", True, pOutReason)

ExitPoint:
        CommonStubNew.fnDebug("Stand Terms Add Sub Exit " & StandardTermsAddSub2 & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

ErrorHandler:
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        CommonStubNew.Msg = "Stand Terms Add Sub err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd & vbCrLf & CommonStubNew.WhereAt
        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume
        End If
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturnStd(CommonStubNew.Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If CommonStubNew.RetB = vbCancel Then
            CommonStubNew.formMainlblMsgText = "Operation Canceled (STAS1231)"
        End If
        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume
        End If
        Resume ExitPoint
    End Function

    ''' <summary>
    ''' This ByVal variant opens the connection and derives due days from a "NETn" name, but it
    ''' defaults only pDiscDays, so an empty pDueDays reaches the API as "".
    ''' </summary>
    Public Function TermsAddSub(ByVal pName As String, Optional ByVal pDueDays As String = "", Optional ByVal pDiscDays As String = "", Optional ByVal pDiscPct As String = "", Optional ByRef pOutRetObj As Term = Nothing, Optional ByRef pOutListID As String = Nothing, Optional ByRef pOutEditSequence As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim netDays As Integer = 0
        On Error GoTo ErrorHandler
        pOutRetObj = Nothing
        pOutListID = ""
        pOutReason = ""

        ' A blank or Nothing name returns False with the reason "No name ", and no connection is
        ' opened.
        If pName = "" Then
            pOutReason = "No name "
        Else
            ' QBOpen is called only once the name is known to be non-empty.
            QBOpen("", True, False, "", False, True, "XML", "")
            If pName.ToUpper().StartsWith("NET") AndAlso Len(pName) > 3 AndAlso pDueDays = "" Then
                netDays = CInt(Val(Mid(pName, 4)))
                If netDays > 0 Then
                    pDueDays = CStr(netDays)
                End If
            End If
            If pDiscDays = "" Then
                pDiscDays = "0"
            End If
            TermsAddSub = QBAPIV3Cl.QBAPITermsAddSub(pName, "STANDARD", SalesTermTypeEnum.STANDARD, pDueDays, pDiscDays, pDiscPct, pOutRetObj, pOutListID, pOutEditSequence, "", "", "", False, "", "", "", True, pOutReason)
        End If
        ' This variant returns without logging.
        Exit Function

ErrorHandler:
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        CommonStubNew.Msg = "Terms Add Sub err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd & vbCrLf & CommonStubNew.WhereAt
        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume
        End If
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturnStd(CommonStubNew.Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume
        End If
    End Function

#Region "Datatypes"
    ''' <summary>
    ''' All fields are public and the structure is a value type, so assigning it copies the fields.
    ''' The List fields, however, still point to the same list objects after the copy.
    ''' </summary>
    Public Structure VendorStruct
        'Basic datatypes
        Public _Id As String
        Public _Name As String
        Public _NameDisplay As String
        Public _NameOnCheck As String
        Public _NameGiven As String
        Public _NameFamily As String
        Public _NameCompany As String
        Public _NameContact As String
        Public _Active As String
        Public _SyncToken As String
        Public _AccntNo As String
        Public _PhonePrimary As String
        Public _PhoneAlternative As String
        Public _PhoneBusiness As String
        Public _PhoneBilling As String
        Public _PhoneShipping As String
        Public _DTCreated As DateTime
        Public _DTUpdated As DateTime
        ''' <summary>
        ''' A new instance has the address lists set to Nothing, the DateTime fields at
        ''' DateTime.MinValue and _Balance at 0, so a list must be assigned before lines are added
        ''' to it.
        ''' </summary>
        Public _AddrBilling As List(Of String)
        Public _AddrBillingId As String
        Public _AddrShipping As List(Of String)
        Public _AddrShippingId As String
        Public _Balance As Decimal
        Public _WebAddr As String
        Public _AccntName As String
        Public _AccntId As String
    End Structure
    ''' <summary>
    ''' This has the same layout as CustomerStruct plus _Type, which holds the kind of record as
    ''' text. Unlike VendorStruct, it has no contact name, alternative or business phone, or account
    ''' name and id fields.
    ''' </summary>
    Public Structure EntityStruct
        'Basic datatypes
        Public _Type As String
        Public _Id As String
        Public _Name As String
        Public _NameDisplay As String
        Public _NameOnCheck As String
        Public _NameGiven As String
        Public _NameFamily As String
        Public _NameCompany As String
        Public _Active As String
        Public _SyncToken As String
        Public _AccntNo As String
        Public _PhonePrimary As String
        Public _PhoneBilling As String
        Public _PhoneShipping As String
        Public _DTCreated As DateTime
        Public _DTUpdated As DateTime
        Public _AddrBilling As List(Of String)
        Public _AddrBillingId As String
        Public _AddrShipping As List(Of String)
        Public _AddrShippingId As String
        Public _Balance As Decimal
        Public _WebAddr As String
    End Structure
    Public Structure CustomerStruct
        'Basic datatypes
        Public _Id As String
        Public _Name As String
        Public _NameDisplay As String
        Public _NameOnCheck As String
        Public _NameGiven As String
        Public _NameFamily As String
        Public _NameCompany As String
        Public _Active As String
        Public _SyncToken As String
        Public _AccntNo As String
        Public _PhonePrimary As String
        Public _PhoneBilling As String
        Public _PhoneShipping As String
        Public _DTCreated As DateTime
        Public _DTUpdated As DateTime
        Public _AddrBilling As List(Of String)
        Public _AddrBillingId As String
        Public _AddrShipping As List(Of String)
        Public _AddrShippingId As String
        Public _Balance As Decimal
        Public _WebAddr As String
    End Structure
    Public Structure EmployeeStruct
        'Basic datatypes
        Public _Id As String
        Public _Name As String
        Public _NameDisplay As String
        Public _NameOnCheck As String
        Public _NameGiven As String
        Public _NameFamily As String
        Public _NameCompany As String
        Public _Active As String
        Public _SyncToken As String
        Public _AccntNo As String
        Public _PhonePrimary As String
        Public _PhoneBilling As String
        Public _PhoneShipping As String
        Public _DTCreated As DateTime
        Public _DTUpdated As DateTime
        Public _AddrBilling As List(Of String)
        Public _AddrBillingId As String
        Public _AddrShipping As List(Of String)
        Public _AddrShippingId As String
        Public _Balance As Decimal
        Public _WebAddr As String
    End Structure
    ''' <summary>
    ''' This holds a response's status fields together with its Detail objects, which are typed only
    ''' as Object.
    ''' </summary>
    Public Structure ResponseX
        Public Detail As List(Of Object)
        Public iteratorID As String
        Public IteratorRemaindingCOut As Integer
        Public RequestID As String
        Public retCount As Integer
        Public StatusCode As Integer
        Public StatusMessage As String
        Public StatusSeverity As String
        Public Type As Object
    End Structure
#End Region

    ''' <summary>
    ''' The constants are ordered by value, but 4 is skipped, so a range check such as 0 to 3
    ''' includes the four regional editions and excludes qbeOE (5).
    ''' </summary>
    Public Structure ENQuickBooksEdition ' Is arranged in order of leven for filter validation
        Public Const qbeUS As Integer = 0
        Public Const qbeUK As Integer = 1
        Public Const qbeCA As Integer = 2
        Public Const qbeAU As Integer = 3
        Public Const qbeOE As Integer = 5 'Some platform variation, not in Audit System
    End Structure
    ''' <summary>
    ''' StartsWith is an alias sharing the value 0 with mcStartsWith. Callers also pass values
    ''' outside these members, such as -3, and ItemInventoryQuerySub treats any negative value as
    ''' putting the name into the query.
    ''' </summary>
    Public Enum ENMatchCriterion
        mcStartsWith = 0
        mcContains = 1
        mcEndsWith = 2
        mcNone = -1
        StartsWith = mcStartsWith
    End Enum
    ''' <summary>
    ''' These are string constants rather than an enum, so comparisons are plain text comparisons.
    ''' </summary>
    Public Structure PrintStatusEn
        Public Const NotSet As String = "NotSet"
        Public Const NeedTo As String = "NeedToPrint"
        Public Const Completed As String = "PrintComplete"
    End Structure
    ''' <summary>
    ''' Print status texts CheckAddSub accepts; ANone is what the importer passes for no status.
    ''' </summary>
    Public Const ANone As String = "--NONE--"
    ''' <summary>
    ''' This mirrors PrintStatusEn at class level so callers can skip the structure prefix.
    ''' EmailStatusEn.NotSet has the same text "NotSet".
    ''' </summary>
    Public Const NotSet As String = PrintStatusEn.NotSet
    Public Const NeedToPrint As String = PrintStatusEn.NeedTo
    Public Const PrintCompleted As String = PrintStatusEn.Completed
    Public Const DontSetValue As String = "DontSetValue"
    Public Const GetOrSetValue As String = "GetOrSetValue"
    Public Const GetValue As String = "GetValue"
    ''' <summary>
    ''' This has a single member, -1.
    ''' </summary>
    Public Enum ENPrintStatus
        asNA = -1
    End Enum
    ''' <summary>
    ''' The member takes its value from the SDK's PaymentTypeEnum, so it always equals the library's
    ''' own number.
    ''' </summary>
    Public Enum ENPaymentType
        ptCreditCard = PaymentTypeEnum.CreditCard
    End Enum
    ''' <summary>
    ''' The values come straight from the SDK's ItemTypeEnum, so they can be compared with an Item's
    ''' type directly.
    ''' </summary>
    Public Enum ingId
        Inventory = ItemTypeEnum.Inventory
        Discount = ItemTypeEnum.Discount
    End Enum
    Public Structure EmailStatusEn
        Public Const NotSet As String = "NotSet"
        Public Const NeedTo As String = "NeedToSend"
        Public Const Completed As String = "SendComplete"
    End Structure
    ''' <summary>
    ''' Several names share one value; for example All, asAll and EitherActiveOrNonActive are all 1.
    ''' ToString on such a value may therefore return any one of those names, so compare by value,
    ''' not by name.
    ''' </summary>
    Public Enum ENActiveStatus
        asActiveOnly = 0
        asAll = 1
        asInActiveOnly = 2
        ActiveOnly = asActiveOnly
        All = asAll
        EitherActiveOrNonActive = asAll
    End Enum

    ''' <summary>
    ''' Each status has several aliases: psAll, All, NA and qboDontCare are 0; psPaidOnly, Paid and
    ''' Closed are 1; and psNotPaidOnly, Unpaid and Open are 2.
    ''' </summary>
    Public Enum enPaidStatus
        psAll = 0
        psPaidOnly = 1
        psNotPaidOnly = 2
        All = psAll
        NA = psAll
        qboDontCare = psAll
        Paid = psPaidOnly
        Closed = psPaidOnly
        Unpaid = psNotPaidOnly
        Open = psNotPaidOnly
    End Enum
    ''' <summary>
    ''' Amounts inside the lists are kept as strings, unlike _Amt, which is a Decimal. Nothing in
    ''' the structure keeps the lengths of the two lists equal.
    ''' </summary>
    Structure CheckStruct
        Public _Id As String
        Public _RefNo As String
        Public _Name As String
        Public _NameType As String
        Public _Accnt As String
        Public _Date As DateTime
        Public _Amt As Decimal
        Public _Memo As String
        Public _PayingNoLO As List(Of String)
        Public _PayingAmtLO As List(Of String)
    End Structure
End Class
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
