' Resolves the list references on one imported IIF row against the company's cached lists: payment
' method, class, department, terms, accounts, item and tax code, and finally the row's name.
' Depending on form checkboxes, it can add the entries that are missing. Each lookup leaves its
' result in a QBAPIV3Cl "This...Ndx" field, and those fields are reset on entry so a miss is never
' filled from the previous row. Successful adds are written to the log and registered with
' BackOutMod.Add2BackOutList. Failures go through DoErrors... dialogs whose answer is read back
' from retB, and a Cancel makes the function return False. The first letter of pWhereFrom (T, S, L
' or empty) picks the field index array and which item, tax or terms branch runs.
Imports BRIRORO

Partial Module qbCommon

#Region "Do List Lookups"

    ''' <summary>
    ''' Returns False only by jumping to badret before Resp is set, which happens mainly on a
    ''' Cancel, a No on the class dialog, or a failed name lookup. Otherwise it returns True,
    ''' including the early exit for ACCNT list lines when account lists are not selected.
    ''' pOutReason collects messages from every step, so the caller sees several reasons joined
    ''' together. pOutNewName is cleared here and is only filled by the DoListLookupsName call near
    ''' the end.
    ''' </summary>
    Public Function DoListLookups(ByVal pFlds() As String, ByVal pWhereFrom As String,
                                  Optional ByRef pOutNewName As String = "",
                                  Optional ByRef pOutReason As String = "") As Boolean
        ' Starts as False. The two places that set it True are the normal end of the Try block and
        ' the ACCNT early exit; every other GoTo badret leaves it False.
        Dim Resp As Boolean
        Dim LookupObj As Object
        Dim InTypeAR() As Short
        Dim InvItemType As String
        Dim e As Integer = 0
        Dim LongName As String = ""
        Dim ListAcct As String = ""
        Dim strJ As String = ""
        Dim ListID As String = ""
        ' This is only a starting value. Each branch below replaces it with the TRNSTYPE field, or
        ' with the first field for list rows, and later code compares it against type names such
        ' as INVOICE, TERMS or TIMEACT.
        Dim TheTrnsType As String = UCase(pWhereFrom)
        Dim WhereFromUC As String = UCase(pWhereFrom)
        Dim ExtraInfo As String = ""
        Dim TheNameLookup As String = ""
        ' The field index array used for most GetIfThere calls. It is tNdxAR by default and is
        ' switched to sNdxAR for S and L rows further down.
        Dim TheNdxAR() As Short = tNdxAR
        Dim TheNdxWhereAR() As Short = sNdxAR
        Dim subInvItemNdx() As Short = Nothing ' used w/ qb Simulation, When Inv items are being looked up in the trns lookup they should be added to the List
        ' Indexes pFlds before the Try, so pFlds must hold at least one element or the exception
        ' reaches the caller uncaught. Examples: "TRNS" gives "T", "SPL" gives "S" and "ACCNT"
        ' gives "A". This letter chooses the account type when an account must be added.
        Dim TypeLineType As String = UCase(Left(pFlds(0), 1))
        ' Keeps the enum's zero value unless one of the transaction type branches below assigns a
        ' type before an account add.
        Dim AccntType As Intuit.Ipp.Data.AccountTypeEnum = Nothing
        Dim AccntTypeName As String = ""
        pOutReason = ""
        pOutNewName = ""

        ' These two flags are computed once from the ACCNT field. They are passed to
        ' DoListLookupsName and can turn a credit memo into a bill refund.
        Dim bIsAP As Boolean
        Dim bIsAR As Boolean
        Dim strCat As String
        Dim strQB As String
        Dim strDt As String

        Try

            Dim isAPMemo As Boolean

            ' This choice of index array ignores the case of pWhereFrom, unlike the StartsWith
            ' tests further down.
            If pWhereFrom.ToUpper.StartsWith("T") Then
                subInvItemNdx = tNdxAR
            ElseIf pWhereFrom.ToUpper.StartsWith("S") Then
                subInvItemNdx = sNdxAR
            End If
            ' Every current index starts as a negative value, so the "< 0" and "> -1" tests below
            ' read as "not found" until a lookup on this row succeeds.
            QBAPIV3Cl.ThisAccntNdx = -876
            QBAPIV3Cl.ThisTaxCodeNdx = -876
            QBAPIV3Cl.ThisItemNdx = -876
            QBAPIV3Cl.ThisClassNdx = -876
            QBAPIV3Cl.ThisCustomerNdx = -876
            QBAPIV3Cl.ThisVendorNdx = -876
            QBAPIV3Cl.ThisEmployeeNdx = -876
            QBAPIV3Cl.ThisDepartmentNdx = -876

            ' Clears the name result fields that were left from the previous row before the name
            ' lookup at the end sets them again.
            aIIFImporterM.TheNameListId = ""
            aIIFImporterM.TheNameTypeStr = ""

            fnDebug("Do list Lookups Entered From=" & pWhereFrom, 5, False)

            ' WhereAT is a progress marker that the Catch block appends to the error text, so a
            ' failure can be placed within this long function.
            WhereAT = "DLL, Entry"
            If pWhereFrom.StartsWith("T") OrElse pWhereFrom.StartsWith("S") Then
                ' Reads the row's own NAME field. If it comes back empty, the name step at the end
                ' falls back to TheName.
                GetIfThere(TheNameLookup, subInvItemNdx, pgmfNAME, pFlds, False, False, B)
            End If

            ' An empty or L source means a list row. The record type is taken from splFlds when
            ' that array is set, for example INVITEM or TERMS, which the list branch near the end
            ' tests for.
            If pWhereFrom = "" OrElse pWhereFrom.StartsWith("L") Then
                If Not splFlds Is Nothing Then
                    TheTrnsType = splFlds(0)
                Else
                    TheTrnsType = pFlds(0)
                End If
                TheNdxAR = sNdxAR
            ElseIf pWhereFrom.StartsWith("T") Then
                TheNdxAR = tNdxAR
                GetIfThere(TheTrnsType, TheNdxAR, pgmfTRNSTYPE, pFlds, True, False)
                ' TheName is not local and keeps its value after this call. Split rows processed
                ' later can therefore use the transaction's name when they have none of their own.
                GetIfThere(TheName, TheNdxAR, pgmfNAME, pFlds, False, False)
                'now for this event check to see if automated sales tax
                e = GetAutoSTAXFromInTRNS(InCnt, "", "", AutoSTAXFlds, -6, InTypeAR, pOutReason)
                If Not AutoSTAXFlds Is Nothing Then  'this is an automated sales tax type of I.I.F.
                    GetIfThere(ListAcct, sNdxAR, pgmfAMOUNT, AutoSTAXFlds, False, False)
                    If Val(ListAcct) <> 0 AndAlso QBAPIV3Cl.AutomatedSalesTaxSupported AndAlso QBAPIV3Cl.AutomatedSalesTaxSetup Then 'check that this is supported and set up
                        GetIfThere(LongName, sNdxAR, pgmfInvItem, AutoSTAXFlds, True, False)  ' get the tax code
                        ' A failed tax code add only writes a warning and the import continues,
                        ' unless the last dialog answer held in retB is Cancel.
                        If Not TaxCodeAddSub(LongName, "5", "", "", "", "", False, False, True, pOutReason) Then
                            If retB = MsgBoxResult.Cancel Then GoTo badret
                            WriteLog("WARNING" & vbTab & InCntWorkingOn & vbTab & vbTab & "Tax code not added " & pOutReason)
                        End If
                    End If
                End If
            ElseIf pWhereFrom.StartsWith("S") Then
                TheNdxAR = sNdxAR
                ' Split rows read their fields through GetFldSNdxIfThere. The EXTRA value is
                ' passed to the name lookup so it can judge whether the list entry is an account.
                GetFldSNdxIfThere(TheTrnsType, pgmfTRNSTYPE, True, False)
                GetFldSNdxIfThere(ExtraInfo, pgmfEXTRA, True, False)  'to compare if list lookup is an account
            End If

            ' Spaces are removed before the prefix tests, so "SALES RECEIPT" and "SALES ORDER"
            ' match just as "SALESRECEIPT" does. The flag is never set for list rows. For split
            ' rows it chooses GetInvItem instead of a plain read of the item field.
            isAPMemo = TypeLineType <> "L" AndAlso (TheTrnsType = "INVOICE" OrElse TheTrnsType.Replace(" ", "").StartsWith("SALESR") OrElse
                                   TheTrnsType.Replace(" ", "").StartsWith("SALESO") OrElse TheTrnsType = Estimate OrElse
                                   TheTrnsType.Replace(" ", "").StartsWith("CREDITM") OrElse
                                   TheTrnsType = "DEF")

            'payments first
            WhereAT = "DLL, Entry 11 "
            ' LongName, ListAcct, ListID and strJ are scratch strings reused by every section
            ' below. Each section must set them before reading them.
            GetIfThere(LongName, TheNdxAR, pgmfPayMeth, pFlds, False, False)
            If LongName <> "" Then
                ' A negative index means the payment method was not found. It is added only when
                ' QB IIF simulation is checked, and otherwise the miss is silent.
                e = QBAPIV3Cl.GetPaymentMethodNdx(LongName, , True, True, True, pOutReason)
                If e < 0 Then
                    If FormMain.chkQBIIFSimulation.Checked Then
                        Dim AddedNdx As Boolean
                        AddedNdx = aQB.qbAPIPaymentMethodAddSub(LongName, Nothing, ListAcct, ListID, pOutReason)
                        If Not AddedNdx Then
                            ' The add call's own message is joined onto the existing reason, so
                            ' the reason text can repeat earlier content.
                            pOutReason = pOutReason & "Failed to add Payment method " & LongName & Trim(pOutReason & strJ)
                            DoErrorsNoReturnStdFix(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, False, False, True, 1, True)
                            If retB = MsgBoxResult.Cancel Then GoTo badret
                        Else
                            'did ADD - track it so can be backed out
                            Dim ret1 As Boolean = BackOutMod.Add2BackOutList("", -70, "", "", "", "PaymentMethod_" & ListAcct & "_" & ListID & "_" & LongName,
                                                         "PaymentMethod_" & ListAcct, "")
                            If Not ret1 Then
                                e = e
                            End If
                        End If
                    End If
                End If
            End If
            WhereAT = "DLL, Entry 11 A B C "
            GetIfThere(LongName, TheNdxAR, pgmfClass, pFlds, False, False)
            ' Classes are only looked up when the company supports them. A class value in a
            ' company without class support just produces the INFO log line in the Else branch.
            If LongName <> "" AndAlso QBAPIV3Cl.ClassSupported Then
                ' Stores the name as the current default class.
                ClassName = LongName 'to reset default Class upon setup
                QBAPIV3Cl.ThisClassNdx = QBAPIV3Cl.GetClassNdx(LongName, , True, strJ)
                fnDebug("Do list Lookups - class name=" & LongName & " ndx-" & QBAPIV3Cl.ThisClassNdx, 5, False)
                If QBAPIV3Cl.ThisClassNdx < 0 Then
                    pOutReason = pOutReason & Trim(pOutReason & strJ)
                    If FormMain.chkQBIIFSimulation.Checked Then
                        'Automatically ADD the Class
                        fnDebug("Do list Lookups - Adding class name=" & LongName, 5, False)
                        If Not QBAPIV3Cl.QBAPIClassAddSub(LongName, , , ListAcct, ListID, , , strJ) Then
                            ' An "already exists" reply from the add is treated as harmless and
                            ' only goes to the debug log. Any other failure opens the
                            ' Fix/Skip/Cancel dialog.
                            If strJ <> "" AndAlso
                            Not strJ.Contains("The name supplied already exists") Then
                                pOutReason = pOutReason & "Failed to add Class " & LongName & " " & Trim(pOutReason & " " & strJ)
                                DoErrorsNoReturnStdFix(pOutReason, "ERROR", "YES to Fix, NO to Skip, Cancel to STOP Import", vbYesNoCancel, -4, False, False, True, 1, True)
                                If retB = MsgBoxResult.Cancel Then GoTo badret
                                ' No sets SkipSPLs and returns False, so the caller can skip the
                                ' remaining split lines of this transaction.
                                If retB = MsgBoxResult.No Then
                                    SkipSPLs = True
                                    GoTo badret
                                End If
                            Else
                                fnDebug("Do list lookups " & strJ)
                            End If
                        Else
                            DoWriteLog(LongName, , , TheRefNo, "Class", ListAcct, Nothing, "Added")
                            ' After a successful add the cached index may still be negative, so
                            ' the class is looked up again to fill ThisClassNdx.
                            If QBAPIV3Cl.ThisClassNdx < 0 Then
                                QBAPIV3Cl.ThisClassNdx = QBAPIV3Cl.GetClassNdx(LongName, , True, strJ)
                            End If
                            'did ADD - track it so can be backed out
                            Dim ret1 As Boolean = BackOutMod.Add2BackOutList("", -11, "", "", "", "Class_" & ListAcct & "_" & ListID & "_" & LongName, "Class_" & ListAcct, "")
                            If Not ret1 Then
                                e = e
                            End If
                        End If
                    Else ' Class supported but class not found  - not a sim
                        ' Outside simulation a missing class is reported as an error, but the
                        ' import goes on unless Cancel is chosen.
                        pOutReason = "Class not found in " & AccntAP & " Class=" & LongName & " Name=" & TheName & " Row=" & InCntWorkingOn & " " & pOutReason
                        DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, False, False, True, 1, True, "")
                        If retB = MsgBoxResult.Cancel Then GoTo badret
                    End If ' not found in list
                End If
            Else  'class not supported in the company
                If LongName <> "" Then
                    WriteLog("INFO" & vbTab & InCnt & vbTab & LongName & "Has class but classes not supported ")
                End If
            End If

            WhereAT = "DLL, Entry 11 AAA "
            GetIfThere(LongName, TheNdxAR, pgmfDepartment, pFlds, False, False, B5)
            ' Departments follow the class pattern, but outside simulation a missing department
            ' produces no message at all.
            If LongName <> "" AndAlso QBAPIV3Cl.DepartmentSupported Then
                QBAPIV3Cl.ThisDepartmentNdx = QBAPIV3Cl.GetDepartmentNdx(LongName, , False, True, strJ)
                If QBAPIV3Cl.ThisDepartmentNdx < 0 Then
                    If FormMain.chkQBIIFSimulation.Checked Then
                        'Automatically ADD the Department
                        If Not QBAPIV3Cl.QBAPIDepartmentAddSub(LongName, , ListAcct, strJ, , pOutReason) Then
                            pOutReason = "Failed to add department " & pOutReason
                            DoErrorsNoReturnStdFix(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, False, False, True, 1, True)
                            If retB = MsgBoxResult.Cancel Then GoTo badret
                        Else
                            DoWriteLog(LongName, , , TheRefNo, "Department", ListAcct, Nothing, "Added")
                            'did ADD - track it so can be backed out
                            Dim ret1 As Boolean = BackOutMod.Add2BackOutList("", -11, "", "", "", "Dept_" & ListAcct & "_" & strJ & "_" & LongName, "Dept_" & ListAcct, "")
                            If Not ret1 Then
                                e = e
                            End If
                        End If
                    End If
                End If
            End If

            WhereAT = "DLL, Entry 11 BBBB"
            Dim qbTermsName As String = ""
            GetIfThere(qbTermsName, TheNdxAR, pgmFTERMS, pFlds, False, False)
            LongName = qbTermsName
            If qbTermsName <> "" Then
                WhereAT = "DLL, Term 1 "
                ' Terms are added only when the Add Terms box is checked. Otherwise a miss is only
                ' appended to pOutReason.
                QBAPIV3Cl.ThisTermNdx = QBAPIV3Cl.GetTermNdx(qbTermsName, , False, True, Nothing, strJ)
                If QBAPIV3Cl.ThisTermNdx < 0 AndAlso FormMain.chkAddTerms.Checked Then
                    ' The standard due days and discount days are read into the scratch strings
                    ' ListAcct and strJ, which are then passed to StandardTermsAddSub.
                    GetFldSNdxIfThere(ListAcct, pgmFStdDueDays, False, False)
                    GetFldSNdxIfThere(strJ, pgmFStdDiscDays, False, False)

                    'ADD the Terms
                    If Not aQBCom.StandardTermsAddSub(qbTermsName, ListAcct, strJ, , ORTermsRet, ListID, pOutReason) Then
                        pOutReason = "Failed to add terms (" & qbTermsName & ") " & pOutReason & " Record#=" & InCntWorkingOn
                        ' A duplicate name means the terms already exist in the company, so only a
                        ' warning is logged instead of showing the error dialog.
                        If pOutReason.Contains("name supplied already exists") Then
                            WriteLog("WARNING" & vbTab & InCntWorkingOn & vbTab & qbTermsName & vbTab & pOutReason)
                        Else
                            DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & pOutReason,
                                          "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True, True)
                        End If
                        If retB = MsgBoxResult.Cancel Then GoTo badret
                    Else
                        'record the ADD
                        DoWriteLog(qbTermsName, , , , "Terms", ListID, ORTermsRet, "Added")
                        'did ADD - track it so can be backed out
                        Dim ret1 As Boolean = BackOutMod.Add2BackOutList("", -80, "", "", "", "Terms_" & ListAcct & "_" & strJ & "_" & qbTermsName, "Terms_" & ListAcct, "")
                        If Not ret1 Then
                            e = e
                        End If
                    End If
                ElseIf QBAPIV3Cl.ThisTermNdx < 0 Then
                    pOutReason = pOutReason & "Terms not found " & qbTermsName & " " & Trim(pOutReason & strJ)
                End If
            End If

            GetIfThere(LongName, TheNdxAR, pgmfACCNT, pFlds, False, False)
            WhereAT = "DLL, 222 "
            ' Both checks run on the ACCNT field before an A row replaces LongName with its NAME
            ' field.
            bIsAP = ISAP(LongName)
            bIsAR = ISAR(LongName)
            If TypeLineType = "T" OrElse (TypeLineType = "S" AndAlso TheTrnsType.ToUpper.Contains("MEMO")) Then ' when refunding a CM where an expense  - 2 lines the first one will be typeline "T" any following will be "S"
                ' An AP account on a credit memo header line, or on a memo split line, turns the
                ' type into BillRefund. The name lookup at the end then treats the name
                ' accordingly.
                If bIsAP AndAlso TheTrnsType.Replace(" ", "").ToUpper = "CREDITMEMO" Then
                    TheTrnsType = BillRefund
                End If
            End If

            If TypeLineType = "A" Then
                WhereAT = "DLL, 222 AAAa"
                ' For A rows such as an ACCNT list record, the account to resolve is in the NAME
                ' field rather than in the ACCNT field.
                GetIfThere(LongName, TheNdxAR, pgmfNAME, pFlds, False, False)
            End If
            Dim NameisName As Boolean = True
            If LongName <> "" Then
                'So if matches a Name exactly then don't try to get it as an account
                If NameisName Then
                    ' Removes one space on each side of the colon in hierarchical account names.
                    ' For example, "Bank : Checking" becomes "Bank: Checking" and then
                    ' "Bank:Checking".
                    LongName = Replace(Replace(LongName, " :", ":"), ": ", ":")
                    e = QBAPIV3Cl.GetAccountNdx(LongName, False, "", True, "", -3, False, 0, True, "", "", Nothing, "true", , , , , , strJ)
                    If e < 0 Then
                        ' If the first lookup misses, it is retried with the name passed in a
                        ' different argument position of GetAccountNdx.
                        e = QBAPIV3Cl.GetAccountNdx("", False, "", True, LongName, -3, False, 0, True, "", "", Nothing, "true", , , , , , strJ)
                    End If
                    If e >= 0 Then
                        ' Any note returned by a successful lookup goes to the debug log with the
                        ' record number. It is not treated as an error.
                        If strJ <> "" Then
                            strJ = strJ & " Record#=" & InCntWorkingOn
                            fnDebug(strJ)
                        End If
                        QBAPIV3Cl.ThisAccntNdx = e
                    Else
                        ' Outside simulation a missing account is only recorded in pOutReason
                        ' here, with no dialog and no add.
                        pOutReason = pOutReason & Trim(pOutReason & strJ)
                        If FormMain.chkQBIIFSimulation.Checked Then
                            'acct name could be Customer Vendor, AcctItem or employee
                            If TheTrnsType = "ACCNT" Then
                                GetIfThere(ListAcct, TheNdxAR, pgmfACCNTTYPE, pFlds, False, False)
                                AccntType = AccountTypeFromStr(ListAcct)
                                ' A negative type from AccountTypeFromStr only stops the import if
                                ' the last dialog answer was Cancel.
                                If AccntType < 0 AndAlso retB = MsgBoxResult.Cancel Then GoTo badret
                            ElseIf TheTrnsType = Check Then
                                If TypeLineType = "T" Then
                                    AccntType = Intuit.Ipp.Data.AccountTypeEnum.Bank
                                Else
                                    AccntType = Intuit.Ipp.Data.AccountTypeEnum.Expense
                                End If
                            ElseIf TheTrnsType = Bill OrElse TheTrnsType = "BILLCREDIT" OrElse TheTrnsType.StartsWith("V") Then
                                If TypeLineType = "T" Then
                                    AccntType = Intuit.Ipp.Data.AccountTypeEnum.AccountsPayable
                                Else
                                    AccntType = Intuit.Ipp.Data.AccountTypeEnum.Expense
                                End If
                            ElseIf TheTrnsType = Deposit Then
                                If TypeLineType = "T" Then
                                    AccntType = Intuit.Ipp.Data.AccountTypeEnum.Bank
                                Else
                                    AccntType = Intuit.Ipp.Data.AccountTypeEnum.Bank
                                End If
                            ElseIf TheTrnsType.StartsWith("CASH") OrElse TheTrnsType.StartsWith("SALESR") Then
                                If TypeLineType = "T" Then
                                    AccntType = Intuit.Ipp.Data.AccountTypeEnum.Bank
                                Else
                                    AccntType = Intuit.Ipp.Data.AccountTypeEnum.Income
                                End If
                            ElseIf TheTrnsType.StartsWith(Estimate) Then
                                If TypeLineType = "T" Then
                                    AccntType = Intuit.Ipp.Data.AccountTypeEnum.NonPosting
                                Else
                                    AccntType = Intuit.Ipp.Data.AccountTypeEnum.Expense
                                End If
                            ElseIf TheTrnsType = "INVOICE" OrElse TheTrnsType = "SALESRECEIPT" OrElse TheTrnsType = "CASHSALE" OrElse TheTrnsType = "CREDITMEMO" Then
                                WhereAT = "DLL, Inv "
                                If TypeLineType = "T" Then
                                    AccntType = Intuit.Ipp.Data.AccountTypeEnum.AccountsReceivable
                                Else
                                    AccntType = Intuit.Ipp.Data.AccountTypeEnum.Income
                                End If
                            Else
                                If TypeLineType = "A" AndAlso pFlds(0) = "ACCNT" Then
                                    WhereAT = "DLL, 222 AAAa"
                                    GetFldSNdxIfThere(ListAcct, pgmfACCNTTYPE, False)
                                    AccntType = AccountTypeFromStr(ListAcct)
                                    If AccntType < 0 AndAlso retB = MsgBoxResult.Cancel Then GoTo badret
                                    ' When neither All Lists nor Accounts is selected, an ACCNT
                                    ' list row is accepted without doing anything more, and the
                                    ' function returns True at once.
                                    If Not FormMain.chkDoAllLists.Checked AndAlso Not FormMain.chkDoAccnts.Checked Then
                                        WhereAT = "DLL, 222 AAAB "
                                        Resp = True
                                        GoTo badret
                                    Else
                                        ' have found the account
                                        e = QBAPIV3Cl.AccountNdx - 1
                                        GoTo L1
                                    End If

                                ElseIf TheTrnsType = GeneralJournal Then
                                    GetFldSNdxIfThere(ListID, pgmfEXTRA, True, B3)
                                    ' A general journal line whose EXTRA field is AUTOSTAX gets a
                                    ' liability account.
                                    If ListID = "AUTOSTAX" Then
                                        AccntType = Intuit.Ipp.Data.AccountTypeEnum.OtherCurrentLiability
                                    End If

                                End If
                            End If

                            ' An item record with a Bank type is switched to an inventory asset
                            ' type when its item type is empty or INVENTORY.
                            If pFlds(0) = "INVITEM" AndAlso
                                AccntType = Intuit.Ipp.Data.AccountTypeEnum.Bank Then
                                ' no specific Type given if invitem - try to use the item type
                                GetIfThere(InvItemType, TheNdxAR, pgmfInvItemTYPE, pFlds, False, False)
                                If InvItemType = "" OrElse InvItemType.ToUpper = "INVENTORY" Then
                                    AccntType = Intuit.Ipp.Data.AccountTypeEnum.OtherCurrentAsset
                                    AccntTypeName = "Inventory"
                                End If
                            End If
                            If FormMain.chkDynaAddAccnts.Checked Then
                                If Not AccountAddSubIIF(sNdxAR, LongName, "", AccntTypeName, AccntType, , , , , , , strJ) Then
                                    pOutReason = "Account add Failed " & strJ
                                    If retB = MsgBoxResult.Cancel Then GoTo badret
                                    ' After a failed add, ThisAccntNdx is set negative so that no
                                    ' account from an earlier lookup is used.
                                    QBAPIV3Cl.ThisAccntNdx = -99
                                    ' A duplicate name only writes a warning to the error log. Any
                                    ' other failure shows the Continue/Terminate/Cancel dialog.
                                    If Not pOutReason.Contains("The name supplied already exists.") Then
                                        DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, False, False, True, 1, True, LongName)
                                        If retB = MsgBoxResult.Cancel Then GoTo badret
                                    Else
                                        WriteErr("WARNING" & vbTab & InCntWorkingOn & vbTab & LongName & vbTab & pOutReason, False, False)
                                    End If
                                Else
                                    ' After a successful add, the index below AccountNdx is used
                                    ' as the new account's index, the same rule as on the ACCNT
                                    ' path above.
                                    QBAPIV3Cl.ThisAccntNdx = QBAPIV3Cl.AccountNdx - 1
                                End If
                            Else
                                pOutReason = "Account Not Found in QuicBooks Online " & LongName & " record#=" & InCntWorkingOn
                                DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, False, False, True, 1, True, "")
                                If retB = MsgBoxResult.Cancel Then GoTo badret
                            End If
                        End If
                    End If 'Not found account
                End If
            End If 'If LongName <> ""
            WhereAT = "DLL, 333 "
