' Adds a payee name as a Vendor, Customer or Employee. The kind comes from the type passed in,
' from an account lookup on the current import fields, from an input prompt, or from the
' add-if-error default options on FormMain. Control runs from resolving the type, through building
' the billing address array with GetCommonAddrArray, to one of aQBCom's VendorAddSub,
' CustomerAddSub or EmployeeAddSub calls. State is shared through module variables: retB is reset
' here and read after the address step for a Cancel result, BAddrAR holds the address, and a
' success updates TheCountsAR and the added-entity log. The function returns whether the add
' succeeded, with the reason in pOutReason and, on success, the full kind name in
' pOutInEntityType.
Imports System.Data.OleDb
Imports System.Reflection


Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception

Imports Intuit.Ipp.DataService

Imports System.Net.NetworkCredential


Imports System.Security.Cryptography.X509Certificates

Imports RestSharp
Imports BRIRORO
Imports MiscSupport
Imports Newtonsoft.Json


Partial Module qbCommon

    '''''' Note: on Employees there is no address, just a Name of the employee ''''''''
    Public Function AddThePayee(ByRef pName As String, ByRef pFlds() As String, Optional ByRef pOutInEntityType As String = "", Optional pTypeName As String = "Payee", Optional ByRef pOutReason As String = "") As Boolean ' does this name really exist as a Customer, Vendor, or Employee ?
        Dim lRetS As String
        Dim lAddrLn As String
        Dim lNamePrfx As String
        Dim lAccntReason As String
        Dim lOK As Boolean
        Dim lMultipleNames As Boolean = False

        Dim NdxNxt As Integer
        Dim lPayeeType As String = ""

        Dim DefautlEntityDefault As String = ""

        ' Passed as the same trace index to each fnDebug call in this function.
        Const cTNdx As Int16 = 5

        ' retB is cleared first because it is read after GetCommonAddrArray; a Cancel value left
        ' over from an earlier call would otherwise end this call early.
        retB = 0
        pOutReason = ""

        ' With no type passed in, the Vendor value becomes the starting type. Only its first
        ' character counts later, since the type is cut to one letter before the branch is chosen.
        If pOutInEntityType = "" Then
            pOutInEntityType = Vendor

        End If

        Try

            fnDebug("Add The Payee Entered " & pName & " type=" & pOutInEntityType & " TypeName=" & pTypeName, cTNdx, False, True, True, False, "")

            ' Prompting is allowed only when the Ask or None add-if-error option is chosen. The
            ' three default flags below instead pick the kind when the type letter does not settle
            ' it.
            Dim UnknownTypeBehavior As Boolean
            UnknownTypeBehavior = (FormMain.optAddIfErrAsk.Checked) _
                OrElse (FormMain.optAddIfErrNone.Checked)

            Dim UnknownTypeDefaultCust As Boolean = FormMain.optAddIfErrCustomer.Checked
            Dim UnknownTypeDefaultVend As Boolean = FormMain.optAddIfErrVendor.Checked
            Dim UnknownTypeDefaultEmp As Boolean = FormMain.optAddIfErrEmployee.Checked

            B = False
            If B Then
                Select Case Mid(pTypeName, 1, 1).ToUpper

                    Case "P"

                    Case "D"

                    Case "J"

                    Case Else
                End Select
            End If


            If UnknownTypeBehavior Then
                If pOutInEntityType = "" Then 'If the payee type is un known , display the edit form to allow user to define it

                    If Not RunSilent Then 'FYI at least on Employees there is no address just a Name od the employee

                        ' Loops until a V, C or E letter is set or the prompt is left empty. An
                        ' invalid answer clears the type and asks again.
                        Do While pOutInEntityType = ""

                            Dim lemplyee As String
                            ' Reads the account field from nxtFlds into lemplyee. An empty result
                            ' skips the account lookup and goes straight to the prompt.
                            GetFldSNdxIfThere(lemplyee, pgmfACCNT, False, False, nxtFlds)


                            If lemplyee <> "" Then
                                ' When the named account is found, the payee is taken to be a
                                ' Vendor without asking; lAccount is read only for the debug text.
                                Dim lAccntNdx As Integer = GetAccntNdx(lemplyee, "", "true", lAccntReason)

                                If lAccntNdx >= 0 Then
                                    Dim lAccount = QBAPIV3Cl.AccountRetAR(lAccntNdx)

                                    pOutInEntityType = "V"
                                    fnDebug("Add the Payee - account lookup with " & pOutInEntityType & " Accnt=" & lemplyee & " " & lAccount.AccountType.ToString, cTNdx, False, True, True, False, "")
                                End If
                            End If


                            If pOutInEntityType = "" Then
                                ' The current, empty type is passed as the prompt's default text.
                                pOutInEntityType = InputBox(pTypeName & " type is unknown. Please enter type (C or Customer, E or Employee or V or Vendor) for name=" & TheName & vbCrLf _
                                                         & "If this is to be the default please add an asterix (*) at the end." & vbCrLf _
                                                            & "To make this change permanently please do click on the Save Settings button on the right of our screen. ", , pOutInEntityType)
                                fnDebug("Add the Payee - responed with " & pOutInEntityType, cTNdx, False, True, True, False, "")
                            End If
                            If pOutInEntityType = "" Then ' Exit even if they did not ppick a type
                                Exit Do
                            End If
                            ' For example, an answer of "c*" sets DefautlEntityDefault to "C", is
                            ' stripped to "c", and is then uppercased to type "C".
                            If pOutInEntityType.Contains(cASTERISK) Then
                                DefautlEntityDefault = Left(pOutInEntityType, 1).ToUpper

                                pOutInEntityType = Replace(pOutInEntityType, cASTERISK, "")

                            End If

                            ' Get the first letter only
                            pOutInEntityType = Left(pOutInEntityType, 1).ToUpper

                            Select Case pOutInEntityType
                                Case "V", "C", "E"
                                    ' Proceed to do what ever we need to Insert a Payee.
                                    Exit Do

                                Case Else

                                    MsgBox("Invalid response. You entered " & pOutInEntityType & vbCrLf _
                                                & "Please enter type (C for Customer, E for Employee or V for Vendor).")
                                    ' Clearing the type keeps the Do While condition true, so the
                                    ' prompt is shown again after the message.
                                    pOutInEntityType = ""


                            End Select


                        Loop
                        fnDebug("Add the Payee - final responed with " & pOutInEntityType, cTNdx, False, True, True, False, "")

                    End If
                End If


            End If

            ' For thisPV values below 3, a still-unknown type stops here without an add, and the
            ' function returns False with reason "Not in Edition".
            If thisPV < 3 Then
                If pOutInEntityType = "" Then
                    pOutReason = "Not in Edition"
                    GoTo GetOut
                End If

            End If

            ' BUILD the Payee's address
            ReDim BAddrAR(20)
            NdxNxt = 0

            ' BAddrAR is first resized to 21 empty slots, and GetCommonAddrArray then fills it and
            ' lAddrLn from pFlds. A failed build stops the add only when retB holds Cancel; any
            ' other failure goes on with whatever the array holds.
            If Not GetCommonAddrArray("B", BAddrAR, iAd, lAddrLn, pgmfADDR1, pgmfFName, pFlds, tNdxAR, "", pOutReason) Then
                If retB = MsgBoxResult.Cancel Then
                    GoTo GetOut
                End If
            End If


            'This unknown type dialog is to decide, which bucket to add the Name to.If we can use Name, then filtr it thru the following IF 
            'IT only makes decision if we are In fact adding addresses to QB list

            If thisPV <= 3 Then
                If pOutInEntityType = "" Then
                    If lMultipleNames Then ' if Multiple Names feature is selected then only Employee and Vendor are supported else also Customers
                        pOutReason = "Not supported in this Edition "

                        GoTo GetOut
                    End If
                End If
            End If

            ' Only the first character is compared below, so any type string starting with V, C or
            ' E picks that branch.
            pOutInEntityType = Left(pOutInEntityType, 1)
            If lMultipleNames AndAlso pOutInEntityType = "" Then
                GoTo GetOut
            End If

            ' A known type letter wins over the checked default option. The default option is used
            ' only when the type is not V, C or E.
            If (pOutInEntityType = "V") OrElse (UnknownTypeDefaultVend AndAlso pOutInEntityType <> "C" AndAlso pOutInEntityType <> "E") Then
                lPayeeType = "Vendor"

                lOK = aQBCom.VendorAddSub(pName, Nothing, Nothing, Nothing, "", "", "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, BAddrAR, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "",
                                    Nothing, "", "", "", VendorRet, lAddrLn, lNamePrfx, VendorAdd, "", "", "", Nothing, False, pOutReason)
                ' On success the letter is replaced by the full word "Vendor", and the vendor
                ' count and add log are updated with VendorRet and lAddrLn.
                If lOK Then
                    pOutInEntityType = "Vendor"
                    TheCountsAR(TCVendorsAddedEn) += 1
                    DoWriteLog(pName, "", "", "", "VENDOR", lAddrLn, VendorRet, "Added", "", "")

                End If


            ElseIf (pOutInEntityType = "C") OrElse (UnknownTypeDefaultCust AndAlso pOutInEntityType <> "E") Then
                ' DefautlEntityDefault is set only by an asterisk answer in the prompt loop, so
                ' this option is changed only when the user asked for a default.
                If DefautlEntityDefault <> "" Then
                    FormMain.optDepositAddIfErrCustomer.Checked = True
                End If
                lPayeeType = "Customer"
                lOK = aQBCom.CustomerAddSub(pName, Nothing, Nothing, Nothing, "", "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, BAddrAR, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, False, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", "", Nothing, "", "",
                                        CustomerRet, lAddrLn, lNamePrfx, "", "", "", "", "", "", "", "", "",
                                        Nothing, False, False, False, "", "", "",
                                        "", -49, "", pOutReason)
                If lOK Then
                    pOutInEntityType = "Customer"
                    TheCountsAR(TCCustomersAddedEn) += 1
                    DoWriteLog(pName, "", "", "", "Customer", lAddrLn, CustomerRet, "Added", "", "")
                    ' Records the new customer for back-out under an underscore-joined key of
                    ' type, address line, name prefix and name. A failed record neither undoes the
                    ' add nor changes the result.
                    If Not Add2BackOutList("", -11, "", "", "", pOutInEntityType & cUNDERSCORE & lAddrLn _
                                     & cUNDERSCORE & lNamePrfx & cUNDERSCORE & pName, pOutInEntityType & cUNDERSCORE & lAddrLn, "") Then
                        NdxNxt = NdxNxt
                    End If
                End If

            ElseIf UnknownTypeDefaultEmp OrElse (pOutInEntityType = "E") Then
                If DefautlEntityDefault <> "" Then
                    FormMain.optDepositAddIfErrEmployee.Checked = True
                End If
                lPayeeType = "Employee"
                ' The company address is used only when the address array is missing, or when it
                ' is empty while both the employee default and the use-company-address options are
                ' checked.
                If (thisPV >= 3 AndAlso BAddrAR Is Nothing) OrElse
                    (BAddrAR.Length = 0 AndAlso FormMain.optAddIfErrEmployee.Checked AndAlso
                    FormMain.chkUseQBOCompany4EmpAddr.Checked) Then
                    ReDim BAddrAR(20)
                    NdxNxt = 0
                    ' Use the Company's address is the Employee's address

                    If CompanyInfoRet.CompanyAddr.Line1 IsNot Nothing Then
                        ' Present address lines are packed from slot 0 upward, so a missing Line2
                        ' moves Line3 into slot 1. City, region and country go to the fixed slots
                        ' 13, 14 and 16 of the 21.
                        BAddrAR(NdxNxt) = CompanyInfoRet.CompanyAddr.Line1
                        NdxNxt = NdxNxt + 1
                    End If

                    If CompanyInfoRet.CompanyAddr.Line2 IsNot Nothing Then
                        BAddrAR(NdxNxt) = CompanyInfoRet.CompanyAddr.Line2
                        NdxNxt = NdxNxt + 1
                    End If
                    If CompanyInfoRet.CompanyAddr.Line3 IsNot Nothing Then
                        BAddrAR(NdxNxt) = CompanyInfoRet.CompanyAddr.Line3
                        NdxNxt = NdxNxt + 1
                    End If
                    BAddrAR(13) = CompanyInfoRet.CompanyAddr.City

                    BAddrAR(14) = CompanyInfoRet.CompanyAddr.CountrySubDivisionCode

                    BAddrAR(16) = CompanyInfoRet.CompanyAddr.Country

                    ' A tab-separated WARNING line records that this employee was given the
                    ' company address.
                    lRetS = "WARNING" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & "Employee Added with Company address"
                    ErrLogHandling.WriteLog(lRetS, False, False, "", "", "", "", "", "", "")

                End If

                ' EmployeeRet is the first argument here, unlike the vendor and customer calls,
                ' where the returned record comes near the end.
                lOK = aQBCom.EmployeeAddSub(EmployeeRet, pName, Nothing, Nothing, Nothing, "", "", "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, BAddrAR, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "",
                                      Nothing, "", lAddrLn, lNamePrfx, pOutReason)
                If lOK Then
                    pOutInEntityType = "Employee"
                    TheCountsAR(TCEmployeesAddedEn) += 1
                    DoWriteLog(pName, "", "", "", "Employee", lAddrLn, EmployeeRet, "Added", "", "")
                End If

            Else
                ' No branch matched, so lOK stays False and pOutReason keeps whatever the address
                ' step set.
                fnDebug("Add The payee unknown type " & pName, cTNdx, False, True, True, False, "")

            End If

            If lOK = False OrElse lPayeeType = "" OrElse lAddrLn = "" Then
                If lOK Then
                    NdxNxt = NdxNxt
                End If
            End If

