' Fills the fields of a caller-supplied Intuit IPP Customer in place from flat string arguments,
' and sends nothing to the service itself. Names of the parent customer, tax code, payment method,
' terms and currency are turned into reference ids, either through queries or through lookup
' arrays the class already holds. Success or failure comes back as a Boolean, with the text reason
' in pOutReason. Option Compare Text makes the = and <> string comparisons here case-insensitive,
' for example the home-currency check and the QBCountry test.
Option Compare Text

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns True only when every step completes. A lookup failure jumps to GetOut with the
    ''' result still False, and an exception is reported and then falls through to GetOut the same
    ''' way. An invalid Active value instead returns False at once, so it skips the exit log.
    ''' pOutReason can hold a warning even on success, such as the note about a truncated company
    ''' name.
    ''' </summary>
    Public Shared Function QBAPICustomerAddModCommonSub(ByRef pCustomer As Customer, ByVal pName As String, Optional ByVal pLName As String = Nothing, Optional ByVal pFName As String = Nothing, Optional ByVal pMName As String = Nothing, Optional ByVal pTitle As String = "", Optional ByVal pSuffix As String = "", Optional ByVal pDisplayName As String = "", Optional pUseDisplayNameOnChecks As Boolean = False, Optional ByVal pCompany As String = Nothing, Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing, Optional ByRef pOutParentId As String = Nothing, Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing, Optional ByVal pPhoneMobile As String = Nothing, Optional ByVal pFax As String = Nothing, Optional ByVal pBAddrAR() As String = Nothing, Optional ByVal pSAddrAR() As String = Nothing, Optional ByVal pEmail As String = Nothing, Optional ByVal pWeb As String = Nothing, Optional ByVal pActive As String = Nothing, Optional ByVal pContact As String = Nothing, Optional ByVal pContactAlt As String = Nothing, Optional ByVal pTaxCode As String = Nothing, Optional ByVal pTaxCodeId As String = Nothing, Optional ByVal pIsTaxableStr As String = "", Optional ByVal pNotes As String = Nothing, Optional ByVal pIsJob As Boolean = False, Optional pBillWithParent As Boolean = False, Optional ByVal pPaymentMethod As String = Nothing, Optional ByVal pPaymentMethodId As String = Nothing, Optional ByVal pTerms As String = "", Optional ByVal pTermsId As String = "", Optional ByVal pDeliveryMethod As String = Nothing, Optional ByVal pResaleNum As String = Nothing, Optional ByVal pAccntNo As String = Nothing, Optional ByVal pType As String = "", Optional ByRef pOutInTypeId As String = "", Optional ByRef pNew As Boolean = True, Optional ByVal pCurrencyName As String = "", Optional ByVal pCurrencyCode As String = "", Optional ByRef pOutInCurrencyId As String = "", Optional ByVal pAddParents As Boolean = True, Optional ByVal pCFAR() As String = Nothing, Optional ByVal pTaxExemptionReasonId As Int32 = 9, Optional ByRef pOutReason As String = "") As Boolean
        Dim aTaxCodeNdx As Int32 = 0
        Dim ae As String
        Dim sqoDelMtd As String = ""
        Dim sqoPMt As String = ""
        Dim sqoTerm As String = ""
        Dim sqoCur As String = ""
        Static aCnt As Int32 = 0
        Dim sw As Int16 = 0
        Dim sFailAfter As Int16 = 10
        Dim aMod As Int32 = 0
        ' The outputs are cleared first so a caller never sees a reason or parent id left over
        ' from an earlier call.
        pOutReason = ""
        pOutParentId = ""
        Try
            ' Only the last colon-separated segment becomes the display name, trimmed. For example
            ' "Smith:Kitchen Job" gives "Kitchen Job", while the full path goes to
            ' FullyQualifiedName below.
            sAR = Split(pName, ":")
            ae = pName
            If (sAR.Length > 0) Then
                ae = Trim(sAR(sAR.Length - 1))
            End If
            QBSetVal(pCustomer.DisplayName, ae, False, False, False, True, False, -4, "")
            ' After upper-casing, any value starting with T or Y, or exactly "1", means taxable,
            ' and any other non-nil value means not taxable. So "yes" gives True and "0" gives
            ' False. Setting TaxableSpecified makes the flag take effect, and a False value later
            ' requires an exemption reason.
            If aIsNotNil(pIsTaxableStr) Then
                If pIsTaxableStr.ToUpper.StartsWith("T") OrElse pIsTaxableStr.ToUpper.StartsWith("Y") OrElse pIsTaxableStr = "1" Then
                    B = True
                Else
                    B = False
                End If
                pCustomer.Taxable = B
                pCustomer.TaxableSpecified = True
            End If
            ' AndAlso binds tighter than OrElse, so a tax code name is looked up in any country,
            ' but an id given alone is used only when QBCountry is not US.
            If pTaxCode <> "" OrElse pTaxCodeId <> "" AndAlso QBCountry <> "US" Then
                aTaxCodeNdx = GetTaxCodeNdx(pTaxCode, False, pTaxCodeId, pOutReason)
                ' An unknown tax code is tolerated only when automated sales tax is supported, in
                ' which case no DefaultTaxCodeRef is set.
                If aTaxCodeNdx < 0 Then
                    If AutomatedSalesTaxSupported Then
                    Else
                        pOutReason = "Tax Code not found " & pTaxCode & " " & pOutReason
                        GoTo GetOut
                    End If
                Else
                    ' The name and id in the reference come from the lookup arrays, not from the
                    ' caller, so both match what the company holds.
                    pTaxCodeId = TaxCodeIDAR(aTaxCodeNdx)
                    pTaxCode = TaxCodeAR(aTaxCodeNdx)
                    pCustomer.DefaultTaxCodeRef = New ReferenceType With {
                        .name = pTaxCode,
                        .Value = (pTaxCodeId)
                            }
                End If
            End If
            QBSetVal(pCustomer.FullyQualifiedName, pName, False, False, False, True, False, -4, "")
            QBSetVal(pCustomer.FamilyName, QBTrunc(pLName, 25, False, ""), False, False, False, True, False, -4, "")
            QBSetVal(pCustomer.GivenName, pFName, False, False, False, True, False, -4, "")
            QBSetVal(pCustomer.MiddleName, pMName, False, False, False, True, False, -4, "")
            QBSetVal(pCustomer.Title, pTitle, False, False, False, True, False, -4, "")
            QBSetVal(pCustomer.Suffix, pSuffix, False, False, False, True, False, -4, "")
            ' DisplayName is set a second time here from pDisplayName. What that call does with an
            ' empty value is up to QBSetVal.
            QBSetVal(pCustomer.DisplayName, pDisplayName, False, False, False, True, False, -4, "")
            ' Given only a parent name, the first customer the query returns supplies the id,
            ' which goes back through pOutParentId. A parent given by id is not echoed there. Any
            ' parent makes this customer a job.
            If pParent <> "" OrElse pParentId <> "" Then
                If pParentId = "" Then
                    Dim aResult As List(Of Customer) = QBAPICustomerQuerySub(pParent, Nothing, Nothing, pParentId, "", "", 0, DateTime.MinValue, DateTime.MinValue, False, False, DateTime.MinValue, pOutReason)
                    If aIsNothingOrEmpty(aResult, "") Then
                        pOutReason = "Parent not found " & pParent
                        GoTo GetOut
                    End If
                    pParentId = aResult(0).Id
                    pOutParentId = pParentId
                End If
                QBSetValRV(pCustomer.ParentRef, pParentId, "")
                pCustomer.Job = True
                pCustomer.JobSpecified = True
            End If
            ' Company names are cut to 100 characters. A 120-character name keeps its first 100,
            ' and the result still succeeds with the note in pOutReason.
            If Len(pCompany) > 100 Then
                ae = Left(pCompany, 100)
                pOutReason = "Customer Company name > max of " & 100 & " being truncated from " & pCompany & " to " & ae
                pCompany = ae
            End If
            QBSetVal(pCustomer.CompanyName, pCompany, False, False, False, True, False, -4, "")
            ' Each phone number is cut to 21 characters. In VB a Nothing string compares equal to
            ' "", so omitted numbers leave the existing phone untouched.
            If pPhone <> "" Then
                Dim aphone As New TelephoneNumber
                pCustomer.PrimaryPhone = New TelephoneNumber
                pCustomer.PrimaryPhone.FreeFormNumber = Left(pPhone, 21)
            End If
            If pPhoneAlt <> "" Then
                pCustomer.AlternatePhone = New TelephoneNumber
                pCustomer.AlternatePhone.FreeFormNumber = Left(pPhoneAlt, 21)
            End If
            If pPhoneMobile <> "" Then
                pCustomer.Mobile = New TelephoneNumber
                pCustomer.Mobile.FreeFormNumber = Left(pPhoneMobile, 21)
            End If
            If pFax <> "" Then
                pCustomer.Fax = New TelephoneNumber
                pCustomer.Fax.FreeFormNumber = Left(pFax, 21)
            End If
            If aIsNotNil(pWeb) Then
                pCustomer.WebAddr = New WebSiteAddress
                If Not pWeb.ToLower.StartsWith("http://") AndAlso Not pWeb.ToLower.StartsWith("https://") Then pWeb = "http://" & pWeb
                pCustomer.WebAddr.URI = pWeb
            End If
            Dim addr As New PhysicalAddress
            ' Each address is rebuilt by DoCommonAddr only when its array is supplied. Otherwise
            ' the address already on pCustomer stays as it is.
            If pBAddrAR IsNot Nothing Then pCustomer.BillAddr = DoCommonAddr(pBAddrAR)
            If pSAddrAR IsNot Nothing Then pCustomer.ShipAddr = DoCommonAddr(pSAddrAR)
            QBSetVal(pCustomer.ResaleNum, pResaleNum, False, False, False, True, False, -4, "")
            QBSetVal(pCustomer.AcctNum, pAccntNo, False, False, False, True, False, -4, "")
            ' A supplied id is used directly. A name is looked up only when there is no id, and it
            ' counts only if exactly one method matches. Zero or several matches leave
            ' PaymentMethodRef unset without failing.
            If String.IsNullOrEmpty(pPaymentMethod) = False OrElse String.IsNullOrEmpty(pPaymentMethodId) = False Then
                Dim aPMId As String = pPaymentMethodId
                Dim aList As List(Of PaymentMethod) = Nothing
                If String.IsNullOrEmpty(aPMId) Then aList = QBAPIPaymentMethodQuerySub(pPaymentMethod, theContext, Nothing, "")
                If aList IsNot Nothing AndAlso aList.Count = 1 Then aPMId = aList(0).Id
                If String.IsNullOrEmpty(aPMId) = False Then
                    pCustomer.PaymentMethodRef = New ReferenceType With {
                        .Value = (aPMId)
                        }
                End If
            End If
            If Not String.IsNullOrEmpty(pActive) Then
                ae = pActive.ToUpper
                ' Only the first letter matters, so "Active", "Yes" and "True" all set active,
                ' while "Inactive", "No" and "False" set inactive.
                If ae.StartsWith("A") OrElse ae.StartsWith("Y") OrElse ae.StartsWith("T") Then
                    pCustomer.Active = True
                    pCustomer.ActiveSpecified = True
                ElseIf ae.StartsWith("I") OrElse ae.StartsWith("N") OrElse ae.StartsWith("F") Then
                    pCustomer.Active = False
                    pCustomer.ActiveSpecified = True
                Else : pOutReason = Convert.ToString("Invalid Active ") & pActive : Return False
                End If
            End If
            If pDeliveryMethod <> "" Then
                ae = pDeliveryMethod.ToUpper
                ' The DONT test must come first because a value like "Don't print" also contains
                ' PRINT. Text matching none of the words is passed through unchanged.
                If ae.Contains("DONT") OrElse ae.Contains("DON'T") Then
                    pDeliveryMethod = DeliverMethodNoneCon
                Else
                    If ae.Contains("PRINT") Then
                        pDeliveryMethod = DeliverMethodPrintCon
                    ElseIf ae.Contains("SEND") Then
                        pDeliveryMethod = DeliverMethodEmailCon
                    End If
                    QBSetVal(pCustomer.PreferredDeliveryMethod, pDeliveryMethod, False, False, False, True, False, -4, "")
                End If
            End If
            QBSetVal(pCustomer.Notes, pNotes, False, False, False, True, False, -4, "")
            QBSetVal(pCustomer.AltContactName, pContact, False, False, False, True, False, -4, "")
            Dim aTermId As String = Nothing
            ' A terms id wins over a name. A name is matched exactly by a query that escapes
            ' single quotes with a backslash, and an unmatched name fails the whole call.
            If pTerms <> "" OrElse pTermsId <> "" Then
                aTermId = pTermsId
                If aTermId = "" Then
                    ' WhereAt records the step reached, so an exception message can be traced to
                    ' the terms query.
                    WhereAt = "QBCMCS SELEECT "
                    ae = Convert.ToString("SELECT * FROM Term WHERE Name = '") & Replace(pTerms, "'", "\'") & "' MaxResults 1"
                    Dim s As New QueryService(Of Term)(theContext)
                    WhereAt = "QBCMCS TRY TERMS RESUME"
                    Dim a1 As Term = s.ExecuteIdsQuery(ae).FirstOrDefault()
                    WhereAt = "QBCMCS TRY TERMS RESUME After"
                    If a1 Is Nothing Then pOutReason = "Terms not found in " & AccntAp & " terms=" & pTerms : GoTo GetOut
                    aTermId = a1.Id
                End If
                If String.IsNullOrEmpty(aTermId) = False Then
                    pCustomer.SalesTermRef = New ReferenceType
                    pCustomer.SalesTermRef.Value = aTermId
                    ' The name goes on the reference only when the caller gave one. A reference
                    ' built from an id alone carries just the value.
                    If pTerms <> "" Then pCustomer.SalesTermRef.name = pTerms
                End If
            End If
            If pCurrencyName <> "" OrElse pCurrencyCode <> "" OrElse pOutInCurrencyId <> "" Then
                ' A code equal to the home currency, compared without regard to case, leaves
                ' CurrencyRef untouched.
                If pCurrencyCode <> "" AndAlso pCurrencyCode = QBHomeCurrencyCode Then
                Else
                    ' The tax-code index variable is reused here to hold the currency index.
                    aTaxCodeNdx = GetCurrencyNdx(pCurrencyName, pCurrencyCode, pOutInCurrencyId, False, True, pOutReason)
                    If aTaxCodeNdx < 0 Then : pOutReason = "Currency (" & pCurrencyName & "/" & pCurrencyCode & "/" & pOutInCurrencyId & ") not found" : GoTo GetOut : End If
                    ' A currency resolved by name or code hands its id back through
                    ' pOutInCurrencyId, and an id the caller already supplied is kept. The
                    ' reference itself carries the currency code as its value.
                    If pOutInCurrencyId = "" Then
                        If pOutInCurrencyId = "" Then pOutInCurrencyId = CompanyCurrencyIDAR(aTaxCodeNdx)
                    End If
                    pCurrencyName = CompanyCurrencyFNAR(aTaxCodeNdx)
                    pCurrencyCode = CompanyCurrencyCodeAR(aTaxCodeNdx)
                    pCustomer.CurrencyRef = New ReferenceType With {
                        .name = pCurrencyName,
                        .Value = pCurrencyCode
                            }
                End If
            End If
            Dim resultAR() As String = Nothing
            Dim aQuery As String = ""
            Dim aWhere As String = ""
            Dim aRealmId As Int32 = 0
            If Not String.IsNullOrEmpty(pEmail) Then
                Dim a As New EmailAddress
                a.Address = pEmail
                pCustomer.PrimaryEmailAddr = a
            End If
            ' A customer marked non-taxable must carry a reason id of zero or more. A negative id
            ' fails the call, and the default of 9 applies when the caller passes none.
            If pCustomer.TaxableSpecified AndAlso pCustomer.Taxable = False Then
                If pTaxExemptionReasonId < 0 Then pOutReason = "Non Exable requires reason " : GoTo GetOut
                pCustomer.TaxExemptionReasonId = CStr(pTaxExemptionReasonId)
            End If
            ' BillWithParent is set only when the parent was given by name. A parent given only by
            ' id does not turn it on, even when requested.
            If pBillWithParent AndAlso pParent <> "" Then
                pCustomer.BillWithParent = True
            End If
            ' This is the one place the result becomes True.
            QBAPICustomerAddModCommonSub = True
        Catch ex As Exception
            ' The error number and message are kept in the shared Ern and Erd, and the inner
            ' exception's message is appended to the reason when there is one.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "QBAP Customer Mod Common Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim sTmp As String = Right(ex.StackTrace, 20)
            ' In testing mode the stack trace is added and the debugger breaks before the error is
            ' reported.
            If MyTesting Then
                pOutReason &= " " & ex.StackTrace.ToString
                Debugger.Break()
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
GetOut:
        ' Both the successful path and every GoTo failure log the result, the reason and the
        ' resolved parent id here.
        fnDebug("QBAP Customer Mod Common Sub exit " & QBAPICustomerAddModCommonSub & " " & pOutReason & " ParentId=" & pParentId, 5, False, True, True, False, False)
    End Function
End Class
