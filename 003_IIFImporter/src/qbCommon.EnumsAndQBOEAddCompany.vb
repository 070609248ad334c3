' Declares small enums for active-status filters, name-match modes, transaction delete kinds and
' template kinds, and adds a QuickBooks Online company to the importer's company list.
' QBOEAddCompany checks the company cap, asks before adding another company, shows the connect
' dialog and opens the connection, then saves an OAuth profile named after the company. It keeps
' three things in step: the form's company combo, the module array QBCompanySelectedFromFormAR,
' and CompanyNames.dat under ProdPath, which is rewritten from that array. Every exit passes the
' AddCompDoneB label, and only a run that reaches the end returns True.
Imports System.IO
Imports BRIRORO

Partial Module qbCommon

    Public Enum ENActiveStatus
        asActiveOnly
        asAll
        asInActiveOnly
    End Enum

    Public Enum ENMatchCriterion
        mcStartsWith
        mcContains
        mcEndsWith
    End Enum

       ''' <summary>
       ''' Values are implicit, counting from 0 in declaration order, so inserting a member shifts
       ''' every later value; for example tdtBill is 1 and tdtInvoice is 13.
       ''' </summary>
       Public Enum ENTxnDelType ' V1066
        tdtARREfundCreditCart
        tdtBill
        tdtBillPaymentCheck
        tdtBillPaymentCreditCard
        tdtBuildAssembly
        tdtCharge
        tdtCheck
        tdtCrdditCardCharge
        tdtCreditCardCredit
        tdtCreditMemo
        tdtDeposit
        tdtEstimate
        tdtInventoryAdjustment
        tdtInvoice
        tdtItemReceipt
        tdtJournalEntry
        tdtPurchaseOrder
        tdtReceivePayment
        tdtSalesOrder
        tdtSalesReceipt
        tdtSalesTaxPaymentCheck
        tdtTImeTracking
        tdtTransferInventory
        tdtVehicleMilage
        tdtVendorCredit
        DelSelectedInTxnDelColl
    End Enum

    Public Enum EnTemplateType
        tttInvoice
        tttSalesReceipt
        tttSalesOrder
        tttEstimate
        tttCreditMemo
        tttPurchaseOrder
    End Enum

    ''' <summary>
    ''' Callers should read pOutReason for the outcome. The result is set False on entry and True
    ''' only at the end of a completed add.
    ''' </summary>
    Public Function QBOEAddCompany(Optional ByRef pOutReason As String = "") As Boolean
        ' Setting False first means every GoTo to AddCompDoneB, and the Catch, returns False.
        QBOEAddCompany = False
        Dim fso As Object, stime As String
        Dim i As Int16, InCompanySelected As String, DBCompanyName As String, iCompanyIndex As Integer
        Dim ss As String, CF As String, CName As String, CF2 As String
        Dim ans As DialogResult, dbPath As String, CompCount As Int16
        Dim s As String

        Try

            ' -4 marks the name as not yet found in the combo; any index of 0 or more means a
            ' match.
            iCompanyIndex = -4
            s = "QB OE Add Company entered Company=" & QBCompanyName
            fnDebug(s, 5, False, True, True, False, "")

            ' The cap applies only when ProductTotalCompaniesSupported is positive; with a limit
            ' of 3 and 3 combo entries the add stops here.
            If ProductCompanies.ProductTotalCompaniesSupported > 0 AndAlso
                aIIFImporterM.FormMain.cboCompanyCurr.Items.Count >= ProductCompanies.ProductTotalCompaniesSupported Then
                pOutReason = "Max Companies (" & ProductCompanies.ProductTotalCompaniesSupported & ") reached"
                aIIFImporterM.FormMain.lblMsg.Text = pOutReason
                DoErrorsNoReturn(pOutReason, "WARNING" & vbTab & vbTab & vbTab & pOutReason, "", MsgBoxStyle.OkOnly, 7, True, False, True, True)
                GoTo AddCompDoneB
            End If

            ' With no current company name, retB is set to 7 (No) and the jump skips the duplicate
            ' scan, the prompt and QBClose, going straight to the connect dialog.
            If QBCompanyName = "" Then retB = 7 : GoTo AddCompDoneA

            InCompanySelected = UCase(QBCompanyName)

            ' The match ignores case because both sides are uppercased, and blank combo entries
            ' are skipped.
            For i = 0 To aIIFImporterM.FormMain.cboCompanyCurr.Items.Count - 1
                DBCompanyName = UCase(aIIFImporterM.FormMain.cboCompanyCurr.Items(i).ToString)
                If DBCompanyName = "" Then Continue For
                If DBCompanyName = InCompanySelected Then
                    iCompanyIndex = i
                    Exit For
                End If
            Next

            dbPath = ""
            aIIFImporterM.FormMain.lblMsg.Text = "Add another company? "
            fnDebug(aIIFImporterM.FormMain.lblMsg.Text, 5, False, True, True, False, "")
            ' MsgBox returns 6 for Yes, so any other answer leaves without changing anything.
            retB = MsgBox(aIIFImporterM.FormMain.lblMsg.Text, MsgBoxStyle.YesNo)
            If retB <> 6 Then GoTo AddCompDoneB ' No
            QBClose(False, "", "")
            i = i
