' Sets up the form's program-wide state, loads its settings once, and runs exports and optional
' deletes for the record types checked in a list. Load and Logical_Form_Load build the control
' collection, run PopulateListOFs and read the ini settings, guarded by iniRead. Go runs DoCmdGo,
' which opens the error log, disables the controls and calls DoItFromScreen. DoItFromScreen copies
' the combo filters into shared variables through PutCBOsToVariables and dispatches each checked
' type to its export routine and then to DoDeleteByType. The methods share state through
' module-level variables such as WhereAT, retB and the The* filter fields, and retB = 2 after a
' call stops the current run early.
Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class frmMainDelExp

    ''' <summary>
    ''' Public list of ComboBox controls, reachable from outside the form.
    ''' </summary>
    Public cboCol As List(Of ComboBox)
    ''' <summary>
    ''' Declared as Object rather than Boolean; it becomes True once the ini settings have been
    ''' read, so the guarded setup in Load and Logical_Form_Load runs only once per form instance.
    ''' </summary>
    Private iniRead As Object
    Private Sub frmMainDelExp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim LogMsg As String = ""
        Try
            ' WhereAT is updated between steps so the error handlers and logs can report how far
            ' loading got before a failure.
            WhereAT = "Main Load after main "

            ' DesignerExtensions calls PopulateListOFs unconditionally, so on a first load
            ' PopulateListOFs runs twice: here, and again inside the guarded block below.
            DesignerExtensions()

            WhereAT = "Main Load after main 16 "

            ' Load and Logical_Form_Load share this guard, so whichever runs first does the setup
            ' and the other skips it.
            If Not iniRead Then

                CreateCtlCollection(Me, -3) 'need for below

                PopulateListOFs() ' create the list and other controls null

                WhereAT = "Main Load after main 19"
                ' ReadIni comes after CreateCtlCollection and PopulateListOFs because, per the
                ' comments above, the controls must already be collected before the settings are
                ' read into them.
                Call ReadIni(Me, True, True, Nothing, False, "")

                WhereAT = "Main Load after main 21"
                ' Set only after ReadIni returns, so if ReadIni throws, the flag stays unset and a
                ' later Load or Logical_Form_Load repeats the setup.
                iniRead = True
            End If

            WhereAT = "Main Load after main 24 "
        Catch exLoad As Exception
            ' The error text combines the error number, the message and any inner message; the
            ' stack trace is added only when MyTesting is set.
            LogMsg = "frmMain MyBase Load Err=" & Err.Number & " " & exLoad.Message
            If exLoad.InnerException IsNot Nothing Then LogMsg = LogMsg & " " & exLoad.InnerException.Message
            If MyTesting Then If exLoad.StackTrace IsNot Nothing Then LogMsg = LogMsg & " " & exLoad.StackTrace.ToString
            If MyTesting Then Stop
            ' The error is passed to DoErrorsNoReturn along with a Yes/No prompt that offers to
            ' continue or terminate; the same call pattern appears in every handler in this form.
            DoErrorsNoReturn(LogMsg, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & LogMsg, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Logical form (substitute for when autoclose is ignored
    ''' </summary>
    ''' <returns></returns>
    Public Function Logical_Form_Load() As Boolean
        ' Does the same guarded setup as the Load handler without DesignerExtensions, and always
        ' returns True; any failure here is not caught and goes to the caller.
        WhereAT = "Logical Form Load after main "

        If Not iniRead Then
            WhereAT = "Logical Form Load after main 36 "

            CreateCtlCollection(Me, -3) 'need for below

            PopulateListOFs() ' create the list and other controls null

            WhereAT = "Logical Form Load after main 38 "
            Call ReadIni(Me, True, True, Nothing, False, "")
            iniRead = True
        End If

        WhereAT = "Logical Form Load after main done "

        Return True
    End Function


    ''' <summary>
    ''' Initializes program-wide globals: trial flags, form arrays, the version strings, parsed
    ''' command-line arguments, the housekeeping calls, the amount arrays and an optional host URL
    ''' override. Any failure is reported through pOutReason and DoErrorsNoReturn, with WhereAT
    ''' showing which step failed.
    ''' </summary>
    Private Sub Main(Optional ByRef pOutReason As String = "")
        Dim HostName As String
        Dim PatDirName As String
        Dim ThisCommand As String
        Dim ThisExecCnt As Integer
        Dim NumForms As Integer
        Dim FormCnt As Integer
        Dim ndx As Integer

        Try
            WhereAT = "Sub Main Init"

            pOutReason = ""
            PatDirName = ""
            ' Each call starts its execution count at zero.
            ThisExecCnt = 0 ' new on 12/07/2014 each exec


            ' These are the trial defaults; the testing branch below replaces them with pvTrial
            ' False and thisPV 7. Elsewhere in the form, thisPV = 1 limits a run to one exported
            ' type.
            pvTrial = True
            thisPV = -339


            ReDim HdrRowFlds(200) 'set in change control

            ReDim pvTrialMaxAR(3)


            bPVFreeSupported = False
            ' bPVItFree copies bPVFreeSupported, so both start False here.
            bPVItFree = bPVFreeSupported 'set in change control


            'ensure it is not set on the CODE (development folder) manually

            PatDirName = My.Application.Info.DirectoryPath 'get the folder
            ' The path is upper-cased so the folder tests below are case-insensitive. Each pattern
            ' is either already upper case or wrapped in UCase.
            PatDirName = UCase(PatDirName)

            ' Running from any of these development folders turns on MyTesting and MyComputer,
            ' even when no test file is present.
            If InStr(PatDirName, "\ACCNT\CODE\") > 0 OrElse
                InStr(PatDirName, UCase("\AccntCodeSupport\")) > 0 OrElse
                    InStr(PatDirName, UCase("\AccntCodePackaging\")) > 0 Then
                MyTesting = True 'set to auto log even if testfile not present
                MyComputer = True
                If Not MyTesting Then Stop 'should be set above
            End If

            If MyTesting Then
                ' With MyTesting set, the trial defaults are lifted.
                pvTrial = False 'outside of testing
                thisPV = 7
            End If

            ' Each form array is first sized 0 to 30, which is 31 slots, and is trimmed to the
            ' number of open forms below.
            NumForms = 30    'this is the max number of forms we'll use so subscripts 0 to 30 to reserve space

            ReDim CtlCollectionAR(0 To NumForms)   'dimension the collection arrays to hold values for the forms in case of error
            ReDim FormsAR(0 To NumForms) 'set it to the size
            ReDim FormsNdxAR(0 To NumForms) 'set it to the size

            FormCnt = 0 'array for groups in case of error, the all groups created will be stored here

            ' Counts the open forms and clears one collection slot for each. For example, with 2
            ' forms open, slots 0 and 1 are cleared and FormCnt ends at 2.
            For Each FRM In My.Application.OpenForms 'clean reset, all forms closed any prior values and clear

                Call CollectionClear(CtlCollectionAR(FormCnt)) 'clear for reuse

                FormCnt = FormCnt + 1 'store in dimmed array in case of error

            Next

            ' Shrinks each array to 0..FormCnt, which is one slot more than the number of open
            ' forms counted.
            ReDim Preserve CtlCollectionAR(0 To FormCnt) 'make it size to avoid traps
            ReDim Preserve FormsAR(0 To FormCnt) 'make it size to avoid traps
            ReDim Preserve FormsNdxAR(0 To FormCnt) 'make it size to avoid traps

            ' A nonzero MinorRevision marks the build as Beta. Otherwise Beta keeps whatever value
            ' it already has.
            If My.Application.Info.Version.MinorRevision <> 0 Then

                Beta = "Beta"
            End If

            AppVer = My.Application.Info.Version.ToString & " " & Beta

            WhereAT = "Sub main AppVer "
            ThisCommand = AppVer
            ' Cuts off the "Beta" tag and trims, so only the dotted numbers are split below.
            ndx = InStr(UCase(ThisCommand), "BETA")
            If ndx > 0 Then
                ThisCommand = Trim(Strings.Left(ThisCommand, ndx - 1))
            End If

            sAR = Split(ThisCommand, ".")
            sarCnt = UBound(sAR)

            ' When there are more than two dots, the first four parts are rejoined and split
            ' again. This depends on the version string having four parts, which Version.ToString
            ' gives for a full version.
            If sarCnt > 1 Then
                PatDirName = sAR(0) & "." & sAR(1) & "." & sAR(2) & "." & sAR(3)

                sAR = Split(PatDirName, ".")
                sarCnt = UBound(sAR)

            End If

            PatDirName = ""
            For ndx = 0 To sarCnt
                PatDirName = PatDirName & Format(Val(sAR(ndx)), "0000") & "."
            Next

            If Strings.Right(PatDirName, 1) = "." Then PatDirName = Strings.Left(PatDirName, Len(PatDirName) - 1)

            ' AppVerFormat4 keeps this padded form, e.g. "0001.0002.0003.0004".
            AppVerFormat4 = PatDirName

            SignChange = 1 'deletor so +-1

            ThisCommand = Command() 'get the command line if any
            ' A command line starting with ";" leaves MyCommand at its previous value. Any other
            ' command line, including an empty one, replaces MyCommand.
            If Strings.Left(Command, 1) <> ";" Then MyCommand = Command 'if no command line then are debugging

            ' The server switch is matched anywhere in the command line, in any case.
            SystemIsServerBol = InStr(UCase(MyCommand), "/SERVER") <> 0

            ' InStr returns a position, and a nonzero position counts as True, so the "restarting"
            ' marker is removed wherever it appears. The match is case-sensitive.
            If InStr(MyCommand, "restarting") Then
                MyCommand = Replace(MyCommand, "restarting", "")
            End If

            WhereAT = "Sub main CheckPrevInst "
            ThisCommand = MyCommand
            ' Fills eight punctuation and space characters into RemoveAR and then trims the array
            ' to 0..8. rmNdx holds 8, the number of entries filled.
            ReDim RemoveAR(10)
            ndx = 0
            RemoveAR(ndx) = " " : ndx += 1
            RemoveAR(ndx) = "-" : ndx += 1
            RemoveAR(ndx) = "." : ndx += 1
            RemoveAR(ndx) = "(" : ndx += 1
            RemoveAR(ndx) = ")" : ndx += 1
            RemoveAR(ndx) = "'" : ndx += 1
            RemoveAR(ndx) = ":" : ndx += 1
            RemoveAR(ndx) = "_" : ndx += 1
            ReDim Preserve RemoveAR(ndx)
            rmNdx = ndx

            ' Splits the command line on "/" and trims each piece. For example, "x /SERVER /A"
            ' gives "x", "SERVER", "A", where element 0 is whatever came before the first slash.
            ArgAR = Split(ThisCommand, "/")
            ArgCnt = UBound(ArgAR)

            For ndx = 0 To ArgCnt
                ArgAR(ndx) = Trim(ArgAR(ndx))
            Next

            ' pvTrialMaxAR(0) takes the trial limit of 20, and element 1 is set to 300.
            pvTrialMax = 20    'number of times
            pvTrialMaxAR(0) = pvTrialMax
            pvTrialMaxAR(1) = 300

            ThisItemNdx = -9399

            IsVistaSupported = True 'good guess since most computers now can run this

            ColsAZMax = 52 'entire alphabet plus first letter doubled AA - ZZ

            ProgramFiles = "C:\Program Files\LorveTor\"


            WhereAT = "Sub main Common House keeper "

            ' Both housekeeping routines run before InputFFn is built, so that path uses whatever
            ' ProdPath they leave.
            Call CommonHousekeeper("")

            WhereAT = "Sub main House keeper "

            Call HouseKeeperFromTheDeleterQO("")

            InputFFn = ProdPath + InputFN

            Call fnDebug("Main - Select Country", 5, False, True, True, False, "")


            ' The three amount arrays are sized together from TheAmtsNdx, plus 20 extra slots, so
            ' they can be indexed in parallel.
            ReDim zTransNamesAR(TheAmtsNdx + 20)
            ReDim TheAmtsInFileAR(TheAmtsNdx + 20)
            ReDim TheAmtsThisExecAR(TheAmtsNdx + 20)


            'get from file so can change when moved
            If My.Computer.FileSystem.FileExists(ProdPath & "HostName.txt") Then
                HostName = My.Computer.FileSystem.ReadAllText(ProdPath & "HostName.txt")

                ' Host override from HostName.txt. Text containing "<" deletes the file and
                ' reports why. Text containing "/" replaces the whole URL. Any other text replaces
                ' only the AaaTeXSSLHost part of the current URL.
                If HostName <> "" Then

                    If HostName.Contains("<") Then ' clearing, set back to ""
                        pOutReason = "Kill HostName.txt " & HostName
                        Kill(ProdPath & "HostName.txt")
                    ElseIf HostName.Contains("/") Then ' set
                        AaaTeXSSLURL = HostName

                    ElseIf Not HostName.Contains("<") Then ' test adn Dev
                        AaaTeXSSLURL = AaaTeXSSLURL.Replace(AaaTeXSSLHost, HostName)
                    Else
                        pOutReason = "Invalid HostName.txt " & HostName
                    End If


                End If
            End If

            WhereAT = "Sub main returning "

        Catch exm As Exception
            ' The failure text includes WhereAT so the log shows which step of Main failed. The
            ' stack trace is always appended here, not only in testing.
            pOutReason = "frm Main Del Exp Err=" & Err.Number & " " & exm.Message & " where=" & WhereAT
            If exm.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & exm.InnerException.Message
            If exm.StackTrace IsNot Nothing Then pOutReason = pOutReason & " " & exm.StackTrace.ToString
            If MyTesting Then Stop 'get the call stack
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
        End Try

        ' Runs after the Try block, so the exit reason and the final host and URL are logged
        ' whether or not an error occurred.
        Call fnDebug("Main - Showing - exit , Reason=" & pOutReason & " host=" & AaaTeXSSLHost & " URL=" & AaaTeXSSLURL, 5, False, True, True, False, "")

    End Sub '=======================================================
    ''' <summary>
    ''' Calls PopulateListOFs; the reason it returns is kept in a local and not used.
    ''' </summary>
    Private Sub DesignerExtensions()
        Dim pOutReason As String = ""

        PopulateListOFs(pOutReason)
    End Sub

    ''' <summary>
    ''' Clears pOutReason and calls AddHandlers. Any failure is reported through DoErrorsNoReturn
    ''' instead of being thrown.
    ''' </summary>
    Private Sub PopulateListOFs(Optional ByRef pOutReason As String = "")

        pOutReason = ""

        Dim LogMsg As String

        Try

            LogMsg = ""
            AddHandlers(LogMsg)

        Catch exAdd As Exception
            pOutReason = "Populate List OFs (main) Err=" & Err.Number & " " & exAdd.Message
            If exAdd.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & exAdd.InnerException.Message
            If exAdd.StackTrace IsNot Nothing Then pOutReason = pOutReason & " " & exAdd.StackTrace.ToString
            If MyTesting Then Stop 'get the call stack
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
        End Try

    End Sub

    ''' <summary>
    ''' Sets bWorked and logs the exit state with whatever reason text the caller passed in or the
    ''' handler wrote.
    ''' </summary>
    Private Sub AddHandlers(Optional ByRef pOutReason As String = "")

        Dim bWorked As Boolean

        Dim LogMsg As String

        Try

            bWorked = True

        Catch exAdd As Exception
            pOutReason = "Add Handlers Err=" & Err.Number & " " & exAdd.Message
            If exAdd.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & exAdd.InnerException.Message
            If exAdd.StackTrace IsNot Nothing Then pOutReason = pOutReason & " " & exAdd.StackTrace.ToString
            If MyTesting Then Stop 'get the call stack
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
        End Try

        LogMsg = "Add List Of Handlers Exit " & bWorked & " " & pOutReason
        Call fnDebug(LogMsg, 5, False, True, True, False, "")
    End Sub

    Private Sub cmdGo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGO.Click
        ' All Go work happens in DoCmdGo so it can be run apart from the click event.
        DoCmdGo()
    End Sub

    ''' <summary>
    ''' Runs a Go from the screen. DoItFromScreen is called with every flag False, so pDelete is
    ''' False and no deletes are made on this path. The cleanup after the Try block always runs.
    ''' </summary>
    Private Sub DoCmdGo(Optional ByRef pOutReason As String = "")

        Dim DoingTxt As String

        Try

            DoingTxt = "Do Cmd Go Exntered "
            Call fnDebug(DoingTxt, 5, False, True, True, False, "")

            If Not ErrLogOpened Then
                ' The error log is opened in append mode, and only if it is not already open.
                Call OpenErrLog("APPEND", True, True, "", "")
            End If

            ' The clipboard is disabled when either the settings checkbox or FormMain's
            ' stop-on-none option is set.
            bClipBoardDisabled = FormSettingsBase.chkClipboardDisabled.Checked OrElse FormMain.optStopOnNone.Checked

            ' Controls are disabled for the run and re-enabled after the Try block, so they come
            ' back even when the run throws.
            Call SetCtls(False, Nothing) 'disable controls so if click on something else probably will not cause the program to like crash or do stuff

            ' An empty row start defaults to 1.
            If txtRowStart.Text = "" Then txtRowStart.Text = "1"

            RunningFileNowBol = True ' so thinks it is running from a file

            Call DoItFromScreen(False, False, False, False)

        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Do Cmd Go Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim ExLast20 = Strings.Right(ex.StackTrace, 20)
            If MyTesting Then Stop 'get the call stack
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
        End Try

        ' These steps sit outside the Try block, so the error log and SS are closed after every
        ' run, whether it succeeded or failed.
        Call CloseErrLog()
        Call CloseSS()

        Call SetCtls(True, Nothing)

        Call fnDebug("Do cmd do exit " & pOutReason, 5, False, True, True, False, "")

    End Sub

    ''' <summary>
    ''' Walks lstOptTypes in order and sends each checked type to its export routine. When pDelete
    ''' is set and pTestOnly is not, it then calls DoDeleteByType with the list that export
    ''' produced. Returns True only if it reaches the end. Exit Function and Return False both leave
    ''' the result False.
    ''' </summary>
    Private Function DoItFromScreen(Optional ByVal pDelete As Boolean = False,
                                     Optional ByVal pExtract As Boolean = False,
                                     Optional ByVal pTestOnly As Boolean = False,
                                     Optional ByVal pSelectChecked As Boolean = False,
                                     Optional ByRef pOutReason As String = "") As Boolean
        Dim TheType As String
        Dim useDateTime As Date

        Dim ChkCnt As Integer

        Dim TheTransDT As Date
        Dim TheCreatedDT As Date
        Dim TheModifiedDT As Date

        Dim DoneThisType As Boolean
        Dim DeleteList As Object

        pOutReason = ""


        Try

            ' The shared field and count buffers are re-sized at the start of each run.
            ReDim Flds(300) 'set at 1 timesok

            ReDim DeleteCntsByTypeAR(40)
            ReDim DeleteNotCntsByTypeAR(40)

            DoingQBOE = chkDoingQBOE.Checked 'clear flag


            'DoingQBOE to set above is the property gets or sets depending upon if has a value

            If Not TestIfRefreshRequired(True, "", pOutReason) Then
                ' retB = 2 after a failed refresh test ends the run before any type is processed.
                If retB = 2 Then Return False 'reauthorized now to please try again, i.e. open form if not open error messages shown
            End If

            ' Copies the combo filters into the shared The* variables before any export reads
            ' them. The Boolean result is not checked here.
            Call PutCBOsToVariables()

            DoingTrns = "" 'new serach for all items
            ''check which items to do


            If cboDateIs.Text = "" Then
                'no date type
            ElseIf cboDateIs.Text.ToUpper.Contains("NONE") Then
                'no date type
            ElseIf cboDateIs.Text.ToUpper.Contains("MOD") Then
                ' The dates set by this block are reset and set again for every type inside the
                ' loop below.
                TheModifiedDT = dtpStart.Value
            ElseIf cboDateIs.Text.ToUpper.Contains("MOD") Then
                useDateTime = dtpStart.Value
                TheTransDT = useDateTime.Date
            End If

            For ChkCnt = 0 To lstOptTypes.Items.Count - 1

                DoneThisType = False


                ' Assigning Nothing resets each Date to its default, so only the date matching the
                ' cboDateIs choice carries dtpStart's value. "Modified" and "Create" must match
                ' exactly, and Transaction only needs to start the text.
                TheTransDT = Nothing
                TheModifiedDT = Nothing
                TheCreatedDT = Nothing

                If cboDateIs.Text = "Modified" Then
                    TheModifiedDT = dtpStart.Value
                ElseIf cboDateIs.Text.StartsWith("Transaction") Then
                    TheTransDT = dtpStart.Value
                ElseIf cboDateIs.Text = "Create" Then
                    TheCreatedDT = dtpStart.Value
                End If


                TheType = lstOptTypes.Items(ChkCnt).ToString

                ' Empty entries and entries starting with "--" are skipped. These are neither
                ' exported nor counted as checked.
                If Not (TheType = "") Then

                    If (Not TheType.StartsWith("--")) Then
                        If lstOptTypes.GetItemChecked(ChkCnt) Then
                            'may want a yes all and no all buttons on the form
                            If bStop Then
                                bStopIgnore = False
                                retB = 2
                                Return False
                            End If

                            Call fnDebug("Do Exports - checked " & TheType & "/" & ChkCnt, 5, False, True, True, False, "")

                            ' Types are matched by prefix in this order, so the first prefix that
                            ' matches wins. A failed export with retB = 2 ends the whole run. Any
                            ' other failure still goes on to the delete step for that type.
                            If TheType.StartsWith("Account") Then
                                DoneThisType = True
                                If Not DoExportAccounts(",", TheCreatedDT, TheModifiedDT, "", "|", pOutReason) Then
                                    If retB = 2 Then Exit Function
                                    GoTo nxtTypeDelete
                                Else
                                    ' DeleteList is set only by the Account, Customer, Vendor,
                                    ' Invoice and Time branches, and it is not cleared between
                                    ' items. A later type that does not set it passes on the list
                                    ' from an earlier type.
                                    DeleteList = AccountRetList
                                End If
                            ElseIf TheType.StartsWith("Cust") Then
                                DoneThisType = True
                                If Not DoExportCust(",", TheCreatedDT, TheModifiedDT, "", "|", True, pOutReason) Then
                                    If retB = 2 Then Exit Function
                                    GoTo nxtTypeDelete
                                Else
                                    DeleteList = CustomerRetList
                                End If
                            ElseIf TheType.StartsWith("Vend") Then
                                DoneThisType = True
                                If Not DoExportVendor(",", TheCreatedDT, Nothing, TheModifiedDT, Nothing, "", "|", False, pOutReason) Then
                                    If retB = 2 Then Exit Function
                                    GoTo nxtTypeDelete
                                Else
                                    DeleteList = VendorRetList
                                End If
                            ElseIf TheType.StartsWith("Department") Then
                                DoneThisType = True
                                If Not DoExportAccounts(",", TheCreatedDT, TheModifiedDT, "", "|", pOutReason) Then
                                    If retB = 2 Then Exit Function
                                    GoTo nxtTypeDelete
                                End If
                            ElseIf TheType.StartsWith("Class") Then 'this is QBOE Class
                                DoneThisType = True
                                If Not DoExportClasses(",", TheCreatedDT, TheModifiedDT, "", "|", pOutReason) Then
                                    If retB = 2 Then Exit Function
                                    GoTo nxtTypeDelete
                                End If
                            ElseIf TheType.StartsWith("Payment M") Then 'this is QBOE PMt
                                If Not DoExportPaymentmethods(",", TheCreatedDT, TheModifiedDT, "", "|", pOutReason) Then
                                    If retB = 2 Then Exit Function
                                    GoTo nxtTypeDelete
                                End If
                            ElseIf Trim(TheType).StartsWith("TaxC") Then
                                DoneThisType = True
                            ElseIf Trim(TheType).StartsWith("TaxR") Then
                                DoneThisType = True
                            ElseIf TheType.StartsWith("Product") Then
                                DoneThisType = True
                                If Not DoExportItems(",", TheCreatedDT, TheModifiedDT, "", "|", pOutReason) Then
                                    If retB = 2 Then Exit Function
                                    GoTo nxtTypeDelete
                                End If
                            ElseIf TheType.StartsWith("Invoice") Then
                                If Not DoExportInvoices(",", TheTransDT, TheModifiedDT, TheCreatedDT, "", "|", pOutReason) Then
                                    If retB = 2 Then Exit Function
                                    GoTo nxtTypeDelete
                                Else
                                    DeleteList = InvoiceRetList
                                End If
                            ElseIf TheType.StartsWith("Sales R") Then 'SalesRe then Receipts
                                If Not DoExportSalesReceipts(",", TheTransDT, TheCreatedDT, TheModifiedDT, "", "|", pOutReason) Then
                                    If retB = 2 Then Exit Function
                                    GoTo nxtTypeDelete
                                End If
                            ElseIf TheType.StartsWith("Estimate") Then
                                ' Ignore Estimates
                            ElseIf TheType.StartsWith("Receive Pay") Then
                                If Not DoExportReceivePayments(",", TheTransDT, TheCreatedDT, TheModifiedDT, "", "|", pOutReason) Then
                                    If retB = 2 Then Exit Function
                                    GoTo nxtTypeDelete
                                End If
                            ElseIf TheType.StartsWith("Deposit") Then
                                If Not DoExportDeposits(",", TheTransDT, TheCreatedDT, TheModifiedDT, "", "|", pOutReason) Then
                                    If retB = 2 Then Exit Function
                                    GoTo nxtTypeDelete
                                End If
                            ElseIf TheType.StartsWith("Time") Then ' QBOD only, not implemented yet export first
                                If Not DoExportTimeActivity(",", TheTransDT, TheCreatedDT, TheModifiedDT, "", "|", pOutReason) Then
                                    If retB = 2 Then Exit Function
                                    GoTo nxtTypeDelete
                                Else
                                    DeleteList = TimeActivityRetList
                                End If
                            ElseIf TheType.StartsWith("Bill") Then
                                If Not DoExportBills(",", TheTransDT, TheCreatedDT, TheModifiedDT, "", "|", pOutReason) Then
                                    If retB = 2 Then Exit Function
                                    GoTo nxtTypeDelete
                                End If
                            Else
                                ' Types with no branch only show a message and then still reach
                                ' the delete step.
                                Msg = TheType & " not yet supported"
                                LabelUpdate(lblMsg, Msg, True, False, 5, True)
                            End If

