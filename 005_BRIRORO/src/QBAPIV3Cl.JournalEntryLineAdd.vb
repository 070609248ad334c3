' Builds one QuickBooks journal-entry line from loosely typed caller input and appends it to a
' caller-owned list. The amount string is parsed and stored as a positive value. Account, tax
' code, class, department and customer/vendor/employee names are resolved to IDs through API
' queries or lookup helpers that return an index into cached arrays. Every failure stops the
' build, leaves the list untouched and explains itself in pOutReason. Option Compare Text makes
' the = and <> string tests below case-insensitive, and a Nothing string equals "".
Option Compare Text

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception

Partial Public Class QBAPIV3Cl


    ''' <summary>
    ''' Returns True only when a line was appended. Several ByRef parameters are rewritten with
    ''' resolved values for the caller, such as the account ID, tax code name and ID, class ID,
    ''' department ID, entity name and ID, and the project flag. On failure pOutReason holds the
    ''' message; on success it keeps whatever the last step left in it.
    ''' </summary>
    Public Shared Function QBAPIJournalEntryLineAddSub(ByRef journalEntry As JournalEntry,
                                   ByRef pLineAR As List(Of Line),
                                   ByVal pAmt As String,
                                   ByVal pPostingType As PostingTypeEnum,
                                   Optional ByVal pAccnt As String = Nothing,
                                   Optional ByRef pOutInAccntID As String = Nothing,
                                   Optional ByVal pTxnDate As String = Nothing,
                                   Optional ByVal pDocNum As String = Nothing,
                                   Optional ByVal pName As String = Nothing,
                                   Optional ByVal pNameId As String = Nothing,
                                   Optional ByVal pNameTypeStr As String = Nothing,
                                   Optional ByVal pDesc As String = Nothing,
                                   Optional ByVal pClass As String = Nothing,
                                   Optional ByVal pClassId As String = Nothing,
                                   Optional ByVal pDepartment As String = Nothing,
                                   Optional ByVal pDepartmentId As String = Nothing,
                                   Optional ByVal pTaxCode As String = Nothing,
                                   Optional ByVal pTaxCodeId As String = Nothing,
                                   Optional ByVal pTaxOnStr As String = "",
                                   Optional ByVal pAllowZero As Boolean = False,
                                   Optional ByVal pDoLineTest As Boolean = False,
                                   Optional ByRef pOutIsProject As Boolean = False,
                                   Optional ByRef pOutReason As String = "") As Boolean
        Dim lNdx As Integer
        Dim lAccntName As String = ""
        Dim lAccountID As String = ""
        Dim ret As Boolean = False

        ' Any runtime error jumps to L2, which either routes to LExit returning False or hands
        ' control to the debugger.
        On Error GoTo L2     ' L2 : Debug error 
        pOutReason = ""
        pOutIsProject = False

        CommonStubNew.fnDebug("QB API Journal Entry Line Add Sub Entered " &
                   "accnt=" & pAccnt & "/" & pOutInAccntID &
                   " Class=" & pClass & "/" & pClassId &
                   " Dept=" & pDepartment & "/" & pDepartmentId, 5, False, True, True, False, False)

        ' The list is ByRef, so a list created here reaches the caller.
        If pLineAR Is Nothing Then
            pLineAR = New List(Of Intuit.Ipp.Data.Line)
        End If

        Dim pntAmt As Decimal = 0
        Dim lNetAmt As Decimal = 0
        Dim ldAmt As Decimal = 0

        ' pOutReason doubles as a progress marker, so an error caught at L2 after this point has
        ' context in the debug log.
        pOutReason = "Adding Journal Line "

        Dim Line1 As New Intuit.Ipp.Data.Line
        Dim JournalEntryLineDetail1 As New JournalEntryLineDetail

        ' A line needs an account name or an account ID; with only the name, the ID is looked up
        ' further down.
        If String.IsNullOrEmpty(pAccnt) AndAlso String.IsNullOrEmpty(pOutInAccntID) Then
            pOutReason = " JE Accnt missing "
            Return ret
        End If


        If Not String.IsNullOrEmpty(pDesc) Then
            Line1.Description = pDesc
        End If
        Line1.DetailType = LineDetailTypeEnum.JournalEntryLineDetail
        Line1.DetailTypeSpecified = True

        If String.IsNullOrEmpty(pAmt) Then
            pOutReason = " missing JE amt"
            Return ret
        End If

        ' TryParse follows the current culture, so "1,5" and "1.5" may parse differently between
        ' machines.
        If Not Decimal.TryParse(pAmt, ldAmt) Then
            pOutReason = "invalid JE amt=" & pAmt
            Return ret
        End If

        ' Zero passes only with pAllowZero; it then takes the else branch below.
        If ldAmt = 0 AndAlso Not pAllowZero Then
            pOutReason = "zero JE amt not allowed"
            Return ret
        End If

        ' The amount is made positive so the line amount is never negative: "-125.50" gives Debit
        ' and Amount 125.50, while "80" gives Credit and Amount 80.
        If ldAmt > 0 Then
            JournalEntryLineDetail1.PostingType = PostingTypeEnum.Credit
        Else
            JournalEntryLineDetail1.PostingType = PostingTypeEnum.Debit
            ldAmt = Decimal.Negate(ldAmt)
        End If

        JournalEntryLineDetail1.PostingTypeSpecified = True
        Line1.Amount = ldAmt
        Line1.AmountSpecified = True

        pOutReason = "JournalEntry Account "
        Dim lAccntAR As List(Of Account) = Nothing


        ' Under Option Compare Text a Nothing ID equals "", so a missing ID always leads to the
        ' name query.
        If pOutInAccntID = "" Then
            If pOutInAccntID = "" Then
                lAccntAR = QBAPIAccountQuerySub("", pAccnt, theContext, Nothing, Nothing, Nothing, Nothing, "", "", False, True, Nothing, "true", "")
            End If
            ' The name must match exactly one account; zero matches or several both fail as not
            ' found.
            If lAccntAR IsNot Nothing AndAlso lAccntAR.Count = 1 Then
                pOutInAccntID = lAccntAR(0).Id
            Else
                pOutReason = "Account not found " & pAccnt
                GoTo LExit
            End If
        Else
            ' With an ID but no name, the name is filled from the cached account list, inactive
            ' accounts included. If that lookup fails the name stays empty and the ID alone is
            ' used.
            If pAccnt = "" Then
                lNdx = GetAccountNdx("", False, pOutInAccntID, True, "", -3, False, AccountTypeEnum.Bank, True, '    Includes InActive
                               "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                If lNdx >= 0 Then
                    pAccnt = AccountFNAR(lNdx)
                End If
            End If
        End If
        If Not String.IsNullOrEmpty(pOutInAccntID) Then
            JournalEntryLineDetail1.AccountRef = New Intuit.Ipp.Data.ReferenceType() With {
              .name = pAccnt,
              .Value = pOutInAccntID
            }
        End If

        ' A tax code requires pTaxOnStr; its first letter, in either case, picks Purchase (P) or
        ' Sales (S), and any other value fails.
        If pTaxCode <> "" OrElse pTaxCodeId <> "" Then
            lNdx = GetTaxCodeNdx(pTaxCode, False, pTaxCodeId, pOutReason)
            If lNdx <= CommonStubNew.TheName Then
                pOutReason = "Tax Code name/Id not found & " & pTaxCode & "/" & pTaxCodeId
                GoTo LExit
            Else
                pTaxCode = TaxCodeAR(lNdx)
                pTaxCodeId = TaxCodeIDAR(lNdx)
                JournalEntryLineDetail1.TaxCodeRef = New Intuit.Ipp.Data.ReferenceType() With {
                                .name = pTaxCode,
                                .Value = pTaxCodeId}
                If pTaxOnStr <> "" Then
                    JournalEntryLineDetail1.TaxApplicableOnSpecified = True
                    If pTaxOnStr.ToUpper.StartsWith("P") Then
                        JournalEntryLineDetail1.TaxApplicableOn = TaxApplicableOnEnum.Purchase
                    ElseIf pTaxOnStr.ToUpper.StartsWith("S") Then
                        JournalEntryLineDetail1.TaxApplicableOn = TaxApplicableOnEnum.Sales
                    Else
                        pOutReason = "Tax On not P or S " & pTaxOnStr
                        GoTo LExit
                    End If
                Else
                    pOutReason = "Tax On is missing. Must be Purchase or Sale "
                    GoTo LExit
                End If
            End If
        End If

        ' WhereAt records the current step for diagnostics.
        CommonStubNew.WhereAt = "Do Class"

        ' Only a class name triggers a query, and the first match is used. When nothing is found
        ' the reason is set but the build continues, so the line simply has no ClassRef.
        If Not String.IsNullOrEmpty(pClass) OrElse Not String.IsNullOrEmpty(pClassId) Then
            If String.IsNullOrEmpty(pClassId) Then
                Dim lClassAR As List(Of Intuit.Ipp.Data.Class) = QBAPIClassQuerySub(pClass, Nothing, Nothing, "", Nothing, Nothing, Nothing, False, "")
                If lClassAR IsNot Nothing AndAlso lClassAR.Count > 0 Then pClassId = lClassAR(0).Id Else pOutReason = "Class Not found in QuickBooks " & pClass
            End If
            If Not String.IsNullOrEmpty(pClassId) Then
                JournalEntryLineDetail1.ClassRef = New Intuit.Ipp.Data.ReferenceType
                JournalEntryLineDetail1.ClassRef.Value = pClassId
            End If
        End If

        Line1.Description = pDesc
        ' A department name is turned into an ID through the cached department list; an index
        ' below zero means not found and stops the build.
        If pDepartment <> "" OrElse pDepartmentId <> "" Then
            If pDepartmentId = "" Then
                lNdx = GetDepartmentNdx(pDepartment, "", False, True, pOutReason)
                If lNdx < 0 Then
                    pOutReason = "Department not found " & pDepartment
                    GoTo LExit
                End If
                pDepartmentId = DepartmentIDAR(lNdx)
            End If
            If pDepartmentId <> "" Then
                JournalEntryLineDetail1.DepartmentRef = New Intuit.Ipp.Data.ReferenceType() With {
                                .Value = pDepartmentId}
            End If
        End If

        ' An entity needs a type code as well as a name or Id.
        If pName <> "" OrElse pNameId <> "" Then
            If pNameTypeStr = "" Then
                pOutReason = "Name supplied but type is missing " & pName & " Id=" & pNameId
                GoTo LExit
            End If
            JournalEntryLineDetail1.Entity = New Intuit.Ipp.Data.EntityTypeRef
            ' StartsWith is a method call, so Option Compare Text does not apply: the type must
            ' begin with uppercase C, V or E, so "customer" falls through to Unknown Name type.
            ' The customer lookup also sets pOutIsProject.
            If pNameTypeStr.StartsWith("C") Then
                lNdx = GetCustomerNdx(pName, True, False, pNameId, True, pNameId, "", Nothing, "", "", False, "", pOutIsProject, pOutReason)

                If lNdx < 0 Then
                    pOutReason = "Customer Not found " & pName & " " & pOutReason
                    GoTo LExit
                End If
                ' The name and Id are replaced by the cached values, so the caller gets back the
                ' names as stored in QuickBooks.
                pName = CustomerFNAR(lNdx)
                pNameId = CustomerIDAR(lNdx)
                JournalEntryLineDetail1.Entity.Type = Intuit.Ipp.Data.EntityTypeEnum.Customer
            ElseIf pNameTypeStr.StartsWith("V") Then
                lNdx = GetVendorNdx(pName, False, True, pNameId, "", Nothing, pNameId, "", pOutReason)
                If lNdx < 0 Then
                    pOutReason = "Vendor Not found " & pName & " " & pOutReason
                    GoTo LExit
                End If
                pName = VendorFNAR(lNdx)
                pNameId = VendorIDAR(lNdx)
                JournalEntryLineDetail1.Entity.Type = Intuit.Ipp.Data.EntityTypeEnum.Vendor
            ElseIf pNameTypeStr.StartsWith("E") Then
                lNdx = GetEmployeeNdx(pName, False, True, Nothing, pNameId, "", pNameId, "", "", False, False, pOutReason)
                If lNdx < 0 Then
                    pOutReason = "Employee Not found " & pName
                    GoTo LExit
                End If
                pName = EmployeeFNameAR(lNdx)
                pNameId = EmployeeIDAR(lNdx)
                JournalEntryLineDetail1.Entity.Type = Intuit.Ipp.Data.EntityTypeEnum.Employee
            Else
                pOutReason = "Unknown Name type " & pNameTypeStr
                GoTo LExit
            End If
            ' The Id check runs after the cached value is copied in, catching a match that has no
            ' ID.
            If pNameId = "" Then
                pOutReason = "Unknown ID for " & pName & " Type=" & pNameTypeStr
                GoTo LExit
            End If
            JournalEntryLineDetail1.Entity.EntityRef = New Intuit.Ipp.Data.ReferenceType With {
                                .name = pName,
                                .Value = pNameId}

        End If

        ' The caller's posting type is what the line finally carries, replacing the choice made
        ' from the amount's sign; the amount stays positive either way.
        JournalEntryLineDetail1.PostingType = pPostingType
        JournalEntryLineDetail1.PostingTypeSpecified = True

        ' The detail object is attached as the line's AnyIntuitObject, and the line is appended
        ' only here, after every check has passed.
        Line1.AnyIntuitObject = JournalEntryLineDetail1
        pLineAR.Add(Line1)

        ret = True
' Both success and early failures pass through LExit, so each exit is logged with the result and
' reason.
LExit:
        CommonStubNew.fnDebug("AB API Journal Entry Line Add Sub Exit " & CStr(ret) & " " & pOutReason & " Class=" & pClass & " ClassId=" & pClassId, 5, False, True, True, False, False)
        Return ret

L2:
        ' The error number and text are saved to shared fields and folded into pOutReason before
        ' any branching.
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        pOutReason = "AB API Journal Entry Line Add Sub Err " & CStr(CommonStubNew.Ern) & " hex(" & Hex(CommonStubNew.Ern) & ") " & CommonStubNew.Erd
        ' In testing, Stop breaks into the debugger, and the L value set there picks what happens
        ' next. 0 retries the failing statement, 1 returns False, and 2 skips to the next
        ' statement.
        If MyTesting Then
            Dim DoNotTest As Boolean = False
            CommonStubNew.L = 0
            Stop
            If CommonStubNew.L = 0 Then Resume
            If CommonStubNew.L = 1 Then Return False
            If CommonStubNew.L = 2 Then Resume Next
            Return False
        Else
            ' Outside testing the error is absorbed: control resumes at LExit, and since ret is
            ' still False the caller sees failure with the error text in pOutReason.
            Resume LExit
        End If

    End Function

End Class
