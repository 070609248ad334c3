' Adds customers and employees to QuickBooks Online through the Intuit IPP DataService, filling
' each new entity through the shared add/modify routines and handing back its server Id and
' SyncToken. The customer routine takes a colon-separated full name, makes sure each parent level
' exists by querying for it and recursively adding it when missing, then creates the child linked
' to the nearest parent. The employee routine splits one name string into first, middle and last
' parts when they are missing, or sends a caller-built Employee unchanged. Both prepare a web-app
' context through QBAPIHouseKeeper when none exists, report failures through a ByRef reason and
' return True only when the service returns the added entity. Option Compare Text makes the = and
' <> string tests here case-insensitive.
Option Compare Text
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Partial Public Class QBAPIV3Cl
  ''' <summary>
  ''' Returns True only when TheDataService.Add returns a customer; pOutID, pOutSyncToken and
  ''' pOutCustomer then hold the result. pParent and pParentId are used as given only when the name
  ''' has no colon or pAddParents is False; otherwise they are replaced by the parent found or
  ''' added.
  ''' </summary>
  Shared Function QBAPICustomerAddSub(pName As String, Optional ByVal pDisplayName As String = "", Optional ByRef pOutCustomer As Customer = Nothing,
           Optional ByVal pLName As String = Nothing, Optional ByVal pFName As String = Nothing,
           Optional ByVal pMName As String = Nothing, Optional ByVal pTitle As String = "", Optional ByVal pSuffix As String = "",
           Optional ByVal pCompany As String = Nothing, Optional ByVal pParent As String = Nothing,
           Optional ByVal pParentId As String = Nothing,
           Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing,
           Optional ByVal pPhoneMobile As String = Nothing, Optional ByVal pFax As String = Nothing,
           Optional ByVal pBAddrAR As String() = Nothing,
           Optional ByVal pSAddrAR As String() = Nothing, Optional ByVal pEmail As String = Nothing,
           Optional ByVal pWeb As String = Nothing,
           Optional ByVal pActive As String = Nothing,
           Optional ByVal pContact As String = Nothing, Optional ByVal pContactAlt As String = Nothing,
           Optional ByVal pTaxCode As String = Nothing, Optional ByVal pTaxCodeId As String = Nothing,
           Optional ByVal pIsTaxableStr As String = "",
           Optional ByVal pNotes As String = Nothing,
           Optional ByVal pIsJob As Boolean = False,
           Optional ByVal pBillWithParent As Boolean = False,
           Optional ByVal pPaymentMethod As String = Nothing,
           Optional ByVal pPaymentMethodId As String = Nothing,
           Optional ByVal pTerms As String = Nothing,
           Optional ByVal pTermsId As String = Nothing,
           Optional ByVal pDeliveryMethod As String = Nothing,
           Optional ByVal pResaleNum As String = Nothing, Optional ByVal pAccntNo As String = Nothing,
           Optional ByVal pType As String = "", Optional ByRef pOutInTypeId As String = "", Optional ByVal pLimit As String = "",
           Optional ByVal pOpenBalStr As String = "", Optional ByVal pOpenBalDate As Date = #12:00:00 AM#, Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "",
           Optional ByVal pAddParents As Boolean = True,
           Optional ByVal pNew As Boolean = True, Optional pAddToARandCol As Boolean = False,
           Optional ByVal pCurrencyName As String = "", Optional ByVal pCurrencyCode As String = "", Optional ByRef pOutInCurrencyId As String = "",
           Optional ByVal pTaxExemptionReasonId As Integer = 9, Optional ByRef pOutNdx As Integer = -11,
           Optional ByRef pOutReason As String = "") As Boolean
    Dim myNdx As Integer
    Dim TheCustomer As Customer
    Dim ThisIsNew As Boolean
    Dim ASs As String()
    Dim i As Integer = 0
    Dim BigName As String = ""
    Dim BigCName As String = ""
    Dim ChildName As String = ""
    Dim AddOk As Boolean = False
    Dim TName As String = ""
    Dim bName As String = ""
    Dim TName1 As String = ""
    ' Static, so the count survives across calls; a top-level call with pNew True resets it, while
    ' recursive parent adds pass pNew False and keep counting.
    Static m_Item As Integer = 0
    Dim ACTryCnt As Short = 0
    Dim ACTryMax As Short = 10
    Dim MyParentId As String = pParentId
    Dim MyParent As String = pParent
    Dim UBnd As Integer = 0
    Dim ParentCustomer As Customer = Nothing
    Dim TName2 As String = ""
    Dim ACDataService As DataService = Nothing
    Dim ACContext As ServiceContext = Nothing
    Dim ListOfCustomers As List(Of Customer)
    Dim ACCompanyName As String
    Dim ACWorkStr As String
    Dim ACCallInfo As String = ""
    Dim ACClientAdminInfo As String = ""
    Dim ACNotes As String = ""
    Dim ACTheNewId As String = ""
    Dim ACWhereAt As String = ""

    pOutReason = ""
    ACCallInfo = ""
    ACClientAdminInfo = ""
    ACNotes = ""
    ACTheNewId = ""
    ACWhereAt = ""
    ListOfCustomers = Nothing
    pOutID = ""
    pOutSyncToken = ""
    pOutCustomer = Nothing
    ' Stays -33 unless the customer is also added to the AR list, so callers can tell that no
    ' index was produced.
    pOutNdx = -33
    Try
      fnDebug("AB API Customer Add Sub Entered " & pName & " pAddToARandCol=" & pAddToARandCol)
      If ThisIsAWebApp Then
        ACCompanyName = GetMyRestProfile.RealmId
        pOutCustomer = Nothing
        If theContext Is Nothing Then
          ' When the housekeeper cannot set up the context, the call returns False at once,
          ' skipping the exit log.
          If Not QBAPIHouseKeeper(ACCallInfo, ACClientAdminInfo, ACNotes, ACTheNewId, ACWhereAt, ACContext, ACDataService, False, Nothing, pOutReason) Then Return AddOk
        End If
      End If
      If pNew Then
        m_Item = 0
      End If

      TName1 = ""

      If Len(TName) = 0 Then
        TName = Trim(BigName)
      End If
      If Len(pName) > 0 Then
        BigName = Trim(pName)
      End If
      ' Only a single space on either side of a colon is removed, so "A : B" becomes "A:B".
      BigName = Replace(Replace(BigName, " :", ":"), ": ", ":")
      BigCName = BigName ' remember thr Full Name with parents

      ASs = Split(BigCName, ":")
      UBnd = UBound(ASs)

      For i = 0 To UBnd
        ASs(i) = Trim(ASs(i))
      Next


      ' An empty name after trimming stops the add with a reason naming the current input count.
      If UBnd < 0 OrElse Len(BigCName) = 0 Then
        Msg = "Cust record has Blank name " & InCnt
        pOutReason = Msg
        GoTo ProcExit
      End If

      bName = ASs(UBnd)

      If m_Item < 0 Then
        m_Item = 0
        GoTo ProcExit
      End If
      m_Item = m_Item + 1

      ACWorkStr = ""
      ' For "A:B:C", UBnd is 2 and the parent path "A:B" must exist before "C" can point at it.
      If UBnd > 0 Then ' must look at parents first
        ' do up the tree first

        For i = Len(BigCName) To 1 Step -1
          ' Scans backward and stops on the last colon; for "A:B:C" i ends at 4.
          If Mid(BigCName, i, 1) = ":" Then Exit For
        Next


        sAR = Split(BigCName, ":")

        If sAR.Length > 0 Then
          ChildName = sAR(sAR.Length - 1)
        End If
        ' With i = 4, Left("A:B:C", 3) gives "A:B", the full parent path without the leaf.
        TName1 = Left(BigCName, i - 1) ' get just the Parents plus Full name minus the Name

        ' Skipping parents creates the customer with whatever parent name and Id the caller
        ' passed.
        If Not pAddParents Then GoTo CustJuicy
        ListOfCustomers = QBAPICustomerQuerySub(TName1, ACWorkStr, ParentCustomer, MyParentId, "", "", 0, #12:00:00 AM#, #12:00:00 AM#, False, False, #12:00:00 AM#, pOutReason)

        ' Turns the placeholder tokens in the notes into real newline, CR, LF and tab characters;
        ' this runs only for names that have parents.
        pNotes = Replace(Replace(Replace(Replace(pNotes, NLc, vbCrLf), CRc, vbCr), LFc, vbLf), Tabc, vbTab) ' *LinkAdd*
        If aIsNothingOrEmpty(ListOfCustomers) Then
          ' The recursive call repeats this whole procedure for "A:B", which in turn makes sure
          ' "A" exists, so missing levels are created from the top down. It also passes
          ' pAddToARandCol True and pNew False, and omits phones, email and opening balance, so
          ' the parent gets only the shared details.
          If Not QBAPICustomerAddSub(TName1, "", pOutCustomer,
                pLName, pFName, pMName, pTitle, pSuffix, pCompany, "", MyParentId,
              Nothing, Nothing, Nothing, Nothing, pBAddrAR, pSAddrAR, Nothing, pWeb,
              pActive,
            pContact, pContactAlt, pTaxCode, pTaxCodeId, pIsTaxableStr, pNotes, False, False,
            pPaymentMethod, Nothing, pTerms, pTermsId, pDeliveryMethod, pResaleNum,
            Nothing, "", "", "", "", #12:00:00 AM#, pOutID, "", True, False, True, pCurrencyName, pCurrencyCode, pOutInCurrencyId, 9, pOutNdx, pOutReason) Then
            ' A failed parent add stops the child add unless RetB holds one of the two codes
            ' tested here.
            If RetB <> 6 AndAlso RetB <> 2 Then
              GoTo ProcExit
            End If
          Else
            ' The new parent's display name and Id become the ParentRef for the child created
            ' below.
            MyParent = pOutCustomer.DisplayName
            MyParentId = pOutCustomer.Id

          End If
          i = i
        Else
          ' was found
          i = i
        End If

      ElseIf UBnd = 0 Then
        TName1 = ""
        ' A name without colons is its own leaf and has no parent path.
        BigName = Trim(ASs(UBnd))

      End If
CustJuicy:
      TheCustomer = New Customer
      ' Fills every customer field on the new object; True is passed for the new-record flag, so
      ' the shared routine treats it as an add.
      If Not QBAPICustomerAddModCommonSub(TheCustomer, pName, pLName, pFName, pMName, pTitle,
            pSuffix, pDisplayName, False, pCompany, MyParent, MyParentId, Nothing, pPhone, pPhoneAlt, pPhoneMobile, pFax, pBAddrAR, pSAddrAR,
            pEmail, pWeb, pActive, pContact, pContactAlt, pTaxCode, pTaxCodeId,
              pIsTaxableStr, pNotes, pIsJob, pBillWithParent,
              pPaymentMethod, pPaymentMethodId, pTerms, pTermsId, pDeliveryMethod, pResaleNum,
            pAccntNo, pType, pOutInTypeId, True, pCurrencyName, pCurrencyCode, pOutInCurrencyId, True, Nothing, 9, pOutReason) Then
        pOutReason = "Add/mod customer failed " & pOutReason
        GoTo ProcExit
      End If
      If aIsNotNil(pOpenBalStr) Then ' only gets set for new Customers
        ' A string that fails to parse leaves Balance at 0, and BalanceSpecified is still set, so
        ' that 0 is sent.
        Decimal.TryParse(pOpenBalStr, TheCustomer.Balance)
        TheCustomer.BalanceSpecified = True
      End If
      WhereAt = "CAS, TRY ADD "
      ' The returned Customer carries the Id and SyncToken assigned by the service, which later
      ' updates need.
      pOutCustomer = TheDataService.Add(TheCustomer)
      AddOk = Not (pOutCustomer Is Nothing)
      If AddOk Then
        pOutID = pOutCustomer.Id
        pOutSyncToken = pOutCustomer.SyncToken

        If pAddToARandCol Then
          ' Registers the added customer in the AR list; when it was already listed,
          ' ThisCustomerNdx holds its position, otherwise myNdx does.
          If Not AddCustomerToARFromRet(pOutCustomer, CustomerNdx, True, Nothing, True, "", ThisIsNew, myNdx, pOutReason) Then
            GoTo ProcExit
          End If
          If Not ThisIsNew Then
            pOutNdx = ThisCustomerNdx
          Else
            pOutNdx = myNdx
          End If
        End If
      End If
    Catch ex As Exception
      Ern = Err.Number
      Erd = ex.Message
      ' Err.Number is read inside a structured Catch, so it reflects whatever the runtime has
      ' mapped for this exception.
      pOutReason = "AB API Customer Add Sub Err=" & Err.Number & " " & ex.Message
      Dim ACStackEnd As String = Right(ex.StackTrace, 20)
      If MyTesting Then
        If ex.InnerException IsNot Nothing Then
          TName2 = " " & ex.InnerException.Message
        End If
        If Not (pOutReason.Contains("already exists") OrElse
          pOutReason.Contains("already using this name")) Then
          ' Not a duplicate name?
          ' there may be more things here you may want to check
          i = i
        End If
      End If
      If TheCustomer Is Nothing Then
        fnDebug("My Customer is nothing ")
      Else
        ' Dumps the outgoing customer as XML so the rejected field values can be seen in the debug
        ' log.
        fnDebug("My Customer=" & vbCrLf & XmlSerializeObj2String(TheCustomer))
      End If

      If pOutCustomer Is Nothing Then
        fnDebug("pOut Customer is nothing ")
      Else
        fnDebug("pOut Customer=" & vbCrLf & XmlSerializeObj2String(pOutCustomer))
      End If
      ' Reports the failure with a prompt to continue or terminate; AddOk is still False, so the
      ' function returns False after the exit log.
      DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate")
    End Try
ProcExit:
    ' Runs for normal exits and for most failures, logging both the caller's parent and the parent
    ' actually used.
    fnDebug("AB API Customer Add Sub Exit " & AddOk & " " & pOutReason & TName2 & " Parent=" & pParent & " ParentId=" & pParentId &
        " My ParentId=" & MyParentId & " ndx=" & ThisCustomerNdx & " myndx=" & myNdx & " OutNdx=" & pOutNdx)
    Return AddOk
  End Function

  ''' <summary>
  ''' Returns True only when the service returns the added employee. When pEmployeeInObj is given,
  ''' it is sent exactly as passed and every name and contact argument is ignored.
  ''' </summary>
  Shared Function QBAPIEmployeeAddSub(ByRef pOutEmployee As Employee, pName As String, Optional ByVal pDisplayName As String = "",
             Optional ByVal pLName As String = Nothing, Optional pFName As String = Nothing,
            Optional ByVal pMName As String = Nothing, Optional ByVal pTitle As String = "", Optional ByVal pSuffix As String = "", Optional ByVal pDisplayNameOnCheck As String = "",
            Optional ByVal pCompany As String = Nothing,
            Optional ByVal pSSn As String = "",
            Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing,
          Optional ByVal pPhoneMobile As String = Nothing,
          Optional ByVal pAddrAR As String() = Nothing, Optional ByVal pEmail As String = Nothing, Optional ByVal pActive As String = Nothing,
          Optional ByVal pContact As String = Nothing, Optional ByVal pContactAlt As String = Nothing,
          Optional ByVal pTaxCode As String = Nothing, Optional ByVal pTaxCodeId As String = Nothing, Optional ByVal pNotes As String = Nothing,
                                        Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "",
          Optional ByVal pEmployeeInObj As Employee = Nothing, Optional ByRef pOutReason As String = "") As Boolean
    Dim TheEmployee As Employee
    Dim i As Integer = 0
    Dim BigName As String = ""
    Dim AddOk As Boolean = False
    Dim ACDataService As DataService = Nothing
    Dim ACContext As ServiceContext = Nothing
    pOutReason = ""
    Dim ACCompanyName As String
    Dim ACCallInfo As String = ""
    Dim ACClientAdminInfo As String = ""
    Dim ACNotes As String = ""
    Dim ACTheNewId As String = ""
    Dim ACWhereAt As String = ""
    pOutReason = ""
    pOutID = ""
    pOutSyncToken = ""
    pOutEmployee = Nothing

    If ThisIsAWebApp Then
      ACCompanyName = GetMyRestProfile.RealmId
      If theContext Is Nothing Then
        If Not QBAPIHouseKeeper(ACCallInfo, ACClientAdminInfo, ACNotes, ACTheNewId, ACWhereAt, ACContext, ACDataService, False, Nothing, pOutReason) Then Return AddOk
      End If
    End If
    TheEmployee = New Employee
    If pEmployeeInObj IsNot Nothing Then
      TheEmployee = pEmployeeInObj
    Else
      ' Because Nothing = "" is True in VB, a missing first or last name triggers parsing of
      ' pName.
      If pFName = "" OrElse pLName = "" Then
        If pName <> "" Then
          ' For "Smith, John" the comma is at index 5; Left takes "Smith" and Mid from position 7
          ' gives "John".
          i = pName.IndexOf(",")
          If i > 0 Then
            pLName = Trim(Microsoft.VisualBasic.Left(pName, i))
            pFName = Trim(Microsoft.VisualBasic.Mid(pName, i + 2))
          Else
            ' Shrinks runs of two to four spaces so Split does not produce empty parts between
            ' words.
            pName = Replace(Replace(Replace(pName, "    ", " "), "   ", " "), "  ", " ")
            sAR = Split(Trim(pName), " ")
            ' "John Q Public" gives first John, middle Q, last Public; any words after the third
            ' are dropped.
            If sAR.Length > 2 Then
              pFName = sAR(0)
              pMName = sAR(1)
              pLName = sAR(2)
            ElseIf sAR.Length > 1 Then
              pFName = sAR(0)
              pLName = sAR(1)
            ElseIf sAR.Length > 0 Then
              ' A single word becomes the first name only, and the last name stays as passed.
              pFName = sAR(0)
              pFName = sAR(0)
            ElseIf sAR.Length = 0 Then
              pOutReason = "Invalid Name " & pName
              GoTo ProcExit
            End If
          End If
        End If
      End If

      If Not QBAPIEmployeeAddModCommonSub(TheEmployee, pName, pLName, pFName, pMName, pTitle, pSuffix, pDisplayName, pDisplayNameOnCheck,
                                 Nothing, pSSn, Nothing, Nothing, pPhone, pPhoneAlt, pPhoneMobile, Nothing, pAddrAR, pEmail, Nothing, pActive,
                                 Nothing, Nothing, pNotes, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, pOutReason) Then
        ' Replaces whatever reason the common routine returned with this fixed text.
        pOutReason = " add/mod employee failed"
        GoTo ProcExit
      End If
    End If
    WhereAt = "CAS, TRY ADD "
    Try
      pOutEmployee = TheDataService.Add(TheEmployee)
      AddOk = Not (pOutEmployee Is Nothing)
      If AddOk Then
        pOutID = pOutEmployee.Id
        pOutSyncToken = pOutEmployee.SyncToken
      End If
    Catch ex As Exception
      ' Catch exception
      Dim IPPExp As IdsException
      ' Service errors usually arrive wrapped, so the inner exception is checked for an
      ' IdsException that carries its own details.
      IPPExp = TryCast(ex.InnerException, IdsException)

      pOutReason = "QB API Employee Add Err=" & ex.Message
      If IPPExp IsNot Nothing Then
        If IPPExp.InnerExceptions IsNot Nothing AndAlso IPPExp.InnerExceptions.Count > 0 Then
          pOutReason = pOutReason + vbCrLf + IPPExp.Message
        End If
      End If
      If ex.InnerException IsNot Nothing Then
        pOutReason = pOutReason & " " & ex.InnerException.Message
      End If
      If MyTesting Then
        L = 0
        Diagnostics.Debugger.Break()
      End If
      ' Returning here skips the exit log below.
      Return AddOk
    End Try
ProcExit:
    fnDebug("AB API Employee Add Sub Exit " & AddOk & " " & pOutReason)
    Return AddOk
  End Function
  ''' <summary>
  ''' Returns an empty string for any pErr.
  ''' </summary>
  Shared Function GetIPPInnerError(ByVal pErr As Object) As String
    Return ""
    On Error GoTo L1
    If pErr.m_CurException IsNot Nothing Then
      GetIPPInnerError &= " " & pErr.m_CurException
      If pErr.m_CurException._HResult IsNot Nothing Then
        GetIPPInnerError &= " " & pErr.m_CurException._HResult
      End If
    End If
    Exit Function
L1:
    If MyTesting Then
      Diagnostics.Debugger.Break()
      Resume
    End If
    Return ""
  End Function
End Class