' GoTo GetOut jumps to this label inside the Try and skips the Catch. An early exit therefore
' still reaches the exit trace and returns lOK, which is still False.
GetOut:
        Catch ex As Exception
            ' lOK is kept through the Catch. An exception raised after a successful add, such as
            ' during logging, still returns True; any earlier exception returns False.
            pOutReason = "Add The Payee Err=" & Err.Number & " " & ex.Message

            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim leRpt As String = Left(ex.StackTrace, 10)
            If MyTesting Then
                Debugger.Break()
            End If


            ' Reports the error as CRITICAL with a Yes/No choice to continue or terminate; whether
            ' the run stops is decided inside DoErrorsNoReturn.
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

        End Try
        ' lPayeeType is empty here when no add branch ran, and pOutInEntityType holds the full
        ' kind name only after a successful add.
        fnDebug("Add The payee exit " & lOK & " " & pOutReason & " name=" & pName & " type=" & lPayeeType & "/" & pOutInEntityType, cTNdx, False, True, True, False, "")

        Return lOK
    End Function

    Public Function VendorAddFromCheckSubNG(ByRef pName As String, Optional ByRef pAddrAR() As String = Nothing, Optional ByRef pOutListId As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutReason As String = "") As Boolean

        Return False
    End Function

End Module
