' Resolves the name on one imported IIF row against the customer, vendor, employee or account
' lists of the connected company. It adds missing customers, vendors or payees when the form's
' options allow, and reports the outcome through ByRef outputs and the shared QBAPIV3Cl
' "This...Ndx" indexes. Control runs in order: reset outputs and shared per-row state, an optional
' wildcard prefix match at program version 7 or later, name replacement, then a branch on
' ListOrTrans and RecType. List lines only look the name up, AR-style transactions go to
' customers, AP-style ones to vendors or payees, and journals go to DoListLookupsName4JE. Every
' exit passes the DLLF2CCardDone label, and user answers to error dialogs travel back through
' CommonM.retB.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System
Imports System.IO

Imports System.Reflection
Imports BRIRORO
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security
Imports Newtonsoft.Json
Imports OAuthAppLib
Imports MiscSupport

Partial Module qbCommon

    ''' <summary>
    ''' Returns True only on paths that reach CheckVendorLast or the two wildcard success branches,
    ''' so a list lookup that finds nothing still returns True and callers must read the This...Ndx
    ''' values. False comes from a blank name, a wildcard miss, a user Cancel or No, a failed
    ''' customer add that jumps out, or an exception. MyName is ByRef and may come back trimmed,
    ''' replaced, fully qualified or blanked. pOutNameType is set to "Cust", "Vend", "Emp" or
    ''' "Accnt", or to the type text returned by EntityQuerySub.
    ''' </summary>
    Function DoListLookupsName(ByRef MyName As String, ByVal RecType As String, ByRef ListOrTrans As String, ByRef myExtra As String, ByRef MyObj As Object,
                                 ByRef pFlds() As String, ByVal pWhereFrom As String,
                                 Optional ByRef pOutNewName As String = "",
                                 Optional pIsItAP As Boolean = False,
                                 Optional pIsItAR As Boolean = False,
                                 Optional ByRef pOutNameType As String = "",
                                 Optional ByRef pOutReason As String = "") As Boolean
        ' Several locals are reused for unrelated values. NameTypeStr holds lookup reason text,
        ' the untrimmed wildcard name or the typed entity letter. nameIDRet holds InputBox text or
        ' an entity type. listNdx is a 1-based menu counter, a chosen row, or an entity index.
        Dim tmpName As String = ""
        Dim mynameNdx As Integer = 0
        ' Read after the wildcard customer search as the number of matching customers, with more
        ' than one treated as duplicates.
        Dim i As Integer = 0
        Dim listNdx As Integer = 0
        Dim RetHld As Boolean = False
        Dim NameTypeStr As String = ""
        Dim NameIDStr As String = ""
        Dim AddedCustId As String = ""

        ' Paired with the exit debug line at the end, so the log brackets each call with its
        ' caller tag and the incoming name.
        CommonM.fnDebug("Do List Lookups Name Entered " & pWhereFrom & " Name=" & MyName)
        ' The outputs are ByRef, so they are cleared here; otherwise a caller reusing variables
        ' would see the previous row's reason, name or type.
        pOutReason = ""

        'make sure that no errors are read while checking to see if the name is on the QB file
        CommonM.retB = 0
        ' Cleared so that callers can treat an empty pOutNewName as "the name was not changed by
        ' this call".
        pOutNewName = ""
        pOutNameType = ""
        Dim nameIDRet As String = ""
        ' Filled only by the wildcard search below; the duplicate prompt lists and indexes into
        ' it.
        Dim CustomerList As List(Of Intuit.Ipp.Data.Customer) = Nothing

        ' Set once from the incoming record type and consulted later on S lines to decide whether
        ' an unknown split customer is only logged instead of added.
        Dim MaybeWasA4JE As Boolean

        Try

            CommonM.fnDebug("Do List Lookup Name Entered Type=" & RecType & " LoT=" & ListOrTrans)
            ' Spaces are removed so that multi-word types compare as one token, for example "CASH
            ' SALE" becomes "CASHSALE" and matches the "CASHS" prefix.
            RecType = RecType.Replace(" ", "")
            ' The starts-with flags in ReceivePaymentsMod are per row; clearing them on each
            ' transaction line keeps one row's wildcard match from leaking into the next, and the
            ' wildcard branch sets them again on success.
            If ListOrTrans.StartsWith("T") Then
                ReceivePaymentsMod.DoingStartsWithTrans = False
                ReceivePaymentsMod.TrnsEndingWildCard = ""
            End If
            MaybeWasA4JE = RecType.StartsWith("I") _
                                   OrElse RecType.Replace(" ", "").StartsWith("SALES") _
                                   OrElse RecType.Replace(" ", "").StartsWith("CASHS") _
                                   OrElse RecType.StartsWith("E") _
                                   OrElse RecType.Replace(" ", "").StartsWith("CREDITM") _
                                   OrElse RecType.StartsWith(Payment)

            ' The shared "used" id, index and type are blanked, and the index is set to a -9886
            ' sentinel, so that later code reading them can tell that no entity has yet been
            ' chosen for this row.
            aIIFImporterM.TheNameIDUsed = ""
            aIIFImporterM.TheNameNdxUsed = -9886
            aIIFImporterM.TheNameTypeUsed = ""
            tmpName = aIIFImporterM.TheName
            nameIDRet = aIIFImporterM.TheNameListId
            NameTypeStr = aIIFImporterM.TheNameTypeStr
            mynameNdx = aIIFImporterM.TheNameNdxUsed
            tmpName = ""
            nameIDRet = ""
            NameTypeStr = ""
            mynameNdx = 0
            'blankout nameID so we are not using leftovers

            CommonM.WhereAT = "DLLUN, Entry "

            'see if we can find it on the name list
            Dim thisCustomArNdx As Integer = -9
            Dim thisCustomVendNdx As Integer = -9


            ' The wildcard match and the list-line name replacement only run when CommonM.thisPV
            ' is 7 or more.
            If CommonM.thisPV >= 7 Then
                ' A transaction name ending in the wildcard text is treated as a customer prefix.
                ' The full name is kept in NameTypeStr so it can be restored or shown in messages.
                If ListOrTrans.StartsWith("T") AndAlso aIIFImporterM.FormMain.txtNameWildCards.Text <> "" AndAlso MyName <> "" AndAlso MyName.EndsWith(aIIFImporterM.FormMain.txtNameWildCards.Text) Then
                    'we are going to import using invoice match 
                    NameTypeStr = MyName
                    If MyName.EndsWith(aIIFImporterM.FormMain.txtNameWildCards.Text) Then
                        ' Cuts the wildcard off the end. For example, with wildcard text "*",
                        ' "ACME*" has length 5, and keeping 5 − 1 = 4 characters leaves "ACME".
                        MyName = Left(MyName, MyName.Length - aIIFImporterM.FormMain.txtNameWildCards.Text.Length)
                    End If
                    ' Searches customers whose names start with the trimmed name, returning an
                    ' index and filling CustomerList with the matches; pOutReason collects any
                    ' lookup message.
                    mynameNdx = aQB.GetThisCustomerNdx(MyName, True, False, "", False, False, False, True, "", -9,
                                                           i,
                                                           aIIFImporterM.FormMain.txtNameWildCards.Text, True, CustomerList, pOutReason)
                    ' A negative index means no customer starts with the prefix; the row is
                    ' reported through the standard cancel dialog and the function returns False.
                    If mynameNdx < 0 Then
                        pOutReason = "customer (" & NameTypeStr & ") not found staring with " & aIIFImporterM.FormMain.txtNameWildCards.Text & " Record#=" & CommonM.InCntWorkingOn
                        ErrLogHandling.DoErrorsNoReturnStdCancel(pOutReason, "ERROR", vbCr & vbLf & "Yes, To Continue with next row, No To Terminate, Cancel To abort import " _
                           , MsgBoxStyle.YesNoCancel, 7, False,
                           False, True, 1, True)
                        GoTo DLLF2CCardDone
                    End If
                    ' Marks the row as a starts-with match so that payment handling elsewhere can
                    ' use the wildcard text stored beside it.
                    ReceivePaymentsMod.DoingStartsWithTrans = True
                    ReceivePaymentsMod.TrnsEndingWildCard = aIIFImporterM.FormMain.txtNameWildCards.Text
                    pOutNameType = "Cust"

                    ' With several matches and the invoice wildcard option on, no customer is
                    ' picked: the original wildcard name goes back into MyName and the function
                    ' returns True, leaving the name string as it came in.
                    If i > 1 Then
                        If aIIFImporterM.FormMain.chkUseInvoiceWildCardLookup.Checked Then
                            MyName = NameTypeStr
                            ReceivePaymentsMod.DoingStartsWithTrans = True
                            ReceivePaymentsMod.TrnsEndingWildCard = aIIFImporterM.FormMain.txtNameWildCards.Text
                            'thats it change underlying name string
                            RetHld = True
                            GoTo DLLF2CCardDone
                        Else
                            ' Without that option the user chooses. The matches are listed as "1.
                            ' name", "2. name" and so on, in the order CustomerList holds them.
                            pOutReason = "Multiple customers (" & i & ") found beinging with " & NameTypeStr
                            tmpName = ""
                            listNdx = 1
                            For Each CustomerRet In CustomerList
                                tmpName = tmpName & vbCr & vbLf & CStr(listNdx) & ". " & CustomerRet.FullyQualifiedName
                                listNdx += 1
                            Next
                            ' Defaults to the first match, looked up by its fully qualified name
                            ' and Id, so that answering Yes keeps it without further steps.
                            mynameNdx = QBAPIV3Cl.GetCustomerNdx(CustomerList(0).FullyQualifiedName, False, False, CustomerList(0).Id, True,
                                                                 "", "", Nothing, "", "", False, "", False, pOutReason)
                            CommonM.Msg = i & " duplicate names found matching (" & NameTypeStr & ") " & vbCr & vbLf & tmpName & vbCr & vbLf & "Continue using the first?. No to pick which by number"
                            ' CommonM.retB receives the user's answer: Cancel leaves with False,
                            ' No opens the numbered prompt, and any other answer keeps the first
                            ' match.
                            ErrLogHandling.DoErrorsNoReturnCancelStop(CommonM.Msg, "WARNING" & vbTab & vbTab & vbTab & CommonM.Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, -4,
                                                                      False, False, True, True)
                            If CommonM.retB = MsgBoxResult.Cancel Then GoTo DLLF2CCardDone
                            If CommonM.retB = MsgBoxResult.No Then
                                ' Repeats until a whole number from 1 to CustomerList.Count is
                                ' entered. A blank entry, or declining to retry after a bad entry,
                                ' sets Cancel and bStop and returns False.
                                Do
                                    nameIDRet = ""
                                    nameIDRet = InputBox("Enter number of customer to use" & vbCr & vbLf & tmpName, "", "1")
                                    If nameIDRet = "" Then
                                        CommonM.retB = MsgBoxResult.Cancel
                                        aIIFImporterM.bStop = True
                                        GoTo DLLF2CCardDone
                                    End If
                                    If Not Integer.TryParse(nameIDRet, listNdx) Then
                                        CommonM.retB = MsgBox("Invalid Number " & nameIDRet & ". Try again?", MsgBoxStyle.YesNo)
                                        If CommonM.retB = MsgBoxResult.No Then
                                            CommonM.retB = MsgBoxResult.Cancel
                                            aIIFImporterM.bStop = True
                                            GoTo DLLF2CCardDone
                                        End If
                                        Continue Do
                                    End If
                                    If listNdx > CustomerList.Count OrElse listNdx < 1 Then
                                        CommonM.retB = MsgBox("Number not in range" & nameIDRet & ". Try again?", MsgBoxStyle.YesNo)
                                        If CommonM.retB = MsgBoxResult.No Then
                                            CommonM.retB = MsgBoxResult.Cancel
                                            aIIFImporterM.bStop = True
                                            GoTo DLLF2CCardDone
                                        End If
                                        Continue Do
                                    End If
                                    Exit Do
                                Loop
                                ' Converts the 1-based menu choice to a list index; entering 2
                                ' selects CustomerList(1).
                                listNdx -= 1
                                mynameNdx = QBAPIV3Cl.GetCustomerNdx(CustomerList(listNdx).FullyQualifiedName, False, False, CustomerList(listNdx).Id, True,
                                                                     "", "", Nothing, "", "", False, "", False, pOutReason)


                            End If
                        End If
                    End If

                    ' The chosen customer's fully qualified name replaces the short name. It is
                    ' also written into the row and the TRNS header fields, so later steps use the
                    ' resolved customer.
                    MyName = QBAPIV3Cl.CustomerFNAR(mynameNdx)
                    QBAPIV3Cl.ThisCustomerNdx = mynameNdx
                    pOutNewName = MyName
                    If ListOrTrans.StartsWith("T") Then
                        CommonM.PutIfThere(MyName, CommonHeaderM.tNdxAR, CommonHeaderM.pgmfNAME, pFlds)
                        CommonM.PutIfThere(MyName, CommonHeaderM.tNdxAR, CommonHeaderM.pgmfNAME, CommonHeaderM.TrnsFlds)
                    Else
                        CommonM.PutIfThere(MyName, CommonHeaderM.tNdxAR, CommonHeaderM.pgmfNAME, pFlds)
                    End If
                    RetHld = True
                    GoTo DLLF2CCardDone
                End If
                ' On list lines with wildcard text set, when both the split and TRNS name
                ' positions exist and the TRNS name is filled in, that name is copied into the
                ' sNdxAR position of CommonM.Flds and the row is accepted without a lookup.
                If Not ListOrTrans.StartsWith("T") AndAlso aIIFImporterM.FormMain.txtNameWildCards.Text <> "" Then
                    If CommonHeaderM.sNdxAR(CommonHeaderM.pgmfNAME) > -1 AndAlso CommonHeaderM.tNdxAR(CommonHeaderM.pgmfNAME) > -1 Then
                        '12-22-2017
                        If CommonHeaderM.TrnsFlds(CommonHeaderM.tNdxAR(CommonHeaderM.pgmfNAME)) <> "" Then
                            CommonM.Flds(CommonHeaderM.sNdxAR(CommonHeaderM.pgmfNAME)) = CommonHeaderM.TrnsFlds(CommonHeaderM.tNdxAR(CommonHeaderM.pgmfNAME))
                            RetHld = True
                            GoTo DLLF2CCardDone
                        End If
                    End If
                End If
            End If

            'test for name wildcard
            If ListOrTrans.StartsWith("T") Then
                ' NameReplace may map the incoming name to another one; when it changes, the new
                ' name is written back into pFlds so the row and the lookup agree. This always
                ' happens for transactions, and for list lines only at program version 7 or later.
                tmpName = aIIFImporterM.NameReplace(MyName, "", pOutReason)
                If tmpName <> MyName Then
                    MyName = tmpName
                    CommonM.PutIfThere(MyName, CommonHeaderM.tNdxAR, CommonHeaderM.pgmfNAME, pFlds)
                End If
            ElseIf CommonM.thisPV >= 7 Then
                tmpName = aIIFImporterM.NameReplace(MyName, "", pOutReason)
                If tmpName <> MyName Then
                    MyName = tmpName
                    CommonM.PutIfThere(MyName, CommonHeaderM.tNdxAR, CommonHeaderM.pgmfNAME, pFlds)
                End If

            End If

            ' A name that is blank here, including one a replacement emptied, returns False with a
            ' reason.
            If MyName = "" Then
                pOutReason = "Name is blank"
                GoTo DLLF2CCardDone
            End If


            CommonM.WhereAT = "DLLUN,Name " & MyName
            ' List lines only look the name up by RecType prefix and store the index on QBAPIV3Cl.
            ' They never add an entity, and the result is not tested here, so a miss still ends
            ' with True.
            If ListOrTrans.StartsWith("L") Then


                If RecType.ToUpper.StartsWith("CUST") Then
                    CommonM.WhereAT = "DLLUN,Name Cust " & MyName

                    'find customer 
                    QBAPIV3Cl.ThisCustomerNdx = QBAPIV3Cl.GetCustomerNdx(MyName, True, False, "", True, "", "", Nothing, "", "", False, "", False, NameTypeStr)

                    ' NameTypeStr collects the lookup's message text, which is appended to the
                    ' reason for the caller.
                    pOutReason = Trim(pOutReason & NameTypeStr)
                    pOutNameType = "Cust"
                ElseIf RecType.ToUpper.StartsWith("VEND") Then
                    CommonM.WhereAT = "DLLUN,Vend " & MyName
                    If MyName <> "" Then

                        QBAPIV3Cl.ThisVendorNdx = QBAPIV3Cl.GetVendorNdx(MyName, False, True, "", "", Nothing, "", "", NameTypeStr)
                        pOutReason = pOutReason & Trim(pOutReason & NameTypeStr)
                        pOutNameType = "Vend"

                    Else
                        ' A blank vendor name only adds a note to the reason; the function still
                        ' ends with True.
                        pOutReason = pOutReason & " Vendor name is blank Record#" & CommonM.InCntWorkingOn
                    End If

                ElseIf RecType.ToUpper.StartsWith("EMP") Then
                    CommonM.WhereAT = "DLLUN,Emp " & MyName
                    QBAPIV3Cl.ThisEmployeeNdx = QBAPIV3Cl.GetEmployeeNdx(MyName, False, True, Nothing, "", "", "", "", "", False, False, pOutReason)
                    pOutNameType = "Emp"
                ElseIf RecType.ToUpper.StartsWith("ACCNT") Then
                    CommonM.WhereAT = "DLLUN,Accnt " & MyName
                    QBAPIV3Cl.ThisAccntNdx = QBAPIV3Cl.GetAccountNdx(MyName, False, "", True, "", -3, False, 0, True,
                                                                     "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                    pOutNameType = "Accnt"
                End If
                CommonM.WhereAT = "DLLUN, 0000 " & MyName
            Else
                CommonM.WhereAT = "DLLUN, must e trans " & MyName
                Dim WAT As AccountTypeEnum = -20
                aIIFImporterM.Get1StSPLAccntType(WAT, "", pOutReason)

                'must be trans
                If ListOrTrans.ToUpper.StartsWith("T") OrElse ListOrTrans.ToUpper.StartsWith("S") Then
                    CommonM.WhereAT = "DLLUN, must T " & MyName

                    ' Sales-side record types expect a customer name, though a journal-like row
                    ' may carry an employee instead.
                    If RecType.StartsWith("I") _
                             OrElse RecType.StartsWith("S") _
                             OrElse RecType.Replace(" ", "").StartsWith("CASHS") _
                             OrElse RecType.StartsWith("E") _
                             OrElse RecType.StartsWith("CREDIT M") _
                             OrElse RecType.StartsWith("CREDITM") _
                             OrElse RecType.StartsWith(Payment) _
                             OrElse RecType.StartsWith("TIMEACT") Then
                        'could be AR type but very well could be EMP type with a J
                        CommonM.WhereAT = "DLLUN, must name/tax " & MyName & "/" & myExtra
                        ' Names flagged with the extra value "AUTOSTAX" skip all customer
                        ' handling.
                        If MyName <> "" AndAlso myExtra <> "AUTOSTAX" Then
                            Dim tempStr As String = ""
                            ' JournalName is the TRNS header name. The split name in tempStr is
                            ' read only on S lines, so on T lines tempStr stays "" and any
                            ' non-empty header name counts as different.
                            Dim JournalName As String = CommonHeaderM.TrnsFlds(CommonHeaderM.tNdxAR(CommonHeaderM.pgmfNAME))
                            CommonM.WhereAT = "DLLUN, Test S Get SPLName  " & MyName & "/" & myExtra
                            If ListOrTrans.ToUpper.StartsWith("S") Then
                                CommonM.GetFldSNdxIfThere(tempStr, CommonHeaderM.pgmfNAME, False)

                            End If


                            CommonM.fnDebug("Do List Lookup Name after Test S Get SPLName  " & MyName & "/" & myExtra & " TRNSName=" & JournalName & " SPLName=" & tempStr)

                            ' The two names are compared case-insensitively, so "Acme" and "ACME"
                            ' are treated as the same name and skip this block.
                            If JournalName <> "" AndAlso UCase(JournalName) <> UCase(tempStr) Then
                                'modified on 4/29/2018
                                If ListOrTrans = "S" AndAlso RecType.StartsWith("I") OrElse
                        (RecType.StartsWith("S") OrElse
                        RecType.StartsWith("CASH") OrElse
                        RecType.StartsWith("E") OrElse
                        RecType.StartsWith("CREDIT M") OrElse
                        RecType.StartsWith("CREDITM") OrElse
                        RecType.StartsWith(Payment)) Then

                                    'is this a customer already?

                                    CommonM.WhereAT = "DLLUN, must AR " & MyName
                                    '2018-5-22   If ARSPLNamesAreVendors.checked = false then
                                    If Not aIIFImporterM.FormMain.chkARSPLNamesAreVendors.Checked Then
                                        ' With split names not treated as vendors, an S line's
                                        ' name is blanked in the split fields. The customer steps
                                        ' below then end at the blank-name test without adding
                                        ' anything.
                                        If ListOrTrans.ToUpper.StartsWith("S") Then
                                            MyName = ""
                                            CommonM.PutFldSNdxIfThere(MyName, CommonHeaderM.pgmfNAME)

                                        End If
                                    Else
                                        ' With split names treated as vendors, the name is looked
                                        ' up as a vendor and added under the split index if
                                        ' missing. An add failure shows a dialog, and the customer
                                        ' check below still runs.
                                        mynameNdx = QBAPIV3Cl.GetVendorNdx(MyName, False, True, "", "", Nothing, "", "", NameTypeStr)
                                        CommonM.WhereAT = "DLLUN, Vndx " & MyName & " i=" & mynameNdx
                                        If mynameNdx < 0 Then
                                            CommonM.WhereAT = "DLLUN, V add " & MyName & " i=" & mynameNdx
                                            If Not aIIFImporterM.VendorAddSubIIFTrns(CommonHeaderM.sNdxAR, MyName, "", "", "", "", NameTypeStr) Then
                                                pOutReason = "Failed to add Vendor (" & MyName & ") " & pOutReason & " Record#=" & CommonM.InCntWorkingOn
                                                ErrLogHandling.DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & CommonM.InCntWorkingOn & vbTab & MyName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7,
                                                False, False, True, True)
                                            Else
                                                pOutNameType = "Vend"
                                            End If

                                        End If

                                    End If

                                    ' The customer lookup runs even after vendor handling. A found
                                    ' customer, or auto-adding switched off, ends the row with
                                    ' True.
                                    CommonM.WhereAT = "DLLUN, Vndx " & MyName & " i=" & mynameNdx

                                    'not a vendor?
                                    QBAPIV3Cl.ThisCustomerNdx = QBAPIV3Cl.GetCustomerNdx(MyName, True, False, "", True,
                                                                                         "", "", Nothing,
                                                                                         "", "",
                                                                                        False, "", False, NameTypeStr)
                                    pOutReason = pOutReason & Trim(pOutReason & NameTypeStr)
                                    'end if vendor onfiled
                                    If QBAPIV3Cl.ThisCustomerNdx >= 0 OrElse Not aIIFImporterM.FormMain.optAddCustomersIfError.Checked Then
                                        GoTo CheckVendorLast
                                    End If
                                    ' On an S line of a journal-like sales type, an unknown split
                                    ' customer is only logged as INFO, showing the TRNS name
                                    ' fetched here, and the row ends with True.
                                    If ListOrTrans = "S" Then
                                        If MaybeWasA4JE AndAlso
                    MyName <> "" Then
                                            CommonM.GetFldTrnsNdxIfThere(tmpName, CommonHeaderM.pgmfNAME, False, CommonM.B4)
                                            'if trns ALS is true in journac in TRNSName will be empty so look at SPL
                                            CommonM.Msg = "SPL Customer Name (" & tmpName & ") not found. TRNS NAME=" & MyName

                                            ErrLogHandling.WriteLog("INFO" & vbTab & CommonM.InCntWorkingOn & vbTab & tmpName & vbTab & CommonM.Msg, False, False)
                                            GoTo CheckVendorLast
                                        End If
                                    End If
                                    If MyName = "" Then
                                        GoTo CheckVendorLast
                                    End If
                                    ' Adds the customer under the TRNS field positions. On failure
                                    ' the dialog runs and the function returns False with the "
                                    ' ignore error 2 " marker appended to the reason.
                                    If Not aIIFImporterM.CustomerAddSubIIFTrns(CommonHeaderM.tNdxAR, MyName, "", pOutReason) Then
                                        pOutReason = "Failed to add Customer (" & MyName & ") " & pOutReason & " Record#=" & CommonM.InCntWorkingOn
                                        ErrLogHandling.DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & CommonM.InCntWorkingOn & vbTab & MyName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation",
                                                     MsgBoxStyle.YesNo, 7, False, False, True, True)
                                        pOutReason = pOutReason & " ignore error 2 "
                                        GoTo DLLF2CCardDone

                                    Else
                                        ' Looks the new customer up again so that ThisCustomerNdx
                                        ' points at it. The back-out list entry lets the added
                                        ' customer be removed if the import is backed out.
                                        QBAPIV3Cl.ThisCustomerNdx = QBAPIV3Cl.GetCustomerNdx(MyName, True, False, "", True,
                                                                     "", "", Nothing,
                                                                     "", "",
                                                                     False, "", False, NameTypeStr)
                                        pOutNameType = "Cust"
                                        BackOutMod.Add2BackOutList("", -11, "", "", "",
                               "Customer_" & tmpName & "_" & nameIDRet & "_" & MyName,
                                                   "Customer_" & tmpName, "")
                                        GoTo CheckVendorLast

                                    End If
                                End If
                            End If

                            'in sale where SPL has the customer, the transaction has the ItemName and the TRns Name still has the recs name

                            'ABove assuemes that we do not have to find it on the sol List. That could have been taken care of already when we did the main transaction add
                            CommonM.WhereAT = "DLLUN, trns 111 "
                            ' Reached when the header and split names agree or the type test above
                            ' fails: the name must be a customer, and it is added only if the
                            ' auto-add option is on.
                            If RecType.StartsWith("I") _
                            OrElse RecType.StartsWith("S") _
                            OrElse RecType.StartsWith("CASH") _
                            OrElse RecType.StartsWith("E") _
                            OrElse RecType.StartsWith("CREDIT M") _
                            OrElse RecType.StartsWith("CREDITM") _
                            OrElse RecType.StartsWith(Payment) Then
                                '2017-9-20
                                CommonM.WhereAT = "DLLUN, trns 2222 "
                                QBAPIV3Cl.ThisCustomerNdx = QBAPIV3Cl.GetCustomerNdx(MyName, True, False, "", True,
                                                             "", "", Nothing, "", "", False, "", False, NameTypeStr)
                                pOutReason = pOutReason & Trim(pOutReason & NameTypeStr)
                                CommonM.WhereAT = "DLLUN, trns 2222 "
                                If QBAPIV3Cl.ThisCustomerNdx < 0 AndAlso aIIFImporterM.FormMain.optAddCustomersIfError.Checked Then
                                    CommonM.WhereAT = "DLLUN, Customer add  " & MyName

                                    If Not aIIFImporterM.CustomerAddSubIIFTrns(CommonHeaderM.tNdxAR, MyName, "", pOutReason) Then
                                        ' A duplicate-name refusal gets an extra explanation that
                                        ' the name may already be used by another entity type,
                                        ' citing CommonM.AccntAP.
                                        If pOutReason.Contains("The name supplied already exists") Then
                                            pOutReason = "The name may be already defined as a vendor so cannot add it as a customer " & CommonM.AccntAP & " restriction. " & vbCr & vbLf & pOutReason
                                        End If
                                        pOutReason = "Failed to add Customer (" & MyName & ") " & pOutReason & " Record#=" & CommonM.InCntWorkingOn
                                        ErrLogHandling.DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & CommonM.InCntWorkingOn & vbTab & MyName & vbTab & pOutReason,
                                                  "YES to continue, NO to terminate, Cancel to cancel operation",
                                                 MsgBoxStyle.YesNo, 7, False, False, True, True)
                                        ' The " ignore error 3 " marker is appended before
                                        ' returning False, matching the other add-failure exits.
                                        pOutReason = pOutReason & " ignore error 3 "
                                        GoTo DLLF2CCardDone

                                    Else
                                        CommonM.WhereAT = "DLLUN, Customer add  OK " & MyName
                                        pOutNameType = "Cust"
                                        ' Refreshes ThisCustomerNdx after the add, as in the
                                        ' split-name branch.
                                        QBAPIV3Cl.ThisCustomerNdx = QBAPIV3Cl.GetCustomerNdx(MyName, True, False, "", True,
                                                                     "", "", Nothing,
                                                           "", "", False, "", False, NameTypeStr)

                                    End If
                                End If

                            End If


                        End If

                    ElseIf RecType.StartsWith("B") _
                OrElse RecType.StartsWith(Check) _
                OrElse RecType.StartsWith("PUR") _
                OrElse RecType.StartsWith("V") _
                OrElse RecType.StartsWith("CREDIT C") _
                OrElse RecType.StartsWith("CREDITC") _
                OrElse RecType.StartsWith(Deposit) Then
                        ' Purchase-side types resolve to a vendor or, for checks and deposits, to
                        ' any entity type.
                        CommonM.WhereAT = "DLLUN, trns AP " & RecType
                        'all other transactions must be vendor. What about customers type e.g., Reimbersment for a customer, (just use EMP type send email to support
                        If RecType.StartsWith("CHE") OrElse RecType.StartsWith(Deposit) Then '6-19-18
                            'if it is a check
                            'may have a bank name as part of import or an account and then an employee, vender or customer but all combined IN THE PAYEE FIELD
                            If Not aQBCom.EntityQuerySub(MyName, "", "", Nothing, Nothing, nameIDRet, "", NameIDStr, False, True, "", listNdx, Nothing, NameTypeStr) Then
                                pOutReason = pOutReason & " " & NameTypeStr
                                'since find did not work, add payee
                                '2018-2-13
                                If pWhereFrom.StartsWith("S") Then
                                    If RecType = Deposit Then '
                                        If Not DoListLookupsNameAddName(MyName, RecType, MyObj, "", pFlds, pOutReason) Then
                                            pOutReason = "Failed to add Deposit Entity " & MyName & pOutReason

                                            ErrLogHandling.DoErrorsNoReturnStdCancel(pOutReason, "ERROR", vbCr & vbLf & "Yes, to continue AFTER you add the customer to QuickBooks yourself, No to Terminate, Cancel to abort import",
                                     MsgBoxStyle.YesNoCancel, 7, False, False,
                                      True, 1, True)
                                            If CommonM.retB = MsgBoxResult.Cancel Then GoTo DLLF2CCardDone

                                        End If

                                    ElseIf aIIFImporterM.FormMain.chkQBIIFSimulation.Checked OrElse aIIFImporterM.FormMain.optAddCustomersIfError.Checked Then
                                        ' this may eventually become a separate sub

                                        If Not QBAPIV3Cl.QBAPICustomerAddSub(MyName, "", Nothing, Nothing, Nothing, Nothing, "", "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                              Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, False, False,
                                                              Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", "", "", Date.MinValue, AddedCustId, "",
                                                              True, True, False, "", "", "", 9, -11, pOutReason) Then
                                            pOutReason = "Failed to add Customer " & MyName & pOutReason & " Internal 4488 "

                                            ErrLogHandling.DoErrorsNoReturnStdCancel(pOutReason, "ERROR", vbCr & vbLf & "Yes, to continue AFTER you add the customer to QuickBooks yourself, No to Terminate, Cancel to abort import",
                                                             MsgBoxStyle.YesNoCancel, 7, False, False,
                                                             True, 1, True)
                                            If CommonM.retB = MsgBoxResult.Cancel Then GoTo DLLF2CCardDone
                                        Else
                                            ' The new customer's id becomes the shared list id, so
                                            ' later steps in the row use it without another
                                            ' lookup.
                                            aIIFImporterM.TheNameTypeUsed = "Customer"
                                            aIIFImporterM.TheNameListId = AddedCustId
                                        End If

                                    End If
                                Else


                                    ' For other origins a missing check payee is first added with
                                    ' no type. When that fails, the user can pick a type, continue
                                    ' after adding it by hand (No exits with False), or cancel.
                                    If Not RecType.StartsWith(Deposit) Then
                                        CommonM.WhereAT = "DLLUN, Add Payee "
                                        If Not AddThePayee(MyName, pFlds, "", "Payee", pOutReason) Then
                                            pOutReason = "Failed to add Payee since the type (i.e. Customer, Vendor  or Employee) is unknown. Enter for type for " & MyName & "? Reason=" & pOutReason
                                            ErrLogHandling.DoErrorsNoReturnStdCancel(pOutReason, "ERROR", vbCr & vbLf & "Yes to enter the type, NO to continue AFTER you add the Payee to QuickBooks yourself, Cancel to abort import",
                                                             MsgBoxStyle.YesNoCancel, -5, False, False,
                                                             True, 1, True)
                                            If CommonM.retB = MsgBoxResult.Cancel Then GoTo DLLF2CCardDone
                                            ' A retB of 0 or Ok means the dialog did not ask for a
                                            ' choice, so processing continues without adding the
                                            ' payee.
                                            If CommonM.retB = 0 OrElse CommonM.retB = MsgBoxResult.Ok Then
                                                'skip
                                            ElseIf CommonM.retB = MsgBoxResult.No Then
                                                GoTo DLLF2CCardDone
                                            ElseIf CommonM.retB = MsgBoxResult.Yes Then

                                                Do
                                                    NameTypeStr = ""
                                                    ' Only the first letter counts, and the prompt
                                                    ' repeats until it is C, V or E. A blank entry
                                                    ' stops the import.
                                                    NameTypeStr = InputBox("Enter the Entity Type  " & vbCr & vbLf & "(C for Customer, V for Vendor, E for Employee " & vbCr & vbLf & "to be added for " & vbCr & vbLf & MyName & " i.e. C, V, E ", , "V").ToUpper
                                                    NameTypeStr = Left(NameTypeStr, 1)
                                                    Select Case NameTypeStr
                                                        Case "C", "V", "E"
                                                            Exit Do
                                                        Case ""
                                                            CommonM.retB = MsgBoxResult.Cancel
                                                            aIIFImporterM.bStop = True
                                                            GoTo DLLF2CCardDone
                                                    End Select

                                                Loop
                                                ' Retries the add with the typed letter C, V or E.
                                                ' On Cancel bStop is set and the function returns
                                                ' False; No or Ok continue with the payee still
                                                ' missing.
                                                If Not AddThePayee(MyName, pFlds, NameTypeStr, "Payee", pOutReason) Then
                                                    pOutReason = "Failed to add Payee " & MyName & " " & pOutReason
                                                    ErrLogHandling.DoErrorsNoReturnStdCancel(pOutReason, "ERROR", vbCr & vbLf & "Yes To Continue AFTER you add the Payee To QuickBooks yourself, No To terminate, Cancel To abort the import",
                                   MsgBoxStyle.YesNoCancel, 7, False, False,
                                    True, 1, True)

                                                    If CommonM.retB = MsgBoxResult.Cancel Then
                                                        aIIFImporterM.bStop = True
                                                        GoTo DLLF2CCardDone
                                                    ElseIf CommonM.retB = MsgBoxResult.No OrElse
                                                                                   CommonM.retB = MsgBoxResult.Ok Then
                                                        'skip
                                                    End If
                                                End If
                                            End If
                                        End If

                                    Else
                                        ' An unfound deposit from a non-"S" origin is handed to
                                        ' the vendor or customer check below, which depends on
                                        ' pWhereFrom.
                                        GoTo CheckNameOnFile
                                    End If
                                End If
                                CommonM.WhereAT = "DLLUN, trns 222 "

                            Else
                                ' The entity found by the combined search is published in the
                                ' shared aIIFImporterM fields. Its index is copied to the
                                ' customer, vendor or employee slot chosen by the first letter of
                                ' the returned type.
                                pOutNameType = nameIDRet
                                aIIFImporterM.TheNameTypeStr = nameIDRet
                                aIIFImporterM.TheNameTypeUsed = nameIDRet
                                aIIFImporterM.TheNameListId = NameIDStr
                                aIIFImporterM.TheNameIDUsed = NameIDStr
                                aIIFImporterM.TheNameNdxUsed = listNdx
                                CommonM.WhereAT = "DLLUN, 33333 "
                                If nameIDRet.StartsWith("C") Then
                                    QBAPIV3Cl.ThisCustomerNdx = listNdx
                                ElseIf nameIDRet.StartsWith("V") Then
                                    QBAPIV3Cl.ThisVendorNdx = listNdx
                                ElseIf nameIDRet.StartsWith("E") Then
                                    QBAPIV3Cl.ThisEmployeeNdx = listNdx
                                Else
                                    ' Any other type letter is only logged, so none of the three
                                    ' indexes is updated.
                                    CommonM.fnDebug("Do List Lookup - Invalid Entity type returned=" & nameIDRet & " Ndx=" & listNdx & " name=" & MyName)
                                End If

                            End If
                        Else
