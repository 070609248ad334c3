' Adds balancing journal entry lines when an imported sales line posts to an account other than
' its item's income account. It also creates sales tax codes through the tax service and records
' each one with BackOutMod, and it finds the current company's name in the stored OAuth2 profiles.
' AddJEsforIncomeAccntsByLine takes its input from module-level state (DoingTrns, TheAmt, Item,
' TheDate, ThisJEPostNdx) rather than from parameters. It builds up lines in the journal entry
' held at slot ThisJEPostNdx of JournalEntryAddsPostNormalLO, so callers must set that state
' before each imported line. The working functions explain each early exit in pOutReason and check
' the shared retB for Cancel after their dialogs. Several other functions here return fixed values
' and do no work.
Imports IIFImporter.ErrLogHandling
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception

Partial Module qbCommon

    ''' <summary>
    ''' Returns True only after both the credit and the debit line reach the journal entry. Every
    ''' skip (checkbox set, unsupported transaction, no account, zero amount, tax line, matching
    ''' accounts) returns False too, so callers must read pOutReason to tell a skip from a failure.
    ''' </summary>
    Public Function AddJEsforIncomeAccntsByLine(Optional ByRef pOutReason As String = "") As Boolean
        Dim AddJEsforIncomeAccntsByLineRet As Boolean
        Dim i As Integer
        Dim ItemS As String = ""
        Dim j As Integer
        Dim AccntNdx As Integer

        ' The file's account is credited and the item's income account is debited for the same
        ' TheAmt. For example, an amount of 100 gives a credit of 100 and a debit of 100, so the
        ' entry stays balanced.
        Dim PostType As Intuit.Ipp.Data.PostingTypeEnum
        Dim NotPostType As Intuit.Ipp.Data.PostingTypeEnum
        Dim lineAL As List(Of Intuit.Ipp.Data.Line)

        fnDebug("Add JEs For Income Accnts by Line Entered ", 5, False, True, True, False, "")

        j = -1

        Dim ThePropAL As List(Of String) = New List(Of String)
        Dim theFldAL As List(Of String) = New List(Of String)
        Dim FldNameS As String
        Dim MyTrans As String

        FldNameS = ""

        ' Spaces are removed and the text is upper-cased so the prefix tests below match spaced
        ' names, e.g. "Cash Sale" becomes "CASHSALE", which starts with "CASHS".
        MyTrans = DoingTrns.Replace(" ", "").ToUpper

        PostType = Intuit.Ipp.Data.PostingTypeEnum.Credit
        NotPostType = Intuit.Ipp.Data.PostingTypeEnum.Debit

        lineAL = Nothing

        Try
            WhereAT = "AJEbyL4IA Enter "
            ' When the form's checkbox is checked, nothing is posted and no journal entry slot is
            ' touched.
            If aIIFImporterM.FormMain.chkDontJEIncomeAccnt.Checked Then
                pOutReason = "Not checked"
                GoTo AddJEsforIncomeAccntsByLineExit
            End If

            ' Accepts exact INVOICE or Estimate, or any name starting with CASHS, SALESR or
            ' CREDITM. For example, "Sales Receipt" becomes "SALESRECEIPT" and passes, while
            ' "Bill" becomes "BILL" and exits here.
            If MyTrans <> "INVOICE" AndAlso
                Not MyTrans.Replace(" ", "").StartsWith("CASHS") AndAlso
                Not MyTrans.Replace(" ", "").StartsWith("SALESR") AndAlso
                   MyTrans <> Estimate AndAlso
                   Not MyTrans.Replace(" ", "").StartsWith("CREDITM") Then
                pOutReason = "Trans Not supported " & MyTrans
                GoTo AddJEsforIncomeAccntsByLineExit
            End If

            If sNdxAR(pgmfACCNT) < 0 Then
                pOutReason = "No Accnt Defined "
                GoTo AddJEsforIncomeAccntsByLineExit
            End If
            ' Val gives 0 for "", "0.00" and text that does not start with a number, so all of
            ' these end the call before any lookup.
            If Val(TheAmt) = 0 Then
                pOutReason = "Amount zero "
                GoTo AddJEsforIncomeAccntsByLineExit
            End If


            ' The blank test that follows depends on this call filling FldNameS.
            GetFldSNdxIfThere(FldNameS, pgmfACCNT, False, False, Nothing)


            If FldNameS = "" Then
                pOutReason = "Accnt Blank "
                GoTo AddJEsforIncomeAccntsByLineExit
            Else
                i = BRIRORO.QBAPIV3Cl.GetAccountNdx(FldNameS, False, "", True, "", CType(-3, Intuit.Ipp.Data.AccountTypeEnum), False, CType(0, Intuit.Ipp.Data.AccountTypeEnum), True,
                                                      "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                AccntNdx = BRIRORO.QBAPIV3Cl.ThisAccntNdx

                ' The account is rebuilt as upper-cased "number name" so it has the same form as
                ' the item's income account compared below. For example, number 4000 and name
                ' Sales give "4000 SALES", and an empty number trims to "SALES".
                FldNameS = UCase(Trim(BRIRORO.QBAPIV3Cl.AccountNumAR(i) & " " & BRIRORO.QBAPIV3Cl.AccountFNAR(i)))
            End If

            GetFldSNdxIfThere(ItemS, pgmfEXTRA, True, False, Nothing)

            ' This test runs after the account is resolved, so a tax line still needs a non-blank
            ' account to reach this exit.
            If ItemS = "AUTOSTAX" Then
                pOutReason = "Tax ignored"
                GoTo AddJEsforIncomeAccntsByLineExit
            End If

            ' An item index left by an earlier lookup is reused when it is non-negative. Only
            ' otherwise is the item looked up by Item.
            i = BRIRORO.QBAPIV3Cl.ThisItemNdx
            If i < 0 Then
                i = BRIRORO.QBAPIV3Cl.GetThisItemNdx(Item, -4, "", True, Nothing, Nothing, CType(0, Intuit.Ipp.Data.ItemTypeEnum), False, Nothing, False, False, True, "", -9,
                                                       "", "", "", 0, False, False, False, "", True, "", Nothing, "")
            End If

            If i < 0 Then
                pOutReason = "item Not found " & Item
                GoTo AddJEsforIncomeAccntsByLineExit
            Else
                ' The comparison ignores case. When the file's account already is the item's
                ' income account, there is nothing to move and no slot is created.
                If FldNameS.ToUpper = BRIRORO.QBAPIV3Cl.ItemXAccntIncomeAR(i).ToUpper Then
                    pOutReason = "Not needed <>" & BRIRORO.QBAPIV3Cl.ItemXAccntIncomeAR(i)
                    GoTo AddJEsforIncomeAccntsByLineExit
                Else
                    fnDebug("Add JEs for Income Accnts by Line Needed " & FldNameS & "<>" & BRIRORO.QBAPIV3Cl.ItemXAccntIncomeAR(i), 5, False, True, True, False, "")

                    If JournalEntryAddsPostNormalLO Is Nothing Then
                        JournalEntryAddsPostNormalLO = New List(Of Intuit.Ipp.Data.JournalEntry)
                    End If

                    ' Slots are added one at a time, so ThisJEPostNdx may be at most the current
                    ' Count. With Count 2, index 2 gets a new empty slot.
                    If JournalEntryAddsPostNormalLO.Count <= ThisJEPostNdx Then
                        JournalEntryAddsPostNormalLO.Add(Nothing)
                    End If

                    WhereAT = "AJEbyL4IA 1111 "
                    ' An entry already in the slot is reused, so the lines from several imported
                    ' rows build up in one journal entry dated by the first row that created it.
                    If JournalEntryAddsPostNormalLO(ThisJEPostNdx) Is Nothing Then

                        ' On failure the slot is set back to Nothing, so a later row tries again
                        ' to create the header. A Cancel already in retB leaves without showing
                        ' the warning.
                        If Not BRIRORO.QBAPIV3Cl.QBAPIJournalEntryAddSub(JournalEntryAddsPostNormalLO(ThisJEPostNdx), TheDate, Nothing, Nothing, Nothing, Nothing, "LorveTor make same As IIF", Nothing, Nothing, Nothing, Nothing, False, pOutReason) Then ' Not found, Add new record
                            JournalEntryAddsPostNormalLO(ThisJEPostNdx) = Nothing
                            If retB = MsgBoxResult.Cancel Then
                                GoTo AddJEsforIncomeAccntsByLineExit
                            End If
                            pOutReason = "Unable To create Journal To match IIF accnt To Item accnt " &
                                     "item=" & BRIRORO.QBAPIV3Cl.ItemXFNAR(i) &
                                     " Name=" & TheName &
                                     " Record#=" & InCntWorkingOn
                            DoErrorsNoReturnCancel(pOutReason, "WARNING" & vbTab &
                                                   InCntWorkingOn & vbTab &
                                BRIRORO.QBAPIV3Cl.ItemXFNAR(i) & vbTab &
                                       pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True, True)

                            If retB = MsgBoxResult.Cancel Then
                                GoTo AddJEsforIncomeAccntsByLineExit
                            End If
                            GoTo AddJEsforIncomeAccntsByLineExit
                        End If
                    End If
                End If
            End If

            ' Line is an array, so it is copied to a list for the add calls to append to, and then
            ' written back.
            If JournalEntryAddsPostNormalLO(ThisJEPostNdx).Line IsNot Nothing Then
                lineAL = JournalEntryAddsPostNormalLO(ThisJEPostNdx).Line.ToList
            End If

            If Not BRIRORO.QBAPIV3Cl.QBAPIJournalEntryLineAddSub(JournalEntryAddsPostNormalLO(ThisJEPostNdx), lineAL, TheAmt, PostType, FldNameS, Nothing,
                                                                   Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                                   "", False, False, False, pOutReason) Then
                WhereAT = "AJEbyL4IA Done NG JE " & j
                If retB = MsgBoxResult.Cancel Then
                    GoTo AddJEsforIncomeAccntsByLineExit
                End If
                pOutReason = "Unable To add journal entry line (1) For item vs file income account " &
                         "item=" & BRIRORO.QBAPIV3Cl.ItemXFNAR(i) &
                         " Name=" & TheName & " RefNo=" & TheRefNo &
                         " Record#=" & InCntWorkingOn &
                         " " & pOutReason &
                         vbCrLf & "Journal Entry will Not be created"

                ' The whole journal entry in the slot is discarded, including lines added for
                ' earlier rows, which matches "Journal Entry will Not be created".
                JournalEntryAddsPostNormalLO(ThisJEPostNdx) = Nothing

                DoErrorsNoReturnCancelStop(pOutReason, "WARNING" & vbTab &
                                       vbTab &
                    BRIRORO.QBAPIV3Cl.ItemXFNAR(i) & vbTab &
                           pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True, True)

                GoTo AddJEsforIncomeAccntsByLineExit
            End If
            ' The credit is written back before the debit is tried, so the stored entry holds it
            ' even if the second add fails and clears the slot.
            JournalEntryAddsPostNormalLO(ThisJEPostNdx).Line = lineAL.ToArray

            ' The debit goes to the item's income account by the name held in ItemXAccntIncomeAR.
            If Not BRIRORO.QBAPIV3Cl.QBAPIJournalEntryLineAddSub(JournalEntryAddsPostNormalLO(ThisJEPostNdx), lineAL, TheAmt, NotPostType, BRIRORO.QBAPIV3Cl.ItemXAccntIncomeAR(i), Nothing,
                                                                   Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                                   "", False, False, False, pOutReason) Then
                WhereAT = "AJEbyL4IA Done OK JE " & j
                If retB = MsgBoxResult.Cancel Then
                    GoTo AddJEsforIncomeAccntsByLineExit
                End If
                pOutReason = "Unable To add journal entry For line (2) item vs file income account " &
                         "item=" & BRIRORO.QBAPIV3Cl.ItemXFNAR(i) &
                         " Name=" & TheName & " RefNo=" & TheRefNo &
                         " Record#=" & InCntWorkingOn &
                         " " & pOutReason &
                         vbCrLf & "Journal Entry will Not be created"


                JournalEntryAddsPostNormalLO(ThisJEPostNdx) = Nothing

                DoErrorsNoReturnCancelStop(pOutReason, "WARNING" & vbTab &
                                       vbTab &
                    BRIRORO.QBAPIV3Cl.ItemXFNAR(i) & vbTab &
                           pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True, True)

                GoTo AddJEsforIncomeAccntsByLineExit
            End If
            ' Written back again so the stored entry holds both new lines.
            JournalEntryAddsPostNormalLO(ThisJEPostNdx).Line = lineAL.ToArray

            AddJEsforIncomeAccntsByLineRet = True


        Catch ex As Exception
            ' Builds a message from the exception and its inner exception. The return value stays
            ' False.
            pOutReason = "Add JEs For Income Accnts by Line Err=" & ex.Message

            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If

            pOutReason = pOutReason & vbCrLf & "Journal Entry will Not be created"

            If MyTesting Then
                Stop
            End If

            pOutReason = pOutReason & " Item=" & Item &
                                    " Name=" & TheName &
                                    " Record#=" & InCntWorkingOn
            ' The slot is cleared only when ThisJEPostNdx is inside the list, because the
            ' exception may have come from the index itself.
            If JournalEntryAddsPostNormalLO IsNot Nothing AndAlso ThisJEPostNdx >= 0 AndAlso ThisJEPostNdx < JournalEntryAddsPostNormalLO.Count Then
                JournalEntryAddsPostNormalLO(ThisJEPostNdx) = Nothing
            End If

            DoErrorsNoReturnCancelStop(pOutReason,
                "WARNING" & vbTab &
                InCntWorkingOn & vbTab &
                Item & vbTab &
                pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True, True)

            If retB = MsgBoxResult.Cancel Then
                GoTo AddJEsforIncomeAccntsByLineExit
            End If
        End Try

AddJEsforIncomeAccntsByLineExit:

        ' Every exit path, including the GoTo exits and the Catch, is logged here with the result
        ' and the reason.
        fnDebug("Add JEs For Income Accnts by Line Exit " & AddJEsforIncomeAccntsByLineRet & " " & pOutReason, 5, False, True, True, False, "")

        Return AddJEsforIncomeAccntsByLineRet
    End Function

    ''' <summary>
    ''' Does nothing with pTransRet. It resets retB to 0, sets pOutReason to "No Longer Used" and
    ''' returns False, because FoundErrB is never set.
    ''' </summary>
    Public Function AddJEsforIncomeAccntsOldForTrans(pTransRet As Object, Optional ByRef pOutReason As String = "") As Boolean
        Dim i As String = ""
        Dim possible As String = ""
        Dim TheAcct As String = ""

        Dim j As Integer

        Dim ItemS As String = ""

        fnDebug("Add JEs For Income Accnts Entered ", 5, False, True, True, False, "")

        Dim theReturn = pTransRet

        j = -1

        Dim ThePropAL As List(Of String) = New List(Of String)
        Dim theFldAL As List(Of String) = New List(Of String)

        Dim FoundErrB As Boolean

        Dim ji As Intuit.Ipp.Data.JournalEntry = Nothing
        Dim NewJE As Intuit.Ipp.Data.JournalEntry = Nothing
        Dim lineAL As List(Of Intuit.Ipp.Data.Line) = Nothing

        retB = 0

        pOutReason = "No Longer Used"
        fnDebug("Add JEs For Income Accnts Exit " & FoundErrB & " " & pOutReason, 5, False, True, True, False, "")

        Return FoundErrB
    End Function

    ''' <summary>
    ''' Returns True when the code already exists, when it was added, and also when the user
    ''' declines the confirmation. It returns False for an empty name, when AST is required but
    ''' AutomatedSalesTaxSupported is off, for an empty rate, for a failed service call, for a
    ''' missing agency array, and on exceptions.
    ''' </summary>
    Public Function TaxCodeAddSub(pTaxCode As String, Optional pTaxRateStr As String = "5",
                                  Optional ByRef pOutInTaxAgency As String = "",
                                  Optional ByRef pOutInTaxAgencyId As String = "",
                                  Optional ByRef pOutInTaxRate As String = "",
                                  Optional ByRef pOutInTaxRateId As String = "",
                                  Optional pAskForConfirm As Boolean = False,
                                  Optional pReportErr As Boolean = False,
                                  Optional pASTOnly As Boolean = True,
                                  Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer
        Dim TaxCodeAddSubRet As Boolean

        fnDebug("Tax Code AddSub Enter " &
                "Code=" & pTaxCode &
                " Agency=" & pOutInTaxAgency & "/" & pOutInTaxAgencyId &
                " RateName=" & pOutInTaxRate & "/" & pOutInTaxRateId &
                " Rate= " & pTaxRateStr, 5, False, True, True, False, ""
                )

        Try
            If pTaxCode = "" Then
                pOutReason = "NO tax code name"
                GoTo TaxCodeAddSubExit
            End If

            If pASTOnly AndAlso Not BRIRORO.QBAPIV3Cl.AutomatedSalesTaxSupported Then
                pOutReason = "Not AST"
                GoTo TaxCodeAddSubExit
            End If

            ' A negative index means the code is not yet known and must be added.
            i = BRIRORO.QBAPIV3Cl.GetTaxCodeNdx(pTaxCode, True, "", pOutReason)
            If i < 0 Then
                ' Add

                If BRIRORO.QBAPIV3Cl.TaxAgencyIDAR IsNot Nothing Then
                    ' Empty agency arguments default to the first loaded agency, and the rate name
                    ' defaults to the code itself. For example, code CITY with no agency uses
                    ' agency index 0 and rate name CITY.
                    If pOutInTaxAgency = "" Then
                        pOutInTaxAgency = BRIRORO.QBAPIV3Cl.TaxAgencyNameAR(0)
                    End If
                    If pOutInTaxAgencyId = "" Then
                        pOutInTaxAgencyId = BRIRORO.QBAPIV3Cl.TaxAgencyIDAR(0)
                    End If

                    If pOutInTaxRate = "" Then
                        pOutInTaxRate = pTaxCode
                    End If

                    If pTaxRateStr <> "" Then
                        ' Percent signs are stripped from both ends, so "7.5%" becomes "7.5". When
                        ' no rate is passed, the default "5" is used.
                        pTaxRateStr = pTaxRateStr.Trim("%"c)

                        ' retB is preset to vbYes so the add goes ahead without a prompt. If the
                        ' user answers No, the add is skipped and the function still returns True.
                        retB = vbYes
                        If pAskForConfirm Then
                            retB = MsgBox("Confirm adding tax code " & pTaxCode & " For agency=" & pOutInTaxAgency & " id(" & pOutInTaxAgencyId & ")", vbYesNo)
                        End If

                        Dim taxServiceO As Intuit.Ipp.Data.TaxService = Nothing
                        If retB = vbYes Then
                            ' taxServiceO and pOutInTaxRateId are read after this call, so a
                            ' successful call must leave them set.
                            If Not BRIRORO.QBAPIV3Cl.TaxServiceAddSub(pTaxRateStr, pOutInTaxAgencyId, pTaxCode, pOutInTaxRateId, "Sales", taxServiceO, pOutInTaxRate, "", pOutReason) Then
                                pOutReason = "Failed To add tax code " & pTaxCode & " " & pOutReason
                                GoTo TaxCodeAddSubExit
                            Else
                                Dim trnsType As String = ""
                                Dim NdxN As Integer = -100
                                Dim trnsSubType As String = ""
                                Dim className As String = ""
                                Dim trnsRef As String = ""
                                ' Builds the key that is recorded for back-out. For example, rate
                                ' id 12, sync token 0 and code CITY give "TaxService2_12_0_CITY"
                                ' and the name "TaxService_12".
                                Dim CrUpMod As String = "TaxService2_" & pOutInTaxRateId & "_" & taxServiceO.SyncToken & "_" & pTaxCode
                                Dim CrName As String = "TaxService_" & pOutInTaxRateId

                                BackOutMod.Add2BackOutList(trnsType, NdxN, trnsSubType, className, trnsRef, CrUpMod, CrName, "")
                            End If
                        End If
                    Else
                        pOutReason = "No Rate"
                        GoTo TaxCodeAddSubExit
                    End If

                Else
                    ' This branch is reached only when no agency ID array is loaded. i is negative
                    ' on this path, so the call ends with "Tax Agency array Not Set" and returns
                    ' False.
                    If BRIRORO.QBAPIV3Cl.TaxAgencyNameAR Is Nothing OrElse
                        i < 0 OrElse
                        i >= BRIRORO.QBAPIV3Cl.TaxAgencyNameAR.Length Then
                        pOutReason = "Tax Agency array Not Set"
                        GoTo TaxCodeAddSubExit
                    Else
                        pOutInTaxAgency = BRIRORO.QBAPIV3Cl.TaxAgencyNameAR(i)
                        pOutInTaxAgencyId = BRIRORO.QBAPIV3Cl.TaxAgencyIDAR(i)
                        pOutReason = "Tax Code " & pTaxCode & " Already exists "
                    End If
                End If
            Else
                ' An existing code counts as success. The message box is shown only when
                ' pReportErr is set.
                pOutReason = "Tax Code " & pTaxCode & " Already exists"
                If pReportErr Then
                    retB = MsgBox(pOutReason)
                End If
            End If


            TaxCodeAddSubRet = True

        Catch ex As Exception
            ' Err.Number is added to the message next to the exception text.
            pOutReason = "Tax Code AddSub Err=" & Err.Number & " " & ex.Message

            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If

            If MyTesting Then
                Stop
            End If

            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab &
                             pOutReason, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)

            ' retB is forced to Cancel after the dialog, so callers that check retB stop their
            ' run.
            retB = MsgBoxResult.Cancel ' vbCancel
        End Try

TaxCodeAddSubExit:

        fnDebug("Tax Code AddSub Exit " & TaxCodeAddSubRet & ", Reason=" & pOutReason & " pTaxCode=" & pTaxCode, 5, False, True, True, False, "")

        Return TaxCodeAddSubRet
    End Function

    ''' <summary>
    ''' Ignores its arguments, writes nothing, and always returns False.
    ''' </summary>
    Public Function saveProfileToDisk(Optional pFFn As String = "", Optional pDontSaveNameBol As Boolean = False, Optional ByRef pOutOAuthFn As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Always returns Nothing and reads no file.
    ''' </summary>
    Public Function readProfileFromDiskNotUsed(Optional pQBCompanySelectedFromForm As String = "", Optional ByRef pOutReason As String = "") As IppRealmOAuthProfile
        Return Nothing
    End Function

    ''' <summary>
    ''' Always returns Nothing whatever pFFn is.
    ''' </summary>
    Public Function ReadProfileFFnNotUsed(pFFn As String, Optional ByRef pOutReason As String = "") As IppRealmOAuthProfile
        Return Nothing

    End Function

    ''' <summary>
    ''' Always returns an empty string and leaves every ByRef output unchanged.
    ''' </summary>
    Public Function GetNextNumber(pType As String, Optional pHow As String = "H", Optional ByRef pOutHighestNo As String = "", Optional ByRef pOutHighestNoLng As Long = -4, Optional ByRef pOutLastUsed As String = "", Optional ByRef pOutOldestDate As Date = Nothing, Optional ByRef pOutOldestRefNo As String = "", Optional pDaysBack As Integer = 30,
                                  Optional ByRef pOutReason As String = "") As String
        Dim TheNextNoS As String = ""
        GetNextNumber = ""

        Return GetNextNumber
    End Function

    ''' <summary>
    ''' Resets the reason, retB, the start and end positions (to 1) and the next number (to -10),
    ''' and returns "" without reading pDocNum. pOutTheNumber is not changed.
    ''' </summary>
    Public Function GetNumberFromDocNum(pDocNum As String, Optional ByRef pOutStartNum As Integer = 1, Optional ByRef pOutEndNum As Integer = 1, Optional ByRef pOutNextNumeric As Long = -10, Optional ByRef pOutTheNumber As Long = -4,
                                        Optional ByRef pOutReason As String = "") As String
        Dim GetNumberFromDocNumS As String = ""
        Dim theDocNumS As String = ""

        pOutReason = ""
        retB = 0
        pOutEndNum = 1
        pOutStartNum = 1

        pOutNextNumeric = -10

        theDocNumS = ""

        Return ""
    End Function

    Public Function DoReport(Optional ByRef pOutReason As String = "") As Object

        ' This changes the shared context, so later calls through it also get JSON responses.
        BRIRORO.QBAPIV3Cl.theContext.IppConfiguration.Message.Response.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Json

        DoReport = Nothing

        ' The report covers a fixed date range, with one column per month.
        Dim theReportService As New Intuit.Ipp.ReportService.ReportService(BRIRORO.QBAPIV3Cl.theContext)

        theReportService.start_date = "2019-01-01"
        theReportService.end_date = "2019-03-31"
        theReportService.summarize_column_by = "Month"

        Try
            ' The report's result is not kept, so DoReport returns Nothing whether or not this
            ' call succeeds.
            theReportService.ExecuteReport("ProfitAndLoss")

            Stop

        Catch ex As Exception
            ' Errors are only put into pOutReason and are not shown to the user.
            pOutReason = "Do Reports Err=" & ex.Message

            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If

            If MyTesting Then
                Stop
            End If
        End Try
        Return DoReport
    End Function

    ''' <summary>
    ''' Scans the profiles in order and returns the company name of the first one whose realm id
    ''' matches the current profile. It returns an empty string when the list is Nothing or nothing
    ''' matches.
    ''' </summary>
    Public Function GetCompanyName() As String
        If qbCommonOAuth2.Oauth2Profiles IsNot Nothing Then
            For Each TheO2P As Oauth2Profile In qbCommonOAuth2.Oauth2Profiles
                If TheO2P.Realmid = _ippRealmOAuthProfile.realmId Then
                    Return TheO2P.CompanyName
                End If
            Next
        End If

        Return String.Empty
    End Function
End Module