nxtTypeDelete:
                            If pDelete AndAlso Not pTestOnly Then
                                If Not DoDeleteByType(TheType, DoneThisType, DeleteList, Nothing, pOutReason) Then
                                    If retB = 2 Then Exit Function
                                    ' A delete result containing "nothing to do" ends the loop
                                    ' over the remaining types.
                                    If pOutReason.Contains("nothing to do") Then Exit For
                                End If
                            End If

                        Else
                            Call fnDebug("Do Exports - Not checked " & TheType & "/" & ChkCnt, 5, False, True, True, False, "")
                        End If

                        ' With thisPV = 1, the loop stops after the first type that leaves
                        ' DoingTrns non-empty.
                        If thisPV = 1 Then 'limited exports allowed
                            If DoingTrns <> "" Then Exit For
                        End If
                    End If
                End If

            Next ChkCnt


            ' The final message reads the totals kept at index DeletedTotalsEn of the delete count
            ' arrays.
            Msg = "Complete Deleted=" & DeleteCntsByTypeAR(DeletedTotalsEn) & " Not Deleted=" & DeleteNotCntsByTypeAR(DeletedTotalsEn)
            LabelUpdate(lblMsg, Msg, True, False, 5, True)

            ' With the all-in-one-file option checked, the records collected in RecsAllLO are
            ' written once, comma-separated, after all types are done.
            If chkAllIn1File.Checked Then
                If RecsAllLO IsNot Nothing AndAlso RecsAllLO.Count > 0 Then
                    Call WriteFile(RecsAllLO, ",", True, "")
                End If
            End If

            DoItFromScreen = True

        Catch ex As Exception
            ' Ern and Erd keep the error number and message in shared variables for other code to
            ' read.
            Ern = Err.Number
            Erd = ex.Message

            pOutReason = "Do It From Screen Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim ExLast10 = Strings.Right(ex.StackTrace, 10)
            If MyTesting Then Stop 'get the call stack
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
        End Try

    End Function

    ''' <summary>
    ''' Runs the file option. It goes on unless the refresh test fails with retB = 2. The text
    ''' TheTxns gets from TestIfRefreshRequired is then passed to DoDeleteInvoices. Of the
    ''' transaction options, only Invoice leads to a call here.
    ''' </summary>
    Private Sub cmdGOFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGoFile.Click
        ' 2/1/2010 change to new file format else skip, all done in cmd go

        Dim TheTxns As String = ""

        DoingQBOE = chkDoingQBOE.Checked 'clear flag

        'DoingQBOE to set above is the property gets or sets depending upon if has a value

        If TestIfRefreshRequired(True, "", TheTxns) OrElse retB <> 2 Then
            Call PutCBOsToVariables()

            If Not optTrnsNone.Checked Then
                If Not optTrnsDynamic.Checked Then
                    If optInvoice.Checked Then
                        Call DoDeleteInvoices(0, TheTxns)
                    ElseIf optSalesReceipt.Checked Then
                    ElseIf optSalesOrder.Checked Then
                    ElseIf optEstimate.Checked Then
                    ElseIf optCreditMemo.Checked Then
                    ElseIf optReceivePayment.Checked Then
                    ElseIf optDeposit.Checked Then
                    ElseIf optTransfer.Checked Then
                    ElseIf optBill.Checked Then
                    ElseIf optBillPayment.Checked Then
                    ElseIf optVendorCredit.Checked Then
                    ElseIf optJournalEntry.Checked Then
                    End If
                End If
            Else
                If Not optEntityNone.Checked Then
                    If Not optEntityDynamic.Checked Then
                        If optCustomer.Checked Then
                        ElseIf optEmployee.Checked Then
                        ElseIf optVendor.Checked Then
                        Else
                            'nothing yet
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies the filter combos into the shared The* text variables through GetFld. It parses each
    ''' non-empty date into its matching Dt variable and adds one line to pOutReason for each date
    ''' that fails to parse. Returns True only when no date failed.
    ''' </summary>
    Private Function PutCBOsToVariables(Optional ByRef pOutReason As String = "") As Boolean
        ' 2/1/2010 change to new file format else skip, all done in cmd go

        pOutReason = ""

        TheName = GetFld(_cboCol_1.Text)

        TheRefNoFrom = GetFld(_cboCol_2.Text)
        TheRefNoTo = GetFld(_cboCol_3.Text)
        TheDateCreatedFrom = GetFld(_cboCol_8.Text)
        TheDateCreatedTo = GetFld(_cboCol_9.Text)
        TheDateModifiedFrom = GetFld(_cboCol_6.Text)
        TheDateModifiedTo = GetFld(_cboCol_7.Text)

        'test them all so converts before validation so will sense a change

        If TheDateTxnFrom <> "" Then If Not Date.TryParse(TheDateTxnFrom, TheDateTxnFromDt) Then pOutReason &= "Invalid Date Txn from " & TheDateTxnFrom & vbCrLf
        If TheDateTxnTo <> "" Then If Not Date.TryParse(TheDateTxnTo, TheDateTxnToDt) Then pOutReason &= "Invalid Date Txn To " & TheDateTxnTo & vbCrLf

        If TheDateCreatedFrom <> "" Then If Not Date.TryParse(TheDateCreatedFrom, TheDateCreatedFromDt) Then pOutReason &= "Invalid Date Created from " & TheDateCreatedFrom & vbCrLf
        If TheDateCreatedTo <> "" Then If Not Date.TryParse(TheDateCreatedTo, TheDateCreatedToDt) Then pOutReason &= "Invalid Date Created To " & TheDateCreatedTo & vbCrLf

        If TheDateModifiedFrom <> "" Then If Not Date.TryParse(TheDateModifiedFrom, TheDateModifiedFromDt) Then pOutReason &= "Invalid Date Modified From " & TheDateModifiedFrom & vbCrLf
        If TheDateModifiedTo <> "" Then If Not Date.TryParse(TheDateModifiedTo, TheDateModifiedToDt) Then pOutReason &= "Invalid Date Modified To " & TheDateModifiedTo & vbCrLf

        ' A range given with only a From value becomes a single-value range. For example,
        ' RefNoFrom "100" with an empty To sets To to "100". Only the text is copied, so the
        ' matching To Dt variable is not updated from it.
        If TheRefNoTo = "" AndAlso TheRefNoFrom <> "" Then TheRefNoTo = TheRefNoFrom
        If TheDateCreatedTo = "" AndAlso TheDateCreatedFrom <> "" Then TheDateCreatedTo = TheDateCreatedFrom
        If TheDateModifiedTo = "" AndAlso TheDateModifiedFrom <> "" Then TheDateModifiedTo = TheDateModifiedFrom
        If TheDateTxnTo = "" AndAlso TheDateTxnFrom <> "" Then TheDateTxnTo = TheDateTxnFrom

        PutCBOsToVariables = (pOutReason = "")

        Dim LogMsg As String = "Get CBOs to Variables Exit " & PutCBOsToVariables & " " & pOutReason
        Call fnDebug(LogMsg, 5, False, True, True, False, "")
    End Function


    Private Sub lstOptTypes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstOptTypes.SelectedIndexChanged

        ' Go is enabled only while at least one type is checked, and the whole list is rescanned
        ' on each selection change.
        cmdGO.Enabled = False
        For ndx As Integer = 0 To lstOptTypes.Items.Count - 1
            If lstOptTypes.GetItemChecked(ndx) Then cmdGO.Enabled = True
        Next

    End Sub

    Private Sub cmdSaveSettings_Click(sender As Object, e As EventArgs) Handles cmdSaveSettings.Click
        ' The Static flag persists between clicks, so a second click during a save is ignored.
        ' Clicks before MainComplete is set are ignored too.
        Static bInClick As Boolean

        If Not MainComplete OrElse bInClick Then Exit Sub

        bInClick = True
        ' The button stays disabled while DoSaveSettings runs and is enabled again afterwards. If
        ' DoSaveSettings throws, the button and the flag are not reset.
        cmdSaveSettings.Enabled = False

        Call DoSaveSettings(Me)
        lblMsg.Text = "Settings Saved"

        cmdSaveSettings.Enabled = True
        bInClick = False
    End Sub
End Class