L1:
            WhereAT = "DLL, 444 "

            ' The asset account field is checked with the same single lookup, and a missing entry
            ' is added as OtherAsset when dynamic account adds are on. A failed add here shows no
            ' dialog and only stops on Cancel.
            GetIfThere(LongName, TheNdxAR, pgmfASSETACCNT, pFlds, False, False)
            If LongName <> "" Then
                e = QBAPIV3Cl.GetAccountNdx(LongName, False, "", True, "", -3, False, 0, True, "", "", Nothing, "true", , , , , , strJ)
                If e < 0 Then
                    pOutReason = Trim(pOutReason & " " & strJ)
                    If FormMain.chkDynaAddAccnts.Checked Then
                        If Not AccountAddSubIIF(sNdxAR, LongName, "", "", Intuit.Ipp.Data.AccountTypeEnum.OtherAsset, , ListAcct, ListAcct, AccountRet, , , strJ) Then
                            pOutReason = Trim(pOutReason & " " & strJ)
                            If retB = MsgBoxResult.Cancel Then GoTo badret
                        End If
                    Else
                        pOutReason = "Account Not Found " & LongName & " record#=" & InCntWorkingOn
                        DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, False, False, True, 1, True, "")
                        If retB = MsgBoxResult.Cancel Then GoTo badret
                    End If
                End If
            End If

            WhereAT = "DLL,555 "
            ' The COGS account field works like the asset account step, but a missing entry is
            ' added with the CostofGoodsSold type.
            GetIfThere(LongName, TheNdxAR, pgmfCOGSACCNT, pFlds, False, False) 'to designate a COGS account
            If LongName <> "" Then
                e = QBAPIV3Cl.GetAccountNdx(LongName, False, "", True, "", -3, False, 0, True, "", "", Nothing, "true", , , , , , strJ)
                If e < 0 Then
                    pOutReason = pOutReason & Trim(pOutReason & strJ)
                    If FormMain.chkDynaAddAccnts.Checked Then
                        If Not AccountAddSubIIF(sNdxAR, LongName, "", "", Intuit.Ipp.Data.AccountTypeEnum.CostofGoodsSold, , , , , , , strJ) Then
                            pOutReason = pOutReason & Trim(pOutReason & strJ)
                            If retB = MsgBoxResult.Cancel Then GoTo badret
                        End If
                    Else
                        pOutReason = "Account Not Found " & LongName & " record#=" & InCntWorkingOn
                        DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, False, False, True, 1, True, "")
                        If retB = MsgBoxResult.Cancel Then GoTo badret
                    End If
                End If
            End If

            WhereAT = "DLL,555 BBB "
            Dim CogsAcct As String = ""
            ' The split line's COGS account is read again here so it can be passed to the item
            ' add. It may be defaulted to "Purchases" below.
            GetFldSNdxIfThere(CogsAcct, pgmfCOGSACCNT, False, False)
            If pWhereFrom.StartsWith("S") Then
                'first check if the InvItem is involved
                If isAPMemo Then
                    ' Sales-type transactions get the item through GetInvItem. All other types
                    ' read the item field directly.
                    Item = GetInvItem(pFlds, sNdxAR, False, B3, pOutReason)
                Else
                    GetFldSNdxIfThere(Item, pgmfInvItem, False, False)
                End If
                ' The EXTRA field marks an automated sales tax line when it holds "AUTOSTAX", and
                ' the item branch below tests for that value.
                GetFldSNdxIfThere(LongName, pgmfEXTRA, False, False)
                If Item <> "" Then
                    QBAPIV3Cl.ThisItemNdx = QBAPIV3Cl.GetThisItemNdx(Item, -4, , , , , , , , , , , , , , , , , , , , , , , , pOutReason)
                    strCat = ""
                    strQB = ""
                    ' The default item text box is trimmed in place. Its value is the sub-item
                    ' name joined to a category, and "~same as category~" means the category's own
                    ' name is used.
                    FormMain.txtCatDefaultItem.Text = Trim(FormMain.txtCatDefaultItem.Text)
                    strDt = FormMain.txtCatDefaultItem.Text ' parent if holding both
                    'if item is a category then handle it and parse it out
                    If QBAPIV3Cl.ThisItemNdx > -1 AndAlso QBAPIV3Cl.ItemXTypeAR(QBAPIV3Cl.ThisItemNdx) = Intuit.Ipp.Data.ItemTypeEnum.Category Then
                        ' this IS a category and that cannot be used - check if it has a subitem
                        LongName = Item
                        Dim strWork As String = Item.ToUpper
                        ' Builds "Category:Default" and looks it up. For example, category "Tools"
                        ' with default "Misc" gives "Tools:Misc", and "~same as category~" gives
                        ' "Tools:Tools".
                        If FormMain.chkCategorySubItemEnabled.Checked AndAlso strDt <> "" AndAlso thisPV >= 3 Then
                            If strDt.ToLower = "~same as category~" Then
                                strDt = Item
                            End If
                            Item = Item & ":" & strDt
                            QBAPIV3Cl.ThisItemNdx = QBAPIV3Cl.GetThisItemNdx(Item, -4)
                        Else
                            e = QBAPIV3Cl.GetThisItemNdx(strWork, -4)
                            ' Otherwise it scans the cached items up to the first empty name. It
                            ' takes the first item whose parent matches the category, or whose
                            ' full name starts with the category and a colon. If nothing matches,
                            ' Item and ThisItemNdx stay unchanged.
                            For e = 0 To QBAPIV3Cl.ItemXFNAR.Length - 1
                                If QBAPIV3Cl.ItemXFNAR(e) = "" OrElse QBAPIV3Cl.ItemXFNAR(e) Is Nothing Then Exit For
                                If Not QBAPIV3Cl.ItemXParentAR(e) Is Nothing Then
                                    strQB = QBAPIV3Cl.ItemXParentAR(e).ToUpper
                                End If
                                strCat = QBAPIV3Cl.ItemXFNAR(e)
                                If strQB = strWork Then
                                    Item = QBAPIV3Cl.ItemXFNAR(e)
                                    QBAPIV3Cl.ThisItemNdx = e
                                    Exit For
                                ElseIf strCat.StartsWith(strWork & ":") Then
                                    Item = QBAPIV3Cl.ItemXFNAR(e)
                                    QBAPIV3Cl.ThisItemNdx = e
                                    Exit For
                                End If
                            Next
                        End If
                        WriteLog("WARNING" & vbTab & InCntWorkingOn & vbTab & LongName & vbTab &
          "Is a category and cannot be used. The first item or default of it will be " & Item & " used")
                    End If

                    strJ = ""
                    ' VB evaluates AndAlso before OrElse. The empty LongName test therefore
                    ' applies only to the Bill case, while Expense and PURC types in TrnsType
                    ' qualify whatever LongName holds.
                    If LongName = "" AndAlso TheTrnsType = Bill OrElse (TheTrnsType = Expense OrElse TrnsType.StartsWith("PURC")) Then
                        If CogsAcct = "" Then
                            CogsAcct = "Purchases"
                            WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & Item & vbTab & "COGS account missing for purchase item " & CogsAcct & " used")
                        End If
                    End If
                    ' A missing item is added as a service item only in simulation, and never for
                    ' the AUTOSTAX line, which is handled as a tax code instead.
                    If QBAPIV3Cl.ThisItemNdx < 0 AndAlso
                    FormMain.chkQBIIFSimulation.Checked AndAlso LongName <> "AUTOSTAX" Then
                        If Not ItemServiceAddSubIIF(sNdxAR, pFlds, Item, "", "", "", "", "", "", CogsAcct, "", "", "", "", "", False, False, "", "", "", ItemServiceRet, False, "", "", "", pOutReason) Then
                            pOutReason = "Failed to add item in list lookup " & Item & " Record#=" & InCntWorkingOn & " " & pOutReason
                            If retB = MsgBoxResult.Cancel Then
                                GoTo badret
                            Else
                                DoErrorsNoReturnStdFix(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, False, False, True, 1, True)
                                ' When the add fails and the dialog answer is not Cancel,
                                ' processing jumps to the tax code step, skipping the re-lookup
                                ' and the Added log entries.
                                If retB <> MsgBoxResult.Cancel Then GoTo L11
                                GoTo badret
                            End If
                        End If
                        'find the item Ndx
                        QBAPIV3Cl.ThisItemNdx = QBAPIV3Cl.GetThisItemNdx(Item, -4, , , , , , , , , , , , , , , , , , , , , , , , pOutReason)
                        WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & Item & vbTab & "Item ")
                        DoWriteLog(Item, , , , "Item", ItemServiceRet.Id, ItemServiceRet, "Added")
                    ElseIf LongName = "AUTOSTAX" Then '------must set the ThisTaxCodeNdx
                        ' On an AUTOSTAX line the tax code field decides what is looked up. When
                        ' that field is empty, the line's item name is used as the tax code.
                        GetFldSNdxIfThere(TaxCode, pgmFTaxCode, False)
                        B = False
                        Dim bIsPartner As Boolean
                        Dim gs As Boolean = False
                        Dim TaxesOn As Boolean
                        Try
                            bIsPartner = QBAPIV3Cl.ThePreferences.TaxPrefs.PartnerTaxEnabled
                            ' gs records whether the tax preferences could be read at all. The Try
                            ' keeps a failure there from reaching the outer Catch.
                            gs = True
                        Catch ex As Exception
                            e = e
                        End Try
                        TaxesOn = False
                        bIsPartner = False
                        If TaxesOn OrElse Not bIsPartner Then
                            If bIsPartner AndAlso Not QBAPIV3Cl.AutomatedSalesTaxSetup Then
                                pOutReason = "Sales Tax not yet setup in " & AccntAP
                                DoErrorsNoReturnStdFix(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, False, False, True, 1, True)
                                If retB = MsgBoxResult.Cancel Then GoTo badret
                            End If
                            If TaxCode = "" Then
                                TaxCode = Item
                                ' Looks up the item name as a tax code. If that misses, the
                                ' outcome depends on whether the company preferences specify sales
                                ' tax use.
                                QBAPIV3Cl.ThisTaxCodeNdx = QBAPIV3Cl.GetTaxCodeNdx(TaxCode, True, , pOutReason)
                                If QBAPIV3Cl.ThisTaxCodeNdx < 0 Then
                                    If QBAPIV3Cl.ThePreferences.TaxPrefs.UsingSalesTaxSpecified Then
                                        If TaxesOn Then
                                            If bIsPartner Then
                                                If gs Then
                                                    If bIsPartner Then
                                                        TaxCode = "Sales Tax Code"
                                                    End If
                                                    QBAPIV3Cl.ThisTaxCodeNdx = QBAPIV3Cl.GetTaxCodeNdx(TaxCode, True, , pOutReason)
                                                    If QBAPIV3Cl.ThisTaxCodeNdx < 0 Then
                                                        'attempt add of a Tax Code
                                                        If QBAPIV3Cl.TaxAgencyIDAR IsNot Nothing Then
                                                            LongName = QBAPIV3Cl.TaxAgencyNameAR(0)
                                                            ListAcct = QBAPIV3Cl.TaxAgencyIDAR(0)

                                                            'only the first tax agency is used
                                                            GetFldSNdxIfThere(strJ, pgmfInvItem, False)
                                                            If strJ = "" Then strJ = TaxCode
                                                            Dim TaxRateStr As String = "5"
                                                            GetFldSNdxIfThere(TaxRateStr, pgmfPRICE, False, B)  'fetch the % out of the Price field
                                                            If TaxRateStr = "" OrElse Not TaxRateStr.EndsWith("%") Then GoTo L11
                                                            TaxRateStr = TaxRateStr.Trim("%"c)

                                                            If QBAPIV3Cl.TaxServiceAddSub(TaxRateStr, ListAcct, TaxCode, LongName, "Sales", Nothing, strJ, ListID, pOutReason) Then

                                                                'did ADD - track it so can be backed out
                                                                Dim ret1 As Boolean = BackOutMod.Add2BackOutList("", -80, "", "", "", "TaxService_" & ListAcct & "_" & ListID & "_" & TaxCode,
                          "TaxService_" & ListAcct, "")
                                                                If Not ret1 Then
                                                                    e = e
                                                                End If
                                                            Else
                                                                pOutReason = "Failed to create tax code " & TaxCode & " " & pOutReason
                                                                fnDebug(pOutReason, 5, False)
                                                            End If
                                                        Else
                                                            e = e
                                                        End If
                                                    End If
                                                    GoTo L11
                                                End If
                                            End If
                                        End If
                                        If bIsPartner Then
                                            ' taxes enabled but no tax services - error out as they should be set up
                                            pOutReason = "Sales tax not yet setup in " & AccntAP
                                            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TaxCode & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, -3, False, False, True, True)
                                            If retB = MsgBoxResult.Cancel Then GoTo badret
                                        End If
                                    Else
                                        ' When the preferences do not specify sales tax use, a
                                        ' missing tax code is reported with the raw row count
                                        ' InCnt.
                                        pOutReason = "Tax Code (in AUTOSTAX INVITEM SPL line) was not found (TaxCode=" & TaxCode & ") in " & AccntAP & " Record#=" & InCnt
                                        DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TaxCode & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, -3, False, False, True, True)
                                        If retB = MsgBoxResult.Cancel Then GoTo badret
                                        If MyTesting Then
                                            Stop
                                            GetFldSNdxIfThere(LongName, pgmfPRICE, False, False)
                                            If LongName <> "" AndAlso LongName.EndsWith("%") Then
                                                If InputBox("Enter Tax Agency to create a tax code in " & AccntAP) <> "" Then
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
L11:
                ' The tax code field is read again for every split line, so a value set in the
                ' AUTOSTAX branch above is overwritten by the field's content, even when that is
                ' empty.
                GetFldSNdxIfThere(TaxCode, pgmFTaxCode, False)
                WhereAT = "DLL, 666"
                If TaxCode <> "" Then
                    QBAPIV3Cl.ThisTaxCodeNdx = QBAPIV3Cl.GetTaxCodeNdx(TaxCode, True, , pOutReason)
                    If QBAPIV3Cl.ThisTaxCodeNdx < 0 Then
                        ' A tax code that is still missing is reported only in simulation and only
                        ' on non-AUTOSTAX lines. In all other cases ThisTaxCodeNdx simply stays
                        ' negative.
                        If FormMain.chkQBIIFSimulation.Checked AndAlso
                        LongName <> "AUTOSTAX" Then
                            pOutReason = "Tax Code not found  " & TaxCode & " in " & AccntAP
                            DoErrorsNoReturnStdFix(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, False, False, True, 1, True)
                            If retB = MsgBoxResult.Cancel Then GoTo badret
                        End If
                    End If
                End If
            ElseIf pWhereFrom.StartsWith("L") Then   'same for InvItem List lookup and terms
                If TheTrnsType = "INVITEM" Then

                    ' For an INVITEM list row only the item's index is resolved here. Its account
                    ' reference was already handled by the account step above.
                    GetFldSNdxIfThere(Item, pgmfNAME, False, False)
                    If Item <> "" Then
                        QBAPIV3Cl.ThisItemNdx = QBAPIV3Cl.GetThisItemNdx(Item, -4, , , , , , , , , , , , , , , , , , , , , , , , pOutReason)
                        GetIfThere(LongName, TheNdxAR, pgmfACCNT, pFlds, False, False)
                        If LongName = "" Then e = e
                        strJ = ""
                    End If
                ElseIf TheTrnsType = "TERMS" Then
                    ' Terms list rows are processed when either Add Terms or simulation is
                    ' checked. Otherwise they pass through unchanged.
                    If FormMain.chkAddTerms.Checked OrElse FormMain.chkQBIIFSimulation.Checked Then
                        GetFldSNdxIfThere(qbTermsName, pgmfNAME, False, False)
                        LongName = qbTermsName
                        If qbTermsName <> "" Then
                            ListAcct = ""
                            ' The lookup result decides between adding new terms and updating the
                            ' existing ones with the row's due days, discount days and hidden
                            ' flag.
                            QBAPIV3Cl.ThisTermNdx = QBAPIV3Cl.GetTermNdx(qbTermsName, ListAcct, False, True, Nothing, pOutReason)
                            GetFldSNdxIfThere(ListAcct, pgmFStdDueDays, False, False)
                            GetFldSNdxIfThere(strJ, pgmFStdDiscDays, False, False)
                            GetFldSNdxIfThere(ListID, pgmFHIDDEN, False, False)
                            ' A hidden flag of "Y" is passed to the terms update as
                            ' AutoApplyFalse. Any other value is passed as an empty string.
                            If ListID = "Y" Then
                                ListID = AutoApplyFalse
                            Else
                                ListID = ""
                            End If
                            If QBAPIV3Cl.ThisTermNdx < 0 Then 'Term does not yet exist
                                If Not aQBCom.StandardTermsAddSub(qbTermsName, ListAcct, strJ, , ORTermsRet, LongName, pOutReason) Then
                                    pOutReason = "Failed to add terms (" & qbTermsName & ") " & pOutReason & " Record number=" & InCntWorkingOn
                                    If pOutReason.Contains("name supplied already exists") Then
                                        WriteLog("WARNING" & vbTab & InCntWorkingOn & vbTab & LongName & vbTab & pOutReason)
                                    Else
                                        DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & pOutReason,
                                  "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True, True)
                                    End If
                                    If retB = MsgBoxResult.Cancel Then GoTo badret
                                Else
                                    'record the ADD
                                    DoWriteLog(LongName, , , , "Terms", ORTermsRet.Id, ORTermsRet, "Added")
                                    'did ADD - track it so can be backed out
                                    Dim ret1 As Boolean = BackOutMod.Add2BackOutList("", -11, "", "", "", "Terms2_" & ListAcct & "_" & ORTermsRet.SyncToken & "_" & qbTermsName,
                          "Terms_" & ListAcct, "")
                                    If Not ret1 Then
                                        e = e
                                    End If
                                End If
                            Else ' the Term name matches - update its characteristics
                                If QBAPIV3Cl.TermListOf IsNot Nothing AndAlso QBAPIV3Cl.ThisTermNdx < QBAPIV3Cl.TermListOf.Count Then
                                    e = e
                                End If
                                If Not QBAPIV3Cl.TermCollection Is Nothing AndAlso QBAPIV3Cl.ThisTermNdx < QBAPIV3Cl.TermCollection.Count Then
                                    e = e
                                End If
                                ' Reads the ID and sync token from the cached arrays at
                                ' ThisTermNdx, so both arrays must be indexed in step with the
                                ' terms lookup. The update is then sent with those values.
                                Dim TermRecord As String = QBAPIV3Cl.TermIDAR(QBAPIV3Cl.ThisTermNdx)
                                Dim ChangedForListChange As Boolean = QBAPIV3Cl.QBAPITermsModSub(TermRecord, QBAPIV3Cl.TermSyncTokenAR(QBAPIV3Cl.ThisTermNdx), LongName, "STANDARD", Intuit.Ipp.Data.SalesTermTypeEnum.Standard, ListAcct, strJ, "", ORTermsRet, , ListID, "", "", "", "", "", True, pOutReason)
                                If Not ChangedForListChange Then
                                    DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & pOutReason,
                                  "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True, True)
                                    If retB = MsgBoxResult.Cancel Then GoTo badret
                                Else
                                    DoWriteLog(LongName, , , , "Terms", QBAPIV3Cl.TermIDAR(QBAPIV3Cl.ThisTermNdx), ORTermsRet, "Changed")
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            WhereAT = "DLL, 777 "
            ' A row without its own NAME field falls back to TheName, which the current or an
            ' earlier transaction header line filled.
            If TheNameLookup = "" AndAlso TheName <> "" Then
                TheNameLookup = TheName
            End If 'Name
            If TheTrnsType <> "TIMEACT" Then
                ' Resolves the customer, vendor, employee or other name. A failure here always
                ' returns False, whatever the dialog answer was.
                If Not DoListLookupsName(TheNameLookup, TheTrnsType, WhereFromUC, ExtraInfo, LookupObj, pFlds, pWhereFrom, pOutNewName, bIsAP, bIsAR, , pOutReason) Then
                    GoTo badret
                Else
                    ' A successful lookup makes this name the current name for later split lines.
                    If TheNameLookup <> "" Then TheName = TheNameLookup
                End If
            Else 'TimeAct type
                ' Time activity rows look up the job first, and a failed job lookup only stops the
                ' import on Cancel. The employee lookup that follows runs even when the employee
                ' field is empty, and any failure of it returns False.
                GetIfThere(LongName, TheNdxAR, pgmfJob, pFlds, False, False)
                If LongName <> "" Then
                    If Not DoListLookupsName(LongName, TheTrnsType, WhereFromUC, ExtraInfo, LookupObj, pFlds, pWhereFrom, , False, False, , pOutReason) Then
                        If retB = MsgBoxResult.Cancel Then GoTo badret
                    End If
                End If
                GetIfThere(LongName, TheNdxAR, pgmfEmp, pFlds, False, False)
                If Not DoListLookupsName(LongName, TheTrnsType, WhereFromUC, ExtraInfo, LookupObj, pFlds, pWhereFrom, , False, False, , pOutReason) Then
                    GoTo badret
                End If
            End If  'end of else of TrnsType = TIMEACT

        Catch ex As Exception
            ' Builds the message from the error number, the message and any inner message, then
            ' appends WhereAT to show how far the function got.
            pOutReason = "DO List Looks Ups Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Stop
            End If
            pOutReason = pOutReason & " " & WhereAT
            ' After the dialog, execution falls through the End Try to the Resp = True line, so a
            ' caught exception still returns True.
            DoErrorsNoReturnCancel(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & vbTab & pOutReason,
                                   "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True, True)
        End Try

        Resp = True
badret:
        ' Every exit path passes through here and writes the result and the collected reason to
        ' the debug log.
        fnDebug("Do List Lookups Exit " & Resp & " " & pOutReason)
        Return Resp
    End Function
#End Region 'End Region of Do List Lookups

End Module