AddCompDoneA:
            ' The connection state is set to "N" before the dialog; the label is also the target
            ' of the empty-name jump above.
            QBConnectionState = "N"
            ans = frmQBConnectDist.ShowDialog
            ' Abort is logged and passed to CloseEnd; Cancel records a reason and leaves through
            ' AddCompDoneB.
            If ans = DialogResult.Abort Then s = "frm Connnect Dist Aborting" : fnDebug(s, 5, False, True, True, False, "") : CloseEnd("")
            If ans = DialogResult.Cancel Then pOutReason = "Add Company frm QB Connnect Dist Cancel" : aIIFImporterM.lblMsgCurr.Text = "Canceled adding company" : GoTo AddCompDoneB

            ' On failure the reason from QBOpenIt is kept and wrapped with AccntAP before it is
            ' shown, then the add ends.
            If Not QBOpenIt(True, True, True, True, pOutReason) Then  'V1239
                pOutReason = "Unable to connect to " & AccntAP & " Reason=" & pOutReason
                DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                If pOutReason.Contains(QBUnauthorizedCon) Then
                End If
                GoTo AddCompDoneB ' No
            End If
            ' The scan is repeated against QBCompanyName as it stands after the connect, so the
            ' duplicate check further down uses that name; -99 means no match.
            iCompanyIndex = -99

            InCompanySelected = UCase(QBCompanyName)

            For i = 0 To aIIFImporterM.FormMain.cboCompanyCurr.Items.Count - 1
                DBCompanyName = UCase(aIIFImporterM.FormMain.cboCompanyCurr.Items(i).ToString)
                If DBCompanyName = "" Then Continue For
                If DBCompanyName = InCompanySelected Then
                    iCompanyIndex = i
                    Exit For
                End If
            Next

            ' The profile path is ProdPath, the company name passed through MakeCleanFileName with
            ' the characters not allowed in Windows file names and "_" as the replacement, then
            ' "_" and OAuthProfileFn.
            OAuthProfileFFn = ProdPath & MakeCleanFileName(QBCompanyName, "\/:*?""<>|", "_") & "_" & OAuthProfileFn
            ' This save happens before the duplicate check. A failed save ends the add.
            If Not QBAPIV3Cl.saveProfileToDisk(OAuthProfileFFn, False, "", pOutReason) Then  'V1239  allow cancel, Save at this point just for the company 
                pOutReason = "Unable to save profile to disk for " & QBCompanyName & " file=" & OAuthProfileFFn & " " & pOutReason
                aIIFImporterM.FormMain.lblMsg.Text = pOutReason
                GoTo AddCompDoneB
            End If
            s = "QBOE Add Company OAuthProfileFFn=" & OAuthProfileFFn
            fnDebug(s, 5, False, True, True, False, "")
            i = i
            ' A duplicate name is warned about, its entry is selected as the company now open, and
            ' the add stops before the combo below.
            If iCompanyIndex > -1 Then ' We have a dup
                pOutReason = "Company name has already been added Name=" & QBCompanyName
                aIIFImporterM.FormMain.lblMsg.Text = pOutReason
                MsgBox(pOutReason)
                aIIFImporterM.FormMain.cboCompanyCurr.SelectedIndex = iCompanyIndex
                aIIFImporterM.FormMain.Text = aIIFImporterM.OrigCaption & " " & QBCompanyName
                GoTo AddCompDoneB
            End If

            ' The new name goes at the end of the combo and is selected, and the form caption
            ' shows it.
            aIIFImporterM.FormMain.cboCompanyCurr.Items.Add(QBCompanyName)
            aIIFImporterM.FormMain.cboCompanyCurr.SelectedIndex = aIIFImporterM.FormMain.cboCompanyCurr.Items.Count - 1
            s = "QBOE Add Company company=" & QBCompanyName
            fnDebug(s, 5, False, True, True, False, "")
            aIIFImporterM.FormMain.Text = aIIFImporterM.OrigCaption & " " & QBCompanyName

            ' On first use the list is seeded from the combo entries that were there before the
            ' new name.
            If QBCompanySelectedFromFormAR Is Nothing Then
                GetFilesFromDirectory(ProdPath, OAuthProfileFnPattern, SearchOption.TopDirectoryOnly, QBCompanySelectedFromFormAR, pOutReason)
                ' Sizing to Count-2 copies every combo entry except the one just added; with 3
                ' entries after the add the array gets 2 slots, and with only the new entry
                ' Count-2 is -1, giving an empty array.
                ReDim QBCompanySelectedFromFormAR(aIIFImporterM.FormMain.cboCompanyCurr.Items.Count - 2)
                For i = 0 To aIIFImporterM.FormMain.cboCompanyCurr.Items.Count - 2
                    QBCompanySelectedFromFormAR(i) = aIIFImporterM.FormMain.cboCompanyCurr.Items(i).ToString
                Next
            End If
            ' Growing by one slot at index Length appends the new name, so the 2-slot example ends
            ' with 3 names.
            i = QBCompanySelectedFromFormAR.Length
            ReDim Preserve QBCompanySelectedFromFormAR(i)
            QBCompanySelectedFromFormAR(i) = QBCompanyName
            aIIFImporterM.FormMain.lblMsg.Text = QBCompanyName & " has been added to Company Names "
            fnDebug(aIIFImporterM.FormMain.lblMsg.Text, 5, False, True, True, False, "")

            If iCompanyIndex > -1 Then ' We have a dup
                pOutReason = "Company name has already been added Name=" & QBCompanyName
                aIIFImporterM.FormMain.lblMsg.Text = pOutReason
                fnDebug(aIIFImporterM.FormMain.lblMsg.Text, 5, False, True, True, False, "")
            End If

            TheFFN = ProdPath & "CompanyNames.dat"
            ' This branch rebuilds the list from the profile files on disk, gives the new name the
            ' last slot, refills the combo from it with blanks skipped, and saves the profile
            ' again under the path for that name.
            If QBCompanySelectedFromFormAR Is Nothing OrElse QBCompanySelectedFromFormAR.Length = 0 Then
                s = "QBOE Add Company Get Files From Directory "
                fnDebug(s, 5, False, True, True, False, "")
                sAR = GetFilesFromDirectory(ProdPath, OAuthProfileFnPattern, SearchOption.TopDirectoryOnly, sAR2, pOutReason)
                QBCompanySelectedFromFormAR = VB6CopyArray(sAR2)
                If sAR Is Nothing Then
                    ReDim QBCompanySelectedFromFormAR(0)
                Else
                    i = i
                End If

                ' At least one slot is ensured so the last-slot write below has an index to use.
                If QBCompanySelectedFromFormAR.Length = 0 Then
                    ReDim QBCompanySelectedFromFormAR(0)
                End If
                QBCompanySelectedFromFormAR(QBCompanySelectedFromFormAR.Length - 1) = QBCompanyName

                aIIFImporterM.FormMain.cboCompanyCurr.Items.Clear()
                For Each c As String In QBCompanySelectedFromFormAR
                    If c = "" Then Continue For
                    aIIFImporterM.FormMain.cboCompanyCurr.Items.Add(c)
                Next
                aIIFImporterM.FormMain.cboCompanyCurr.SelectedText = QBCompanyName
                ' The last combo entry is selected, matching the name placed last in the array.
                aIIFImporterM.FormMain.cboCompanyCurr.SelectedIndex = aIIFImporterM.FormMain.cboCompanyCurr.Items.Count - 1
                OAuthProfileFFn = ProdPath & MakeCleanFileName(QBCompanyName, "\/:*?""<>|", "_") & "_" & OAuthProfileFn
                QBAPIV3Cl.OAuthProfileFFn = OAuthProfileFFn
                If My.Computer.FileSystem.FileExists(OAuthProfileFFn) Then
                    i = i
                Else
                    i = i
                End If

                If Not QBAPIV3Cl.saveProfileToDisk(OAuthProfileFFn, False, "", pOutReason) Then
                    pOutReason = "Unable to save profile to disk for " & QBCompanyName & " file=" & OAuthProfileFFn & " " & pOutReason
                    aIIFImporterM.FormMain.lblMsg.Text = pOutReason

                    DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, True, False, True, True)
                    GoTo AddCompDoneB
                End If
                aIIFImporterM.FormMain.lblMsg.Text = QBCompanyName & " Added to Company Names "
                fnDebug(aIIFImporterM.FormMain.lblMsg.Text, 5, False, True, True, False, "")

            Else
                ' Array.IndexOf compares strings with case, unlike the uppercased combo scans, so
                ' the name is appended to both array and combo only when no exact match exists.
                i = Array.IndexOf(QBCompanySelectedFromFormAR, QBCompanyName)
                If i < 0 Then
                    ReDim Preserve QBCompanySelectedFromFormAR(QBCompanySelectedFromFormAR.Length)
                    QBCompanySelectedFromFormAR(QBCompanySelectedFromFormAR.Length - 1) = QBCompanyName
                    aIIFImporterM.FormMain.cboCompanyCurr.Items.Add(QBCompanyName)
                End If
            End If