' Reached by bills, purchases, credit card types and the other non-check AP types, and by unfound
' deposits.
CheckNameOnFile:
                            ' Origins starting with "T" are treated as vendors: looked up, then
                            ' added when simulation or the add-vendor option is on.
                            If pWhereFrom.StartsWith("T") Then
                                CommonM.WhereAT = "DLLUN, TTTT "
                                'is it a vendor
                                QBAPIV3Cl.ThisVendorNdx = QBAPIV3Cl.GetVendorNdx(MyName, False, True, "", "", Nothing, "", "", NameTypeStr)
                                If QBAPIV3Cl.ThisVendorNdx < 0 Then
                                    If aIIFImporterM.FormMain.chkQBIIFSimulation.Checked OrElse aIIFImporterM.FormMain.chkAddVendorIfError.Checked Then
                                        ' A failed vendor add exits only on Cancel; any other
                                        ' answer falls through to a True result with the vendor
                                        ' still missing.
                                        If Not aIIFImporterM.VendorAddSubIIFTrns(CommonHeaderM.tNdxAR, MyName, "", "", nameIDRet, NameTypeStr, pOutReason) Then
                                            pOutReason = "Failed To add Vendor " & MyName & pOutReason
                                            ErrLogHandling.DoErrorsNoReturnStdCancel(pOutReason, "ERROR", vbCr & vbLf & "Yes, To Continue AFTER you add the vendor To QuickBooks yourself, No To Terminate, Cancel To abort import",
                                                                     MsgBoxStyle.YesNoCancel, 7, False, False,
                                                                      True, 1, True)
                                            If CommonM.retB = MsgBoxResult.Cancel Then
                                                GoTo DLLF2CCardDone
                                            End If
                                        Else
                                            pOutNameType = "Vend"
                                            aIIFImporterM.TheNameTypeStr = "Vendor"
                                            aIIFImporterM.TheNameTypeUsed = "Vendor"
                                            ' A successful add is recorded for back-out; if
                                            ' recording fails and the user answered Cancel, the
                                            ' row returns False.
                                            If Not BackOutMod.Add2BackOutList("", -11, "", "", "",
                                       "Vendor_" & nameIDRet & "_" & NameTypeStr & "_" & MyName,
                                                   "Vendor_" & MyName, "") Then
                                                If CommonM.retB = MsgBoxResult.Cancel Then
                                                    GoTo DLLF2CCardDone
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' When adding is not allowed, the lookup's message is
                                        ' appended to the reason and the row still returns True.
                                        pOutReason = pOutReason & NameTypeStr & " "
                                    End If
                                Else
                                    pOutNameType = "Vend"
                                    aIIFImporterM.TheNameTypeStr = "Vendor"
                                    aIIFImporterM.TheNameTypeUsed = "Vendor"
                                End If
                            Else
                                'this is not an employee and _
                                'and we are not going to cause automatic customer generation from pay field
                                'Is the customer on file?
                                If CommonHeaderM.TrnsFlds(CommonHeaderM.tNdxAR(CommonHeaderM.pgmfNAME)) <> MyName Then
                                    QBAPIV3Cl.ThisCustomerNdx = QBAPIV3Cl.GetCustomerNdx(MyName, True, False, "", True,
                                                             "", "", Nothing,
                                                                    "", "", False, "", False, NameTypeStr)
                                    If QBAPIV3Cl.ThisCustomerNdx < 0 Then
                                        pOutReason = pOutReason & Trim(pOutReason & NameTypeStr)

                                        '--------------------------------------------------------
                                        ' must add
                                        '----------------------------------------------------------

                                        If Not QBAPIV3Cl.QBAPICustomerAddSub(MyName, "", Nothing, Nothing, Nothing, Nothing, "", "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                              Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, False, False,
                                                              Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", "", "", Date.MinValue, "", "",
                                                              True, True, False, "", "", "", 9, -11, pOutReason) Then
                                            pOutReason = "Failed To add Customer " & MyName & pOutReason & " Internal 4600 "
                                            ' An add refused because the name already exists
                                            ' returns False quietly, with " ignore error 1 "
                                            ' appended and no dialog.
                                            If pOutReason.ToLower.Contains("name exists") OrElse pOutReason.ToLower.Contains("already exists") Then
                                                pOutReason = pOutReason & " ignore error 1 "
                                                CommonM.fnDebug(pOutReason)
                                                GoTo DLLF2CCardDone
                                            Else
                                                ' Other add failures show the dialog; only Cancel
                                                ' exits, and other answers continue to a True
                                                ' result.
                                                ErrLogHandling.DoErrorsNoReturnStdCancel(pOutReason, "ERROR", vbCr & vbLf & "Yes, To Continue AFTER you add the customer To QuickBooks yourself, No To Terminate, Cancel To abort import",
                                                                             MsgBoxStyle.YesNoCancel, 7, False, False,
                                                                             True, 1, True)
                                                If CommonM.retB = MsgBoxResult.Cancel Then
                                                    GoTo DLLF2CCardDone
                                                End If

                                            End If

                                        Else
                                            pOutNameType = "Cust"
                                            aIIFImporterM.TheNameTypeStr = "Customer"
                                            aIIFImporterM.TheNameTypeUsed = "Customer"
                                        End If
                                    End If
                                End If

                            End If
                        End If
                        CommonM.WhereAT = "DLLUN, 4444 "
                    ElseIf RecType.StartsWith("JOURN") OrElse RecType.StartsWith("GEN") Then

                        ' Journal and general journal rows are resolved entirely by
                        ' DoListLookupsName4JE; a False from it returns False here.
                        CommonM.WhereAT = "DLLUN, JOURN "
                        'must be transaction
                        tmpName = MyName
                        If Not DoListLookupsName4JE(MyName, RecType, MyObj, pOutNewName, pOutReason) Then
                            GoTo DLLF2CCardDone
                        Else
                            'may have been put to end of flds
                            If tmpName <> pOutNewName AndAlso pOutNewName <> "" Then
                                ' The journal helper may return a different name. When it is
                                ' non-empty and changed, it is written into the row's name field.
                                CommonM.PutIfThere(pOutNewName, CommonHeaderM.tNdxAR, CommonHeaderM.pgmfNAME, pFlds, False)
                            End If
                        End If

                    End If

                End If 'end if transaction
            End If
' Every path that arrives here returns True, including lookups that found nothing and add failures
' the user chose to continue past.
CheckVendorLast:
            RetHld = True

        Catch EX As Exception

            'could be overwriting an error now again 10/26/18
            pOutReason = "Do List Looks Ups Name Err=" & CStr(Err.Number) & " " & EX.Message _
         & " Where=" & CommonM.WhereAT
            If EX.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & EX.InnerException.Message
            End If
            ' In testing mode execution halts at a Stop so the failing state can be inspected.
            If CommonM.MyTesting Then Stop
            ' The critical dialog runs and RetHld stays False, so the caller sees a failed lookup.
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & CommonM.InCntWorkingOn & vbTab & aIIFImporterM.TheName & vbTab & pOutReason _
                                  , "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False,
                                    True, True)

        End Try
' Single exit point for every GoTo, so each call logs its result, reason, final name and type
' before returning.
DLLF2CCardDone:
        CommonM.fnDebug("Do List Lookups Name Exit " & RetHld & " " & pOutReason & " Name=" & MyName & " type=" & pOutNameType)
        Return RetHld
    End Function
End Module
