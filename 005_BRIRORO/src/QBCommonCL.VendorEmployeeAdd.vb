' Forwards requests to create vendors, update vendors and create employees to matching QBAPIV3Cl
' routines, wrapping each call with connection setup, logging and error reporting. Each method
' first calls QBOpen and then passes a subset of its parameters to the routine. The resulting
' record, its Id, its edit sequence and a reason text come back through ByRef parameters. Errors
' are stored in the shared Ern and Erd fields and reported through DoErrorsNoReturn, and each
' handler halts at Stop first when QBAPIV3Cl.MyTesting is set. Option Compare Text makes the
' string equality tests below case-insensitive.
Option Compare Text

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Core


Partial Public Class QBCommonCL


  ''' <summary>
  ''' Creates a vendor. Success is judged by whether a Vendor object came back in pOutVendor. The
  ''' Id, edit sequence and any reason text are returned through pOutListId, pOutEditSequence and
  ''' pOutReason. Unstructured On Error handling is used, so both the normal path and the error path
  ''' leave through the fini label.
  ''' </summary>
  Public Function VendorAddSub(ByVal pName As String, Optional ByVal pLName As String = Nothing, Optional ByVal pFName As String = Nothing, Optional ByVal pMName As String = Nothing, Optional ByVal pSalutation As String = "", Optional ByVal pSuffix As String = "", Optional ByVal pPrintOnName As String = "", Optional ByVal pCompany As String = Nothing, Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing, Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing, Optional ByVal pPhoneMobile As String = Nothing, Optional ByVal pPhonePager As String = Nothing, Optional ByVal pFax As String = Nothing, Optional ByVal pBAddrAR As String() = Nothing, Optional ByVal pEmail As String = Nothing, Optional ByVal pWeb As String = Nothing, Optional ByVal pActive As String = Nothing, Optional ByVal pContact As String = Nothing, Optional ByVal pContactAlt As String = Nothing, Optional ByVal TaxCode As String = Nothing, Optional ByVal TaxCodeId As String = Nothing, Optional ByVal pNotes As String = Nothing, Optional ByVal pIsJob As Boolean = False, Optional ByVal pPaymentMethod As String = Nothing, Optional ByVal pPaymentMethodId As String = Nothing, Optional ByVal pTerms As String = Nothing, Optional ByVal pTermsId As String = Nothing, Optional ByVal pDeliveryMethod As String = Nothing, Optional ByVal pTaxNumber As String = Nothing, Optional ByVal pAccntNo As String = Nothing, Optional ByVal pOpenBalStr As String = "", Optional ByVal pOpenBalDate As Date = Nothing, Optional ByVal p1099Str As String = "", Optional ByVal pBillRateStr As String = "", Optional ByVal pLimit As String = "", Optional ByRef pOutVendor As Intuit.Ipp.Data.Vendor = Nothing, Optional ByRef pOutListId As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByVal pAddObj As Object = Nothing, Optional pTaxCode As String = "", Optional pTaxItem As String = "", Optional pPager As String = "", Optional pType As Object = Nothing, Optional pReportErr As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
    Dim R1 As Integer = 0

    Dim R2 As String = ""

    Dim RC As Boolean = False
    Dim dataSvc As DataService = Nothing
    Dim svcContext As ServiceContext = Nothing

    pOutReason = ""
    ' Cleared before the call so that the success test below cannot pick up a vendor object the
    ' caller passed in.
    pOutVendor = Nothing
    Dim wStr As String = ""
    QBOpen(wStr, True, False, "", False, True, "XML", "") '2017JUN15

    If Not pAddObj Is Nothing Then
    End If

    ' The handler is armed after QBOpen, so only errors raised from here on jump to ErrHnd.
    On Error GoTo ErrHnd
    RC = QBAPIV3Cl.QBAPIVendorAddSub(pName, "", pLName, pFName, pMName, pSalutation, pSuffix, pPrintOnName, pCompany, pParent, pParentId, pPhone, pPhoneAlt, pPhoneMobile, pPhonePager, pFax, pBAddrAR, Nothing, pEmail, pWeb, pActive, pContact, pContactAlt, Nothing, Nothing, pNotes, False, False, pPaymentMethod, Nothing, pTerms, pTermsId, pDeliveryMethod, pTaxNumber, pAccntNo, pOpenBalStr, pOpenBalDate, p1099Str, pBillRateStr, pLimit, pOutVendor, pOutListId, pOutEditSequence, False, False, pOutReason)
    ' The Boolean returned by QBAPIVendorAddSub is overwritten. If the call returns True but
    ' leaves pOutVendor as Nothing, the result is still False.
    RC = If(pOutVendor Is Nothing, False, True)

' Reached on normal completion and through Resume fini from the handler, so every exit is logged
' with the final RC and reason.
fini:
    wStr = "Vendor Add Sub Exit " & CStr(RC) & " " & pOutReason
    fnDebug(wStr, 5, False, True, True, False, False)
    Return RC

ErrHnd:
    ' Ern, Erd and Msg are fields outside this method, so the last error details stay available
    ' after it returns.
    Ern = Err.Number
    Erd = Err.Description
    Msg = "Vendor Add Sub Err=" & Ern & " " & Erd
    If QBAPIV3Cl.MyTesting Then
      Stop
      ' Resume re-runs the statement that raised the error. In testing mode the failing call is
      ' therefore retried after the debugger stop instead of being reported.
      Resume
    End If
    DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
    RC = False
    ' Resume fini clears the error and jumps to the exit logging, which returns False to the
    ' caller.
    Resume fini
  End Function

  ''' <summary>
  ''' Updates an existing vendor identified by pListID, used as its Id, and pEditSequence, used as
  ''' its SyncToken. The result is whatever QBAPIVendorModSub returns. It stays False when either
  ''' input is empty, or when an exception is thrown before that assignment.
  ''' </summary>
  Public Function VendorModSub(ByRef pListID As String, ByRef pEditSequence As String, Optional ByVal pName As String = "", Optional ByVal pLName As String = Nothing, Optional ByVal pFName As String = Nothing, Optional ByVal pMName As String = Nothing, Optional ByVal pSalutation As String = "", Optional ByVal pSuffix As String = "", Optional ByVal pPrintOnName As String = "", Optional ByVal pCompany As String = Nothing, Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing, Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing, Optional ByVal pPhoneMobile As String = Nothing, Optional ByVal pPhonePager As String = Nothing, Optional ByVal pFax As String = Nothing, Optional ByVal pBAddrAR As String() = Nothing, Optional ByVal pEmail As String = Nothing, Optional ByVal pWeb As String = Nothing, Optional ByVal pActive As String = Nothing, Optional ByVal pContact As String = Nothing, Optional ByVal pContactAlt As String = Nothing, Optional ByVal TaxCode As String = Nothing, Optional ByVal TaxCodeId As String = Nothing, Optional ByVal pNotes As String = Nothing, Optional ByVal pIsJob As Boolean = False, Optional ByVal pPaymentMethod As String = Nothing, Optional ByVal pPaymentMethodId As String = Nothing, Optional ByVal pTerms As String = Nothing, Optional ByVal pTermsId As String = Nothing, Optional ByVal pDeliveryMethod As String = Nothing, Optional ByVal pTaxNumber As String = Nothing, Optional ByVal pAccntNo As String = Nothing, Optional ByVal pOpenBalStr As String = "", Optional ByVal pOpenBalDate As Date = Nothing, Optional ByVal p1099Str As String = "", Optional ByVal pBillRateStr As String = "", Optional ByVal pLimit As String = "", Optional ByRef pOutVendor As Intuit.Ipp.Data.Vendor = Nothing, Optional ByRef pOutListId As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByVal pAddObj As Object = Nothing, Optional pTaxCode As String = "", Optional pTaxItem As String = "", Optional pPager As String = "", Optional pType As Object = Nothing, Optional pReportErr As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
    pOutReason = ""
    ' pOutListId starts as the input Id so the caller has it even when the update is skipped.
    ' pOutEditSequence starts empty and is filled only by the API call.
    pOutListId = pListID
    pOutEditSequence = ""
    Dim R1 As Integer
    Dim R2 As String
    Dim R3 As String
    Try

      R3 = "Vendor Mod Sub " & pListID
      fnDebug(R3, 5, False, True, True, False, False)
      ' Under VB string equality a Nothing string also equals "". If either identifier is missing
      ' or empty, control skips straight to the exit log and the function returns False.
      If pListID = "" OrElse pEditSequence = "" Then
        GoTo jmp
      End If

      R2 = ""
      QBOpen(R2, True, False, "", False, True, "XML", "") '2017JUN15

      ' The shared fields City, State, PostalCode and VendorMod are reset before each update.
      ' VendorMod receives the target Id and the SyncToken, which QuickBooks Online uses as the
      ' record version on updates.
      City = "" : State = "" : PostalCode = "" : VendorMod = New Intuit.Ipp.Data.Vendor
      VendorMod.Id = pListID : VendorMod.SyncToken = pEditSequence

      ' Unlike in VendorAddSub, pParent and pParentId are not forwarded here; Nothing is passed in
      ' their place.
      VendorModSub = BRIRORO.QBAPIV3Cl.QBAPIVendorModSub(pListID, pEditSequence, pOutVendor, pName, pLName, pFName, pMName, pSalutation, pSuffix, pPrintOnName, pCompany, Nothing, Nothing, pPhone, pPhoneAlt, pPhoneMobile, pPhonePager, pFax, pBAddrAR, Nothing, pEmail, pWeb, pActive, pContact, pContactAlt, Nothing, Nothing, pNotes, pTaxNumber, pAccntNo, pTerms, pTermsId, p1099Str, True, pOutListId, pOutEditSequence, pOutReason)
    Catch ex As Exception
      Ern = Err.Number
      Erd = ex.Message

      ' The reason combines the error number, the message and, when present, the inner exception's
      ' message. It is both returned to the caller and reported below.
      pOutReason = "Vendor Mod Sub  Err=" & Err.Number & " " & ex.Message
      If Not ex.InnerException Is Nothing Then pOutReason += " " & ex.InnerException.Message
      Dim tSt As String = Right(ex.StackTrace, 10)
      If QBAPIV3Cl.MyTesting Then
        ' In testing mode, Stop breaks into the debugger and execution then continues to the
        ' report below.
        Stop
      End If
      Msg = "Unable to complete Vendor Mod " & vbCrLf & pOutReason
      DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & BRIRORO.CommonStubNew.TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
    End Try

' Reached after the skip on empty inputs, after a normal update and after a handled exception, so
' each exit is logged with the result.
jmp:
    R2 = "Vendor Mod Sub Exit " & CStr(VendorModSub) & " " & pOutReason
    fnDebug(R2, 5, False, True, True, False, False)
  End Function

  ''' <summary>
  ''' Creates an employee. As in VendorAddSub, success is judged by whether pOutEmployee is set
  ''' after the call, not by the Boolean the API routine returns.
  ''' </summary>
  Public Function EmployeeAddSub(ByRef pOutEmployee As Employee, ByVal pName As String, Optional ByVal pLName As String = Nothing, Optional ByVal pFName As String = Nothing, Optional ByVal pMName As String = Nothing, Optional ByVal pSalutation As String = "", Optional ByVal pSuffix As String = "", Optional ByVal pDisplayNameOnCheck As String = "", Optional ByVal pCompany As String = Nothing, Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing, Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing, Optional ByVal pPhoneMobile As String = Nothing, Optional ByVal pFax As String = Nothing, Optional ByVal pAddrAR As String() = Nothing, Optional ByVal pEmail As String = Nothing, Optional ByVal pWeb As String = Nothing, Optional ByVal pActive As String = Nothing, Optional ByVal pContact As String = Nothing, Optional ByVal pContactAlt As String = Nothing, Optional ByVal TaxCode As String = Nothing, Optional ByVal TaxCodeId As String = Nothing, Optional ByVal pNotes As String = Nothing, Optional ByVal pIsJob As Boolean = False, Optional ByVal pBillWithParent As Boolean = False, Optional ByVal pPaymentMethod As String = Nothing, Optional ByVal pPaymentMethodId As String = Nothing, Optional ByVal pTerms As String = Nothing, Optional ByVal pTermsId As String = Nothing, Optional ByVal pDeliveryMethod As String = Nothing, Optional ByVal pResaleNum As String = Nothing, Optional ByVal pAccntNo As String = Nothing, Optional ByVal pOpenBalStr As String = "", Optional ByVal pOpenBalDate As Date = Nothing, Optional ByVal pSSN As String = "", Optional ByRef pOutListId As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutReason As String = "") As Boolean
    Dim R1 As Integer = 0

    Dim nme As String = ""

    Dim RC As Boolean = False
    Dim dataSvc As DataService = Nothing
    Dim svcContext As ServiceContext = Nothing

    pOutReason = ""
    Dim wStr As String = ""
    Try

      QBOpen(wStr, True, False, "", False, True, "XML", "") '2017JUN15

      Dim pNameArray As String() = Nothing
      ' When no last name is given, the last word of pName is used. For example, "Mary  Ann Smith"
      ' becomes "Mary Ann Smith" and yields "Smith". A name made only of spaces trims to empty and
      ' leaves pLName as it was, and pName itself is passed on unchanged.
      If pLName = "" Then
        ' The two passes collapse runs of up to four spaces into one. A longer run leaves an empty
        ' word; leading and trailing spaces are trimmed so the last word is never empty.
        nme = Trim(Replace(Replace(pName, "   ", " "), "  ", " "))
        If nme <> "" Then
          pNameArray = Split(nme, " ")
          pLName = pNameArray.Last
        End If
      End If

      RC = QBAPIV3Cl.QBAPIEmployeeAddSub(pOutEmployee, pName, "", pLName, pFName, pMName, pSalutation, pSuffix, pDisplayNameOnCheck, pCompany, pSSN, pPhone, pPhoneAlt, pPhoneMobile, pAddrAR, pEmail, pActive, pContact, pContactAlt, Nothing, Nothing, pNotes, pOutListId, pOutEditSequence, Nothing, pOutReason)
      ' Any reason text set by the API routine is kept whether or not an Employee came back.
      RC = If(pOutEmployee Is Nothing, False, True)

    Catch ex As Exception
      Ern = Err.Number
      Erd = ex.Message
      pOutReason = "Employee Add Sub Err=" & Err.Number & " " & ex.Message
      If Not ex.InnerException Is Nothing Then pOutReason += " " & ex.InnerException.Message
      Dim w As String = Right(ex.StackTrace, 20)
      ' In testing mode the full stack trace is appended to the reason before Stop, so both the
      ' report below and the caller receive it. Otherwise the reason holds only the messages.
      If QBAPIV3Cl.MyTesting Then
        w = Right(ex.StackTrace, 20)
        pOutReason &= " " & ex.StackTrace.ToString
        Stop
      End If
      ' Reported as CRITICAL, with InCntWorkingOn and CommonStubNew.TheName as tab-separated
      ' context. RC is not changed here, so an exception before the success test leaves it False.
      DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & BRIRORO.CommonStubNew.TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
    End Try

    ' Logged on every exit, including after a handled exception, together with the final result
    ' and reason.
    wStr = "Employee Add Sub Exit " & CStr(RC) & " " & pOutReason
    fnDebug(wStr, 5, False, True, True, False, False)
    Return RC
  End Function

End Class
