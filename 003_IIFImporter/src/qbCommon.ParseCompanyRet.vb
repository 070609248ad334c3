' Copies an Intuit IPP Company record into the module-wide company variables, and splits account
' field text into an account number and name. ParseCompanyRet reads the name, ids, company and
' legal address, phone, fax and email into shared globals, logs each one through fnDebug, and
' reports failure through pOutReason and the error log. GetAccntFnFrom takes an account field,
' either passed in or fetched with GetIfThere. It splits the field at an account separator, or
' matches it against the QBAPIV3Cl account arrays, and leaves the parts in AccntNameSplit and
' AccntNumberSplit for later callers.
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.DataService
Imports BRIRORO

Partial Module qbCommon



    ''' <summary>
    ''' Returns True only when it reaches the end of the trace block. A Nothing record, or an error
    ''' that the handler does not skip, exits through L0 without assigning the result. Every global
    ''' is overwritten only when its source property is not Nothing, so a missing field keeps
    ''' whatever an earlier call stored.
    ''' </summary>
    Public Function ParseCompanyRet(ByRef pCompanyRet As Intuit.Ipp.Data.Company, ByRef pCountry As String, Optional ByRef pOutReason As String = "")
        Dim i2 As Integer
        Dim tmp As String
        Dim tmp2 As String

        fnDebug("Parse Company Ret Entered ", 5, False, True, True, False, "")
        ' WhereAT records the current step so the message built in the L1 handler can say where
        ' the failure happened.
        WhereAT = "PCR, Enter "
        On Error GoTo L1

        Dim tmp4 As String

        ' A missing record is not treated as an error. The reason is set and control goes straight
        ' to the exit log, bypassing L1.
        If pCompanyRet Is Nothing Then
            pOutReason = "Company ret is nothing"
            GoTo L0
        End If

        If pCompanyRet.CompanyName IsNot Nothing Then
            QBCompanyName = pCompanyRet.CompanyName
        End If
        WhereAT = "PCR, Before Cust ar"

        If pCompanyRet.LegalName IsNot Nothing Then
            CompanyLegalName = pCompanyRet.LegalName
        End If
        CompanyID = pCompanyRet.Id
        ' CompanyInfoRet is a global that is read independently of pCompanyRet. Its id, user id
        ' and admin email are refreshed whenever it is set, even if the Company record lacks them.
        If CompanyInfoRet IsNot Nothing Then
            CompanyInfoID = CompanyInfoRet.Id
            CompanyInfoUserId = CompanyInfoRet.CompanyUserId
            CompanyInfoUserAdminEmail = CompanyInfoRet.CompanyUserAdminEmail
        End If

        WhereAT = "PCR, Line "

        If pCompanyRet.CompanyAddr IsNot Nothing Then

            If pCompanyRet.CompanyAddr.Line1 IsNot Nothing Then
                CompanyAddr1 = pCompanyRet.CompanyAddr.Line1
            End If
            If pCompanyRet.CompanyAddr.Line2 IsNot Nothing Then
                CompanyAddr2 = pCompanyRet.CompanyAddr.Line2
            End If
            If pCompanyRet.CompanyAddr.Line3 IsNot Nothing Then
                CompanyAddr3 = pCompanyRet.CompanyAddr.Line3
            End If
            If pCompanyRet.CompanyAddr.Line4 IsNot Nothing Then
                CompanyAddr4 = pCompanyRet.CompanyAddr.Line4
            End If
            If pCompanyRet.CompanyAddr.City IsNot Nothing Then
                CompanyCity = pCompanyRet.CompanyAddr.City
            End If

            ' Errors are ignored here so that a failing subdivision or country read does not send
            ' control to L1. Clearing CompanyState first means a failed read leaves it empty
            ' rather than stale.
            On Error Resume Next
            CompanyState = ""
            CompanyState = pCompanyRet.CompanyAddr.CountrySubDivisionCode
            ' qbCountry is refreshed only inside this CompanyAddr block. With no company address,
            ' it keeps its earlier value for the country check and the exit log below.
            qbCountry = QBAPIV3Cl.QBCountry
            On Error GoTo L1
            If pCompanyRet.CompanyAddr.PostalCode IsNot Nothing Then
                CompanyPostalCode = pCompanyRet.CompanyAddr.PostalCode
            End If
            If pCompanyRet.CompanyAddr.Country IsNot Nothing Then
                CompanyCountry = pCompanyRet.CompanyAddr.Country
            End If

        End If

        WhereAT = "PCR, Legal Line "
        If pCompanyRet.LegalAddr IsNot Nothing Then

            If pCompanyRet.LegalAddr.Line1 IsNot Nothing Then
                CompanyLegalAddr1 = pCompanyRet.LegalAddr.Line1
            End If
            If pCompanyRet.LegalAddr.Line2 IsNot Nothing Then
                CompanyLegalAddr2 = pCompanyRet.LegalAddr.Line2
            End If
            If pCompanyRet.LegalAddr.Line3 IsNot Nothing Then
                CompanyLegalAddr3 = pCompanyRet.LegalAddr.Line3
            End If
            If pCompanyRet.LegalAddr.Line4 IsNot Nothing Then
                CompanyLegalAddr4 = pCompanyRet.LegalAddr.Line4
            End If
            If pCompanyRet.LegalAddr.City IsNot Nothing Then
                CompanyLegalCity = pCompanyRet.LegalAddr.City
            End If

            ' Both legal state fields are blanked before the lookup. Province is then copied from
            ' CompanyLegalState after the call, so the two always end up equal, whether or not
            ' QBGetVal succeeded.
            CompanyLegalProvince = ""
            CompanyLegalState = ""
            On Error Resume Next
            aQBCom.QBGetVal(pCompanyRet.LegalAddr.CountrySubDivisionCode, CompanyLegalState, False, False, False)
            On Error GoTo L1
            CompanyLegalProvince = CompanyLegalState

            If pCompanyRet.LegalAddr.PostalCode IsNot Nothing Then
                CompanyLegalPostalCode = pCompanyRet.LegalAddr.PostalCode
            End If
            If pCompanyRet.LegalAddr.Country IsNot Nothing Then
                tmp4 = pCompanyRet.LegalAddr.Country
            End If
        End If

        WhereAT = "PCR, Line For Cust "
        If pCompanyRet.CompanyAddr IsNot Nothing Then

            If pCompanyRet.CompanyAddr.Line1 IsNot Nothing Then
                tmp = pCompanyRet.CompanyAddr.Line1
            End If
            If pCompanyRet.CompanyAddr.Line2 IsNot Nothing Then
                tmp = pCompanyRet.CompanyAddr.Line2
            End If
            If pCompanyRet.CompanyAddr.Line3 IsNot Nothing Then
                tmp = pCompanyRet.CompanyAddr.Line3
            End If
            If pCompanyRet.CompanyAddr.Line4 IsNot Nothing Then
                tmp = pCompanyRet.CompanyAddr.Line4
            End If
            If pCompanyRet.CompanyAddr.City IsNot Nothing Then
                tmp = pCompanyRet.CompanyAddr.City
            End If

            tmp2 = ""
            On Error Resume Next
            aQBCom.QBGetVal(pCompanyRet.CompanyAddr.CountrySubDivisionCode, tmp2, False, False, False)
            i2 = i2
            On Error GoTo L1

            If pCompanyRet.CompanyAddr.PostalCode IsNot Nothing Then
                tmp = pCompanyRet.CompanyAddr.PostalCode
            End If
            If pCompanyRet.CompanyAddr.Country IsNot Nothing Then
                tmp = pCompanyRet.CompanyAddr.Country
            End If

        End If

        WhereAT = "PCR, Phone "
        ' Phone and fax take the free-form text as stored, with no reformatting.
        If pCompanyRet.PrimaryPhone IsNot Nothing Then
            CompanyPhone = pCompanyRet.PrimaryPhone.FreeFormNumber
        End If

        If pCompanyRet.Fax IsNot Nothing Then
            CompanyFax = pCompanyRet.Fax.FreeFormNumber
        End If

        If pCompanyRet.Email IsNot Nothing Then
            CompanyEmail = pCompanyRet.Email.Address
        End If

        If pCompanyRet.Email IsNot Nothing Then
            tmp = pCompanyRet.Email.Address
        End If

        If pCompanyRet.WebSite IsNot Nothing Then
            tmp2 = ""
            aQBCom.QBGetVal(pCompanyRet.WebSite.URI, tmp2, False, False, False)
        End If

        If qbCountry = "CA" Then
        ElseIf qbCountry = "US" Then
            If pCompanyRet.EmployerId IsNot Nothing Then
                tmp = pCompanyRet.EmployerId
            End If
        End If

        WhereAT = "PCR, Data Ext "

        ' From here on, errors are ignored so that a failing trace line cannot route to L1 and
        ' replace the True result with an error report.
        On Error Resume Next

        fnDebug("PCR - Company Legal Name=" & CompanyLegalName, 5, False, True, False, False, "")
        fnDebug("PCR - CompanyName=" & QBCompanyName, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyId=" & CompanyID, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyInfoId=" & CompanyInfoID, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyInfoUserId=" & CompanyInfoUserId, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyInfoUserAdminEmail=" & CompanyInfoUserAdminEmail, 5, False, False, False, False, "")


        fnDebug("PCR - CompanyAddr1=" & CompanyAddr1, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyAddr2=" & CompanyAddr2, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyAddr3=" & CompanyAddr3, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyAddr4=" & CompanyAddr4, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyCity=" & CompanyCity, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyState=" & CompanyState, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyPostalCode=" & CompanyPostalCode, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyCountry=" & CompanyCountry, 5, False, False, False, False, "")

        fnDebug("PCR - CompanyLegalAddr1=" & CompanyLegalAddr1, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyLegalAddr2=" & CompanyLegalAddr2, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyLegalAddr3=" & CompanyLegalAddr3, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyLegalAddr4=" & CompanyLegalAddr4, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyLegalCity=" & CompanyLegalCity, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyLegalProvince=" & CompanyLegalProvince, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyLegalState=" & CompanyLegalState, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyLegalPostalCode=" & CompanyLegalPostalCode, 5, False, False, False, False, "")

        fnDebug("PCR - CompanyPhone=" & CompanyPhone, 5, False, False, False, False, "")
        fnDebug("PCR - CompanyFax=" & CompanyFax, 5, False, False, False, False, "")

        fnDebug("PCR - CompanyEmail=" & CompanyEmail, 5, False, False, False, False, "")

        fnDebug("PCR - end of trace entries ", 5, False, False, True, False, "")

        ParseCompanyRet = True

' Common exit for normal completion, a Nothing record and the error handler's Resume L0. It logs
' the result, any reason and the country in effect.
L0:
        fnDebug("Parse Company Ret Exit " & ParseCompanyRet & " " & pOutReason & " Country=" & qbCountry, 5, False, True, True, False, "")
        Exit Function

' Error 438 and qbErrNotInVer are treated as a property this record or version lacks, so execution
' continues at the next statement. In testing mode, any other error stops in the debugger and then
' retries the failing line. Otherwise, the message goes to pOutReason and the error log, and the
' function exits through L0.
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Parse Company Ret Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            If Ern = 438 OrElse Ern = qbErrNotInVer Then Resume Next
            Stop
            Resume
        Else
            If Ern = 438 OrElse Ern = qbErrNotInVer Then Resume Next
        End If
        pOutReason = Msg
        ErrLogHandling.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Resume L0
    End Function


    ''' <summary>
    ''' Returns the account number part when the field holds a separator, or the matched full name
    ''' from the lookup. It returns the text unchanged when neither applies. When the field text is
    ''' empty, the return value and pOutS are left unassigned, and both split globals stay empty.
    ''' pOutNdx keeps its incoming value, by default -8, unless a lookup match sets it.
    ''' </summary>
    Public Function GetAccntFnFrom(ByRef pOutS As String, pNdxAR As Short(), pNdx As Short, pFlds As String(),
                                   Optional ByRef pOutNdx As Short = -8, Optional pTheAccntFld As String = "",
                                   Optional ByRef pOutAccntName As String = "") As String
        Dim Sp As Integer
        Dim SL As Integer
        Dim WrkS As String = ""
        ' The split results are module-level, so they are cleared on every call to stop values
        ' from a previous account carrying over.
        AccntNameSplit = ""
        AccntNumberSplit = ""
        Dim tmp As String

        ' A caller-supplied field takes precedence, and GetIfThere is used only when pTheAccntFld
        ' is empty.
        If pTheAccntFld <> "" Then
            tmp = pTheAccntFld
        Else
            GetIfThere(tmp, pNdxAR, pNdx, pFlds, True, 0, False, True, True, "")
        End If

        WrkS = tmp

        If tmp <> "" Then
            pOutS = tmp
            WrkS = tmp
            AccntNameSplit = tmp
            ' The middle dot is tried first, and the alternative separator only when no middle dot
            ' is present. SL holds the separator's length so the name starts just past a separator
            ' of any length.
            Sp = InStr(tmp, "·")
            SL = Len("·") ' 1 char
            If Sp = 0 Then
                If QBAccntSepCharsAlternative <> "" Then
                    Sp = InStr(tmp, QBAccntSepCharsAlternative)
                    SL = Len(QBAccntSepCharsAlternative)
                End If
            End If
            ' For example, "4000 · Sales" gives Sp = 6 and SL = 1. Mid from position 7 trims to
            ' "Sales", which goes to pOutAccntName and AccntNameSplit. Left of 5 characters trims
            ' to "4000", which goes to AccntNumberSplit, pOutS and the return value.
            If Sp > 0 Then ' found an accnt number & accntname into this one field, it returned just the name
                pOutAccntName = Trim(Mid(tmp, Sp + SL))
                AccntNameSplit = Trim(Mid(tmp, Sp + SL))
                AccntNumberSplit = Trim(Left(tmp, Sp - 1))
                pOutS = Trim(Left(tmp, Sp - 1))
                WrkS = Trim(Left(tmp, Sp - 1))
            Else
                If frmMain.chkAccntLookup.Checked Then 'see if we can find this 'ard string in Quickbooks then
                    If frmMain.chkAccntLookup.Checked Then
                        ' The scan stops at the first empty name, which is treated as the end of
                        ' the filled entries. tmp is compared with the uppercased short name and
                        ' with the uppercased full name, and a hit returns the full name along
                        ' with its index in pOutNdx.
                        For Sp = 0 To UBound(QBAPIV3Cl.AccountNameAR) - 1
                            If QBAPIV3Cl.AccountNameAR(Sp) = "" Then
                                Exit For
                            Else
                                'look though list, triming may matter for some
                                If tmp = UCase(QBAPIV3Cl.AccountNameAR(Sp)) OrElse tmp = UCase(QBAPIV3Cl.AccountFNAR(Sp)) Then
                                    WrkS = QBAPIV3Cl.AccountFNAR(Sp)
                                    pOutS = QBAPIV3Cl.AccountFNAR(Sp)
                                    AccntNameSplit = QBAPIV3Cl.AccountFNAR(Sp)
                                    pOutNdx = Sp
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
            End If

            ' Without a separator or lookup match, WrkS still holds the original field text, so
            ' that text is returned unchanged.
            GetAccntFnFrom = WrkS
        End If

    End Function

End Module