AddCompDone:

            ' Names are written one per line with CRLF separators, in array order.
            aIIFImporterM.FormMain.cboCompanyCurr.Text = QBCompanyName
            TheFFN = ProdPath & "CompanyNames.dat"
            If IO.File.Exists(TheFFN) Then
                fnDebug("QBOE Add Company killing " & TheFFN, 5, False, True, True, False, "")
                Kill(TheFFN)
            End If
            File.WriteAllText(TheFFN, Join(QBCompanySelectedFromFormAR, vbCrLf))

            If QBAPIV3Cl.OAuthProfileFFn = "" Then
                s = "QBOE Add Company aqb.Oauth Profile FFn is nothing this project ffn=" & OAuthProfileFFn
                fnDebug(s, 5, False, True, True, False, "")
            End If
            ' The profile path comes back from QBAPIV3Cl, which may differ from the one built in
            ' this function.
            OAuthProfileFFn = QBAPIV3Cl.OAuthProfileFFn
            ' dbPath holds only a file name, because RenameFile takes a new name without a folder;
            ' the rename runs only when the current profile path does not already end with it.
            dbPath = MakeCleanFileName(QBCompanyName, "\/:*?""<>|", "_") & "_" & OAuthProfileFn
            If Not OAuthProfileFFn.EndsWith(dbPath) Then
                s = "QBOE Add Company renaming " & OAuthProfileFFn & " to " & dbPath
                fnDebug(s, 5, False, True, True, False, "")
                My.Computer.FileSystem.RenameFile(OAuthProfileFFn, dbPath)
            End If
            ' Both copies of the path are reset to the expected full path so later code uses the
            ' renamed file.
            OAuthProfileFFn = ProdPath & MakeCleanFileName(QBCompanyName, "\/:*?""<>|", "_") & "_" & OAuthProfileFn
            QBAPIV3Cl.OAuthProfileFFn = OAuthProfileFFn

            QBOEAddCompany = True
        Catch ex As Exception
            ' The reason combines Err.Number, the exception message and, when there is one, the
            ' inner exception message.
            pOutReason = "QuickBooks Online Add Company Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            ' When MyTesting is set, Stop breaks into the debugger before the error is reported.
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
AddCompDoneB:
        ' MainComplete is set True on every exit, including failures and cancels, and the result
        ' and reason are logged.
        MainComplete = True  ' New company comes on line
        s = "QuickBooks OE Add Company Exit " & QBOEAddCompany & " " & pOutReason
        fnDebug(s, 5, False, True, True, False, "")
    End Function


End Module
