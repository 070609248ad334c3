' Runs the main window's start-up: it prepares controls and logs, reads saved settings in several
' passes, checks licensing and trial dates, connects to the accounting system named by AccntAP,
' loads lists and settings forms, then acts on any command-line request. Control runs top to
' bottom in one Try block, and GoTo jumps to LoadCaption, LoadOthrForms, LoadSkip, LoadMonitor and
' LabEnd skip stages when a check fails or a run ends. Shared module state such as thisPV,
' pvTrial, qbCountry, MyDate, retB and MyCommand is set and read by the helpers, so the call order
' matters.
Imports System.Data.OleDb
Imports System.IO
Imports DevDefined.OAuth
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Newtonsoft.Json

Imports QBOAuth2AccessToken   '2/22/24 VB2017 starting unused vars

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Form Load handler that drives the whole start-up. An exception anywhere in the body is
    ''' reported by the single Catch below. The Exit Sub statements inside the Try leave without
    ''' reaching LabEnd, so the cursor reset and the completion log there are not run on those
    ''' paths.
    ''' </summary>
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim bbregOrg As String
        Dim bret As Boolean
        ' x is handed to most helpers below as a message buffer, and its final text is written to
        ' the completion log at LabEnd.
        Dim x As String = ""
        Dim ar() As String
        Dim blnok As Boolean
        Dim DateMonAgo As Date
        Dim MyMessage As String
        Dim vErrorCode As Integer
        Dim noframework As Boolean
        Dim vi As Integer
        Dim vRC As Integer
        ' Declared here so that the Catch on the temporary-file delete further down can reuse it.
        Dim ex As Exception
        Dim labIIFFolderPath As String
        Dim RegOrgTitle As String
        Dim CountryCode As String
        Dim qbCountryPrefix As String
        Dim fiC As String
        Dim picC As String
        Try

            ' WhereAT is shared state that records the current start-up stage; it is updated
            ' before each major step.
            WhereAT = "Load 3584"
            ' An empty ProdPath means the program's base start-up has not run yet, so MainMod is
            ' called first to set it up before anything here reads ProdPath.
            If ProdPath = "" Then
                WhereAT = "Load 3586"
                'Splash
                MainMod()
            End If
            WhereAT = "Load 3588"
            CreateCtlCollection(Me, -3)

            WhereAT = "Load 3591"
            DesignerExtension()


            WhereAT = "Load 3593"

            Dim isTesting As Boolean

            isTesting = MyTesting
            ' The two drag-and-drop hint labels are shown only when the form accepts dropped
            ' files.
            lblDragDrop1.Visible = AllowDrop
            lblDragDrop2.Visible = AllowDrop
            SplashSetCtl(ProdPath, My.Forms.frmSplash.lblWorkingFolder)

            ' Keeps a shared reference to this form's status label so that other code can write
            ' progress text to it.
            lblMsgCurr = lblMsg

            BackOutReset(200)

            ' In testing mode, extra test and maintenance buttons are shown; in normal runs they
            ' stay as the designer left them.
            If MyTesting Then
                cmdTest.Visible = True
                cmdQueryTest.Visible = True
                cmdDeletes.Visible = True
                cmdSpecial.Visible = True
            End If
            lblWorkingFolder.Text = "Double Click to explore Working Folder=" & ProdPath
            lblMsg.Text = "Starting up and establishing connection to " & AccntAP & ". Please wait. Build " & AppVer

            ' The navigation panel is placed exactly over the tab control so that the two can
            ' share the same area.
            pnlNavigate.Top = SSTab1.Top
            pnlNavigate.Left = SSTab1.Left
            lblAd.Text = ""

            ' Outside testing, some tab pages are removed from SSTab1 before the first tab is
            ' selected.
            If Not MyTesting Then
                RemoveTabPages(SSTab1, False)
            End If
            lblCopyRight.Text = My.Application.Info.Copyright
            SSTab1.SelectedIndex = 0
            ' Saves the base title with the build number before SetUpCaption and later steps add
            ' more text to it.
            OrigCaption = Me.Text & " Bld " & AppVer

            WhereAT = "Load 3631"
            mnuCacheControl.Enabled = False
            If Not MyTesting Then

                mnuInternalSettings.Visible = False
            End If

            ' MyDate keeps only the text before its first "-" so that CDate can parse it. For
            ' example, "D-extra" becomes "D". If the remaining text is not a date, CDate throws
            ' and the outer Catch reports the error.
            If MyDate <> "" Then

                vi = MyDate.IndexOf("-")
                If (vi > -1) Then
                    MyDate = Microsoft.VisualBasic.Left(MyDate, vi)
                End If
                ' A date that is still in the future clears the trial flag and sets thisPV to 9,
                ' the same level that later enables the folders-file button and company list.
                If Today < CDate(MyDate) Then
                    pvTrial = False
                    thisPV = 9
                Else
                    DateMonAgo = Today
                    If Date.FromOADate(DateMonAgo.ToOADate() + 15) > CDate(MyDate) Then
                        MsgBox("Program will expire on " & MyDate & " contact support@vendor.example ")
                    End If
                End If
            End If


            WhereAT = "Load 3650"

            ' If the ignored-columns setup fails, start-up stops only in testing mode; normal runs
            ' carry on.
            If Not LoadIgnoreCols() Then
                vi = vi
                If MyTesting Then
                    Exit Sub
                End If
            End If

            fnDebug("Load Command =" & MyCommand, 5, False, True, True, False, "")
            ' The delete-day settings go through Val, as the IPP log lines below do, which turns
            ' empty or non-numeric text into 0.
            vRC = DeleteOldFiles(WorkPath, "Debug*.log", CShort(Val(FormSettingsBase.txtDeleteDaysDebugErr.Text)), "", False, 50, 10, 0, 0, 0, 0, "")
            ' All three log patterns in WorkPath and the "+LorveTor.*" files in ProdPath use the
            ' error-log day count, while Debug*.log uses the debug day count.
            vRC = DeleteOldFiles(WorkPath, "Err*.log", CShort(Val(FormSettingsBase.txtDeleteDaysErrLog.Text)), "", False, 50, 10, 0, 0, 0, 0, "")
            vRC = DeleteOldFiles(WorkPath, "IIFImporter*.log", CShort(Val(FormSettingsBase.txtDeleteDaysErrLog.Text)), "", False, 50, 10, 0, 0, 0, 0, "")
            vRC = DeleteOldFiles(ProdPath, "+LorveTor.*", CShort(Val(FormSettingsBase.txtDeleteDaysErrLog.Text)), "", False, 50, 10, 0, 0, 0, 0, "")

            ' Drops one trailing backslash so that Directory.EnumerateFiles gets a plain folder
            ' path. For example, "D:\Prod\" becomes "D:\Prod".
            Dim tmpParentPath As String
            tmpParentPath = OSCommon.ProdPath
            If tmpParentPath.EndsWith("\") Then
                tmpParentPath = Microsoft.VisualBasic.Left(tmpParentPath, Len(tmpParentPath) - 1)
            End If
            ' Checks for leftover "~" temporary files first, because VB's Kill raises an error
            ' when no file matches its pattern; the Try around Kill ignores any remaining failure,
            ' such as a locked file.
            Dim Dir_Has_Files As Boolean = Directory.EnumerateFiles(tmpParentPath, "~*.*", SearchOption.TopDirectoryOnly).Any
            If Dir_Has_Files Then
                Try
                    Kill(OSCommon.ProdPath & "~*.*")
                Catch ex
                End Try

            End If

            ' Request, response and trace files are pruned only when an IPP log folder is
            ' configured. They use the debug day count.
            If OSCommon.IPPLogPath <> "" Then

                '2/22/24 VB2017 starting
                vRC = DeleteOldFiles(OSCommon.IPPLogPath, "Request*.txt", CShort(Val(FormSettingsBase.txtDeleteDaysDebugErr.Text)), "", False, 50, 10, 0, 0, 0, 0, "")
                vRC = DeleteOldFiles(OSCommon.IPPLogPath, "Response*.txt", CShort(Val(FormSettingsBase.txtDeleteDaysDebugErr.Text)), "", False, 50, 10, 0, 0, 0, 0, "")
                vRC = DeleteOldFiles(OSCommon.IPPLogPath, "SDKTrace*.log", CShort(Val(FormSettingsBase.txtDeleteDaysDebugErr.Text)), "", False, 50, 10, 0, 0, 0, 0, "")
            End If

            ' These calls pass a fixed 370 in the position where the calls above pass the
            ' configured delete days, for backup files in the executable folder and in ProdPath.
            vRC = DeleteOldFiles(OSCommon.LorveTorProdExePath, "*.bak", 370, "", False, 50, 10, 0, 0, 0, 0, "")
            vRC = DeleteOldFiles(ProdPath, "*_*ini.BAK", 370, "", False, 50, 10, 0, 0, 0, 0, "")

            SplashSetCtl("Initializing", Nothing)

            ' Empties the price-level collections so that stale entries are not reused when lists
            ' are loaded again later.
            CollectionClear(PriceLevelItemCollection)
            CollectionClear(PriceLevelCollection)

            ' Each country entry starts with a two-letter code followed by spaces. Later code
            ' takes the code from the text before the first space, or compares the first two
            ' characters. The blank first entry stands for no country selected.
            cboQBCountry.Items.Clear()
            cboQBCountry.Items.Add("")
            cboQBCountry.Items.Add("US   United States")
            cboQBCountry.Items.Add("CA   Canada")
            cboQBCountry.Items.Add("UK   United Kingdom")
            cboQBCountry.Items.Add("AU   Austriala")
            cboQBCountry.Items.Add("NZ   New Zealand")
            cboQBCountry.Items.Add("SN   Singapore")

            ' Loads the other forms before the first ReadIni, so that settings stored on them are
            ' available to the checks that follow.
            LoadOtherFormsB4ReadINI()


            ' An empty setting falls back to "11000" before it is passed on to
            ' SetIE8KeyforWebBrowserControl.
            If FormSettingsBase.txtQBOIEVer.Text = "" Then
                FormSettingsBase.txtQBOIEVer.Text = "11000"
            End If
            SetIE8KeyforWebBrowserControl("", FormSettingsBase.txtQBOIEVer.Text, x)


            ' Records the online-edition checkbox state before ReadIni can change it.
            OriginalchkOnlineEdition = chkOnlineEdition.CheckState
            vi = 20
            ' The array is sized to 21 slots and then filled with 9 control names. tnCounter ends
            ' at 9 and is stepped back to 8, so ReDim Preserve trims the array to exactly those 9
            ' entries.
            ReDim ar(vi)
            Dim tnCounter As Integer
            tnCounter = 0
            ar(tnCounter) = "chkOnlineEdition"
            tnCounter = tnCounter + 1
            ar(tnCounter) = "cboCountry"
            tnCounter = tnCounter + 1
            ar(tnCounter) = "chkAllowUnattended"
            tnCounter = tnCounter + 1
            ar(tnCounter) = "txtQB*"
            tnCounter = tnCounter + 1
            ar(tnCounter) = "chkDontUseIncludedElements"
            tnCounter = tnCounter + 1
            ar(tnCounter) = "chkFileMappingEnabled"
            tnCounter = tnCounter + 1
            ar(tnCounter) = "txtFileMappingFFn"
            tnCounter = tnCounter + 1
            ar(tnCounter) = "cboZeroTaxItem"
            tnCounter = tnCounter + 1
            ar(tnCounter) = "optStop*"
            tnCounter = tnCounter + 1

            tnCounter = tnCounter - 1

            ReDim Preserve ar(tnCounter)
            ' This first pass reads only the listed controls, including wildcard groups such as
            ' "txtQB*" and "optStop*". The later calls that pass Nothing read the rest of the
            ' form's settings.
            blnok = ReadIni(Me, False, True, ar, False, "")
            ' Takes the code from the text before the first space. For example, for "UK   United
            ' Kingdom", InStr returns 3, so Left(…, 2) gives "UK".
            If cboQBCountry.Text <> "" Then
                qbCountry = cboQBCountry.Text

                vi = InStr(qbCountry, " ")
                If vi > 0 Then
                    qbCountry = Trim(Microsoft.VisualBasic.Left(qbCountry, vi - 1))
                End If
            End If

            ' File mapping needs unattended operation, so enabling it also turns that option on.
            If chkFileMappingEnabled.Checked Then
                chkAllowUnattended.Checked = True
            End If
            ' The online edition switches AccntAP to QBOE, so every later message names the online
            ' service.
            If chkOnlineEdition.Checked Then
                DoingQBOE = True
                AccntAP = QBOE
            End If

            If qbCountry = "CA" OrElse (qbCountry = "CA" AndAlso cboQBCountry.Text = "") Then
                DoSalesTax = False
            End If
            fnDebug("Load - Do Sales Tax set to " & DoSalesTax & " Countries " & cboQBCountry.Text & "/" & qbCountry, 5, False, True, True, False, "")

            '9/1/21
            If FormInternal.chkDontUseIncludedElements.Checked OrElse DoingQBOE Then
                IncludeRetElNOTSupported = True
            End If

            QBCompFile = ""
            ' An unattended open needs level 7 or higher. The company file path is the folder text
            ' joined directly to the file name, because SlashAdd is applied to txtQBPth only
            ' further down.
            If chkAllowUnattended.Checked AndAlso thisPV >= 7 Then
                QBCompFile = txtQBPth.Text & txtQBFn.Text
                If QBCompFile <> "" Then
                    ' A missing company file is reported as critical, then all settings are read
                    ' so that a later save keeps them, and Load exits.
                    If Not My.Computer.FileSystem.FileExists(QBCompFile) Then
                        Msg = "File not found and cannot be opened." & vbCrLf & QBCompFile
                        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                        blnok = ReadIni(Me, False, True, Nothing, False, "")
                        Exit Sub
                    End If
                End If
            End If


            ' With a registered organisation, the Windows registry owner is checked first, and the
            ' anti-piracy setup runs only if that check passes. Either outcome is only logged
            ' here.
            If RegisteredOrg <> "" Then
                If IsWindowsRegOwnerGood(Nothing, x) Then
                    fnDebug("Main Load Check 1111 " & pvTrial & " " & thisPV, 5, False, True, True, False, "")
                    If SetUpAndDOAntiPiracy(RegisteredOrg, False, x) Then
                        vi = vi
                    Else
                        fnDebug("Main Load Check 1111 B " & pvTrial & " " & thisPV, 5, False, True, True, False, "")
                    End If
                Else
                    fnDebug("Main Load 1111 C - Register Org not good " & RegisteredOrg, 5, False, True, True, False, "")
                End If
            End If
            ' When multi-company setup fails, retB decides what happens next. -9000 ends the load.
            ' 2 reruns the anti-piracy setup with an empty organisation, and a pass at level 9
            ' jumps straight to loading the other forms, skipping the connection and trial checks.
            If Not DoMultiCompanySetup(x) Then
                vi = vi
                If retB = -9000 Then

                    GoTo LabEnd
                End If
                If retB = 2 Then
                    bbregOrg = ""
                    fnDebug("Main Load Check 2222 " & pvTrial & " " & thisPV, 5, False, True, True, False, "")
                    If Not SetUpAndDOAntiPiracy(bbregOrg, True, x) Then
                        fnDebug("Main Load Check 2222 B " & pvTrial & " " & thisPV, 5, False, True, True, False, "")
                        GoTo LabEnd
                    Else
                        If thisPV = 9 Then
                            GoTo LoadOthrForms
                        End If
                    End If
                End If
            End If
            bbregOrg = ""
            fnDebug("Main Load Check 3333 " & pvTrial & " " & thisPV, 5, False, True, True, False, "")
            ' A failed anti-piracy check here only disables the tab control; start-up continues.
            If Not SetUpAndDOAntiPiracy(bbregOrg, False, x) Then
                SSTab1.Enabled = False
                fnDebug("Main Load Check 3333 B " & pvTrial & " " & thisPV, 5, False, True, True, False, "")
            End If

            If Not DoCommandArgs(False, True, x) Then
                vi = vi
            End If


            'We will probably open a company if unattended
            retB = 0

            '11/28/07 important
            If Not QBOpen(QBCompFile, "", True, False, "", False, True, x) Then
                fnDebug("Main Load QuickBooks not opened " & QBCompFile, 5, False, True, True, False, "")

                ' Without a connection, importing is blocked by disabling the Go button and the
                ' file list.
                cmdGO.Enabled = False
                filIIF.Enabled = False

                If retB = 2 Then
                    ' Read all of this form's settings, as the missing-file exit above does, so a save keeps them.
                    blnok = ReadIni(Me, False, True, Nothing, False, "")
                    GoTo LabEnd
                End If


                ' Even without a connection, a registered organisation that matches an entry in
                ' MyRegOrgAR, ignoring case, is raised to level 9.
                RegOrgTitle = UCase(RegisteredOrg)
                If RegOrgTitle <> "" Then
                    For vi = 0 To UBound(MyRegOrgAR)
                        If RegOrgTitle = UCase(MyRegOrgAR(vi)) Then
                            thisPV = 9
                            Exit For
                        End If
                    Next

                End If

            End If

            WhereAT = "Load 4193 " & MyDate
            My.Forms.frmSplash.Show()
            If MyTesting AndAlso (Not isSandBox) Then
                If qbCompanyName <> "" Then
                    ' In testing against a non-sandbox connection, execution breaks into the
                    ' debugger unless the company name contains LORVETOR.
                    If Not qbCompanyName.ToUpper.Contains("LORVETOR") Then Stop
                End If
            End If

            ' The logoff setting is in minutes and the timer value is in milliseconds. For
            ' example, 15 gives 15 × 60000 = 900000.
            TimerIdleLogoff = FormSettingsBase.nupQBLogoff.Value * 60000 '.Minutes * 60 * 1000
            If QBOpened Then
                ' The idle-logoff timer runs only when connected, outside testing, and with a
                ' logoff time above zero.
                If Not MyTesting AndAlso TimerIdleLogoff > 0 Then
                    tmrLogoff.Enabled = True
                Else
                    tmrLogoff.Enabled = False

                End If
            Else
                WhereAT = "Load 4208 " & MyDate
                ' When not connected, the connect screen is shown. If it fails, all settings are
                ' read and the load ends.
                If Not BringUpConnectScreen(x) Then
                    ' Read all of this form's settings, as the missing-file exit above does, so a save keeps them.
                    blnok = ReadIni(Me, False, True, Nothing, False, "")
                    GoTo LabEnd
                End If
            End If

            WhereAT = "Load 4212 " & MyDate
            If pvTrial Then
                If MyDate <> "" Then
                    ' When MyDate contains a "-" and is not a valid date as it stands, it is cut
                    ' to the text before the "-", and both forms are logged.
                    vi = MyDate.IndexOf("-")
                    If vi > -1 Then
                        If Not IsDate(MyDate) Then

                            Dim MyNewDate As String
                            MyNewDate = Microsoft.VisualBasic.Left(MyDate, vi)

                            fnDebug("Load My New Date=" & MyNewDate & " My Date=" & MyDate & " i=" & vi, 5, False, True, True, False, "")
                            MyDate = MyNewDate
                        End If

                    End If
                    WhereAT = "Load 4222 " & MyDate
                    If Today >= CDate(MyDate) Then
                        If DateAdd(DateInterval.Day, 15, Today) < CDate(MyDate) Then
                            MsgBox("Program expired on " & MyDate & " contact support@vendor.example ")
                        End If
                    End If
                End If
            End If

            WhereAT = "Load 4223 " & MyDate
            fnDebug("Main Load Check 6666 " & pvTrial & " " & thisPV & " " & AaaTeXEXEPath & "IIFImporter", 5, False, True, True, False, "")
            ' A failed anti-piracy check at this point leaves the form usable only as "Ready but
            ' …": the tabs are disabled, MainComplete is set, and the load jumps to LabEnd.
            If Not SetUpAndDOAntiPiracy("", True, x) Then
                fnDebug("Main Load Check 6666 B " & pvTrial & " " & thisPV, 5, False, True, True, False, "")
                SSTab1.Enabled = False
                lblMsg.Text = "Ready but " & lblMsg.Text
                MainComplete = True

                GoTo LabEnd
            Else
                SSTab1.Enabled = True
            End If
            fnDebug("Main Load Check LorveTor file " & pvTrial & " " & thisPV, 5, False, True, True, False, "")
            If pvTrial AndAlso My.Computer.FileSystem.FileExists(AaaTeXEXEPath & "AaaTeXIIF.sys") Then

                fnDebug("Main Load LorveTor file found ", 5, False, True, True, False, "")

            End If
            ' A trial with no days left disables the tabs, shows an expiry message, and sets
            ' thisPV below zero so that every later thisPV > 0 check fails. Only the branch with
            ' no MyDate closes the splash form.
            If pvTrial AndAlso iTrialDaysLeft <= 0 Then

                SSTab1.Enabled = False
                If (MyDate <> "") Then
                    MsgBox("Program trial expired on " & MyDate & " Please activate from the Help, Activate menu above after purchase. Please purchase a subscription from the Help, Buy/Subscribe me menu. ")
                Else
                    lblMsg.Text = "No trial days left. Please activate from the Help, Activate menu above after purchase. Please purchase a subscription from the Help, Buy/Subscribe me menu."
                    MsgBox(lblMsg.Text)
                    FormSplash.Timer1.Enabled = False
                    FormSplash.Close()
                End If

                thisPV = -312
            End If
            WhereAT = "Load 4260"
            ' An end date earlier than two days from today is treated as expired. For example, an
            ' end date of tomorrow is less than today+2, so the tabs are disabled and the load
            ' jumps to LoadCaption, skipping country matching and list loading.
            If (MyDate <> "") Then
                If CDate(MyDate) < DateAdd(DateInterval.Day, 2, Today) Then
                    fnDebug("Program expired " & pvTrial & " " & thisPV, 5, False, True, True, False, "")
                    MsgBox("Program Expired ")
                    SSTab1.Enabled = False

                    GoTo LoadCaption
                End If
            End If
            WhereAT = "Load 4266"
            If thisPV >= 9 Then
                cmdProcessFoldersFile.Enabled = True
            End If

            ' A trial that is not connected may still switch the online-edition option.
            If Not QBOpened Then
                If pvTrial Then
                    chkOnlineEdition.Enabled = True
                End If
            End If

            fnDebug("Program continuing " & pvTrial & " " & thisPV, 5, False, True, True, False, "")


            ' Reads all of the form's settings, then takes the debug level from them. Val turns
            ' empty text into 0, so the empty case is reset to 5.
            blnok = ReadIni(Me, False, True, Nothing, False, "")
            DebugLevel = CShort(Val(FormSettingsBase.txtDebugLevel.Text))
            If FormSettingsBase.txtDebugLevel.Text = "" Then
                DebugLevel = 5
            End If

            CountryCode = Trim(B4DLM(Me.cboQBCountry.Text, " ", "", False, ""))

            If CountryCode <> "" Then
                qbCountry = CountryCode
            End If

            vi = Len(qbCountry)

            qbCountryPrefix = ""

            ' Selects the first combo item whose two-letter code matches the first two characters
            ' of the current text. For example, "CA" selects "CA   Canada". The prefix is kept so
            ' that it can be restored after the next ReadIni.
            If Not QBOpened Then
                lblMsg.Text = AccntAP & " is not connected"
            Else
                For vRC = 0 To CInt(cboQBCountry.Items.Count - 1)
                    If Len(cboQBCountry.Text) > 0 Then
                        If Microsoft.VisualBasic.Left(CStr(cboQBCountry.Items(vRC)), 2) = Microsoft.VisualBasic.Left(cboQBCountry.Text, 2) Then
                            cboQBCountry.SelectedIndex = vRC
                            qbCountryPrefix = Microsoft.VisualBasic.Left(CStr(cboQBCountry.Items(vRC)), 2)
                            Exit For 'whenever
                        End If
                    End If
                Next
            End If

' Also the jump target for an expired end date.
LoadCaption:
            SetUpCaption()
            SplashSetCtl("Getting Lists", Nothing)
            WhereAT = "Load 4308"

            '4. Load the Customer, Inventory, and Job lists from QuickBooks

            CountryCode = B4DLM(Me.cboQBCountry.Text, " ", "", False, "")

            If CountryCode <> "" Then
                qbCountry = CountryCode
            End If

            ' With no country at all, importing is disabled, MainComplete is set, and Load exits
            ' before any lists are loaded.
            If Len(qbCountry) = 0 Then
                Msg = "There is no Country  selected. Please select it then a restart will be required."
                retB = MsgBox(Msg, vbInformation)
                cmdGO.Enabled = False
                filIIF.Enabled = False
                MainComplete = True
                Exit Sub
            End If
            WhereAT = "Getting Lists"

            If QBOpened Then

                fnDebug("Load, prior Get Lists ", 5, False, True, True, False, "")

                ' A failed list initialisation is only logged; start-up continues.
                If Not QBInit1(x) Then
                    vi = vi
                    fnDebug("Load QuickBooks Init 1 failed " & x, 5, False, True, True, False, "")
                End If

            End If

' Also reached straight from the multi-company branch above, once the anti-piracy setup passes at
' level 9.
LoadOthrForms:

            WhereAT = "Load 4331 "
            LoadOtherForms("")

            ' Sizes both account-override arrays to one row per override combo in the settings
            ' form, with a single column each.
            vi = FormSettings.cboAccntOverride.Count - 1
            ReDim AccntOverridesTrnsTypeAR(vi, 0)
            ReDim AccntOverridesAccntIfItsAR(vi, 0)


            ' Item types offered for blank entries: empty, SERV, INVENTORY and PART.
            FormSettings.cboItemTypeBlank.Items.Clear()
            FormSettings.cboItemTypeBlank.Items.Add("")
            FormSettings.cboItemTypeBlank.Items.Add("SERV")
            FormSettings.cboItemTypeBlank.Items.Add("INVENTORY")
            FormSettings.cboItemTypeBlank.Items.Add("PART")


            SplashSetCtl("Read ini file", Nothing)
            ' Unlike the other ReadIni calls, this one passes True as its second argument.
            blnok = ReadIni(Me, True, True, Nothing, False, "")
            WhereAT = "Load Getting Classes"

            DebugLevel = CShort(Val(FormSettingsBase.txtDebugLevel.Text))
            If FormSettingsBase.txtDebugLevel.Text = "" Then

                DebugLevel = 5
            End If

            ' Reselects the country item whose code matches the prefix found while connected, in
            ' case the ReadIni above changed the combo text.
            If Len(qbCountryPrefix) > 0 Then

                For vRC = 0 To CInt(cboQBCountry.Items.Count - 1)
                    If Len(cboQBCountry.Text) > 0 Then
                        If qbCountryPrefix = Microsoft.VisualBasic.Left(CStr(cboQBCountry.Items(vRC)), 2) Then
                            cboQBCountry.SelectedIndex = vRC

                            Exit For 'whenever
                        End If
                    End If
                Next

            End If


            SplashSetCtl("Build combos", Nothing)
            ' The IIF file list falls back to Pth when it has no folder yet.
            If Len(filIIF.Path) = 0 Then
                filIIF.Path = Pth
            End If

            fnDebug("Main Load (2) filIIF.Path=" & filIIF.Path, 5, False, True, True, False, "")
            labIIFFolderPath = ""


            ' Finds the first selected file. If none is selected, the loop leaves vRC equal to the
            ' item count. For example, with 3 items and none selected, vRC ends at 3, so item 0 is
            ' selected.
            For vRC = 0 To CInt(filIIF.Items.Count - 1)
                If filIIF.GetSelected(vRC) Then
                    Exit For
                End If
            Next
            If filIIF.Items.Count >= 1 Then

                If vRC >= filIIF.Items.Count Then

                    filIIF.SetSelected(0, True)
                End If
            End If

            labIIFFolder.Text = filIIF.Path
            fnDebug("main load labiifolder=" & labIIFFolder.Text, 5, False, True, True, False, "")

            ' The folder watcher is pointed at the IIF folder only if that folder exists. If it is
            ' already raising events, raising is turned off while the path, filter and notify
            ' flags are reset, and then turned back on.
            If My.Computer.FileSystem.DirectoryExists(labIIFFolder.Text) Then
                FSW.Path = labIIFFolder.Text.Replace("\", IO.Path.DirectorySeparatorChar)
                If FSW.EnableRaisingEvents Then

                    FSW.EnableRaisingEvents = False
                    FSW.Path = labIIFFolder.Text.Replace("\", IO.Path.DirectorySeparatorChar)
                    FSW.Filter = txtPattern.Text
                    FSW.NotifyFilter = NotifyFilters.FileName Or NotifyFilters.DirectoryName Or NotifyFilters.LastAccess
                    FSW.EnableRaisingEvents = True


                    fnDebug(Me.lblMsg.Text, 5, False, True, True, False, "")


                End If

            End If

            ' The file pattern is applied to the watcher whether or not the folder exists.
            FSW.Filter = Me.txtPattern.Text

            WhereAT = "Load 4392 "
            Dim replInt As Integer
            ReplaceIt = False
            If ReplaceIt Then


                replInt = 0
                ReplaceFromAR(replInt) = qbCommon.Invoice
                ReplaceToAR(replInt) = "SALES ORDER"


                replInt += 1
                repNdx = replInt


            End If
            SetQBFiles()
            ' Ensures the company folder text ends with a separator before it is saved in qbPth.
            txtQBPth.Text = SlashAdd(txtQBPth.Text)
            qbPth = txtQBPth.Text


            If qbCommon.QBOpened Then
                ' The accounts are fetched at start-up only when account checking is on and set to
                ' use the export file.
                If chkCheckAccnts.Checked AndAlso optCheckAccntUseExportFile.Checked Then
                    GetAccounts()
                End If

                ' When the extra-whitespace option is set, the customer list is queried into
                ' CustomerCollection at start-up.
                If chkRemoveExtraWhiteSpacesIfErr.Checked Then
                    '2/10/24 Only needed until fix VB.NET 2017 Crlf and CarRet

                    qbCommon.aQBCom.CustomerQuerySub("", "", "", "", "", "", "", "", True, 500,
                        qbCommon.CustomerCollection, False, "", False, "", "", Nothing, False, "", "", False, "", Nothing, Nothing, "", False, "")
                End If
            End If


            WhereAT = "Load 4416 "
            SplashSetCtl("Setting Level", Nothing)
            SetPVEnables(Me, ToolTip1, "for testing", True, False, False, "internal use")


            lblPleaseWait.Visible = False
            cmdNavigateBrowse.Enabled = True
            WhereAT = "load back from Set pv"
            ' A failure to close the splash form is only logged and does not stop the load.
            Try
                My.Forms.frmSplash.Close()
            Catch eX2 As Exception
                Ern = Err.Number
                Erd = eX2.Message
                fnDebug("Unable to close splash form " & Ern & " " & Erd, 5, False, True, True, False, "")
            End Try

            ' Reapplies the file pattern and refreshes the list, because the folder or pattern may
            ' have changed above.
            filIIF.Pattern = txtPattern.Text
            filIIF.Refresh()



            ' The company combo is filled only at level 9 or above, and the connected company is
            ' selected only if the combo received items.
            If thisPV >= 9 Then
                PopulateCBOCompanyCurr("")

            End If


            ' Levels 1 and 2 show an edition notice. Other levels leave the notice empty, as it
            ' was cleared near the top.
            If thisPV = 1 Then
                lblAd.Text = "Lite Edition (Journal Entries Only).  Do even more types of transactions with our more advanced editions. Plain Edition also does Invoices and Bills, Standard Edition does All"
            ElseIf thisPV = 2 Then

                lblAd.Text = "Plain Edition (Journals, Invoices and Bills only).  Do even more types of transactions with our more advanced editions. Standard Edition does All."
            End If
            If qbCompanyName <> "" Then
                If thisPV >= 9 Then
                    If cboCompanyCurr.Items.Count > 0 Then
                        cboCompanyCurr.Text = qbCompanyName

                    End If
                End If
            End If

            ' Warns about a missing zero-tax item only when connected, sales tax is on, no
            ' zero-tax item is chosen, PaySalesTax is not below zero, tax warnings are not
            ' ignored, and the online edition is not in use.
            If qbCommon.QBOpened Then
                If DoSalesTax AndAlso cboZeroTaxItem.Text = "" Then
                    If qbCommon.PaySalesTax > -1 Then
                        If chkIgnoreTaxWarnings.Checked Then
                        Else
                            If Not qbCommon.DoingQBOE Then
                                'bypass no taxCode Zero Complaint
                                Msg = "Zero Sales Tax Code Missing and may be required for proper tax Calculations "
                                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                            End If
                        End If
                    End If
                End If
            End If

            If qbCommon.QBOpened Then
                ' Warns when automated sales tax is supported but not set up in the connected
                ' company.
                If BRIRORO.QBAPIV3Cl.AutomatedSalesTaxSupported Then
                    If BRIRORO.QBAPIV3Cl.AutomatedSalesTaxSetup Then
                    Else
                        Msg = "Automated sales tax has been enabled but not setup in " & AccntAP & vbCrLf & "Undesirable results and errors may occur if not corrected"
                        DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                    End If
                End If
            End If

            DoneControl.MarkDoneInActiveBol = FormSettingsBase.chkMarkDoneInActive.Checked

            ' Reads the control file only after every settings pass above, so that it acts on the
            ' final settings.
            ReadCTLFile(lblMsg.Text)

            MainComplete = True


            ' When the load ends here without a connection, command arguments are processed again.
            ' A batch companies file is then run at once, and the load may close when done; file
            ' mapping, a trial, or a level below 9 ends the load.
            If Not qbCommon.QBOpened Then


                MyMessage = ""

                Msg = "Was not connected to " & AccntAP & ". Reason unknown. Restart of the program might be required." & vbCrLf & vbCrLf
                SSTab1.SelectedIndex = 0 'DetailTab
                fnDebug("Load, Doing Command Args DoNotOpen Stuff 2", 5, False, True, True, False, "")
                If Not DoCommandArgs(False, False, "") Then
                    vi = vi
                End If
                ' For a batch companies file, the splash form is closed and all settings are read
                ' before the folders file is processed. A retB of 2 from that run ends the load.
                If MultipleQBCompanies.BatchCompaniesFileBol Then
                    My.Forms.frmSplash.Close()
                    SplashSkipBol = True
                    blnok = ReadIni(Me, False, True, Nothing, False, "")
                    If Not MultipleQBCompanies.ProcessFoldersFile(False, False, x) Then
                        If retB = 2 Then
                            GoTo LabEnd
                        End If
                    End If
                    fnDebug("Load -Completed Process Folders File ", 5, False, True, True, False, "")
                    fnDebug("Load - Batch Companies Completed  " & CloseDownWhenDoneBol & ",CloseDownWhenDoneIfNoErrorsBol" & CloseDownWhenDoneIfNoErrorsBol & ",CloseDownWhenDoneIfNoErrWarnsBol=" & CloseDownWhenDoneIfNoErrWarnsBol, 5, False, True, True, False, "")
                    ' The close rules use TheCountsAR(TCErrCntEn) for the no-errors option and both
                    ' TheCountsAR(TCErrCntEn) and TheCountsAR(TCWarnCntEn) for the no-errors-or-warnings option.
                    If CloseDownWhenDoneBol OrElse (CloseDownWhenDoneIfNoErrorsBol AndAlso (TheCountsAR(TCErrCntEn) = 0)) OrElse
                            (CloseDownWhenDoneIfNoErrWarnsBol AndAlso (TheCountsAR(TCErrCntEn) = 0) AndAlso (TheCountsAR(TCWarnCntEn) = 0)) Then

                        fnDebug("Close Down from main (2)", 5, False, True, True, False, "")

                        CloseEnd("")

                    End If
                End If
                If chkFileMappingEnabled.Checked Then

                    GoTo LabEnd
                End If
                ' A trial or a level below 9 gets a critical not-connected error and ends the
                ' load. Level 9 or above only enables the folders-file button.
                If pvTrial OrElse thisPV < 9 Then
                    vi = vi
                    DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & lblMsg.Text, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

                    GoTo LabEnd
                ElseIf Not pvTrial AndAlso thisPV >= 9 Then

                    cmdProcessFoldersFile.Enabled = True
                End If
                vi = vi
            End If


            'anything but 8.0 works but this one to make importing faster 9/21/07
            DoPVLimits()

            ' The company name becomes the current company file name, which the final status line
            ' shows.
            qbCommon.QBCompanyFileNameCurr = qbCommon.QBCompanyName

            If MyCommand <> "" Then
                If thisPV > 0 Then
                    ' InStr returns 0 when there is no "/". The "Import=" test compares the first
                    ' seven characters without regard to case.
                    vRC = InStr(MyCommand, "/")
                    ' A command with no "/" and a FileToImport imports that file and closes the
                    ' program; an "Import=<folder\pattern>" command is done below.
                    If vRC = 0 AndAlso FileToImport <> "" AndAlso UCase(Microsoft.VisualBasic.Left(MyCommand, Len("Import="))) <> UCase("Import=") Then
                        DoTheFile("")
                        fnDebug("Auto Close (FLFG)" & MyCommand, 5, False, True, True, False, "")
                        CloseEnd("")

                    ElseIf thisPV >= 5 Then

                        fnDebug("Load, Doing Command Args 1", 5, False, True, True, False, "")
                        If Not DoCommandArgs(False, False, "") Then
                            vi = vi
                        End If

                        blnok = ReadIni(Me, False, True, Nothing, False, "")

                        If ImportAllBol Then
                            ' A batch or monitor run is refused when the disposition is "don't
                            ' rename" and none of delete, move or rename-done is also set; the
                            ' load skips to LoadSkip.
                            If optDispRenameFileDont.Checked = True AndAlso Not (optDispDeleteFile.Checked OrElse optDispMoveFile.Checked OrElse optDispRenameFileDone.Checked) Then
                                Msg = "Batch importing or folder monitoring requires that the input file dispostion be set to delete or move"
                                lblMsg.Text = Msg
                                DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                GoTo LoadSkip
                            End If
                            ' Leftover "~" temporary files are cleared again before monitoring
                            ' starts.
                            tmpParentPath = OSCommon.ProdPath
                            If tmpParentPath.EndsWith("\") Then
                                tmpParentPath = Microsoft.VisualBasic.Left(tmpParentPath, Len(tmpParentPath) - 1)
                            End If
                            Dir_Has_Files = Directory.EnumerateFiles(tmpParentPath, "~*.*", SearchOption.TopDirectoryOnly).Any
                            If Dir_Has_Files Then
                                Try
                                    Kill(OSCommon.ProdPath & "~*.*")
                                Catch ex2 As Exception
                                End Try

                            End If
                            If Not DoFolderMonitor("", x) Then x = "Folder monitoring failed " & x
                            DoingMonitorRun = False
                        ElseIf DoFTPImport Then
                            lblMsg.Text = lblMsg.Text & "Doing FTP Import"
                            fnDebug(lblMsg.Text, 5, False, True, True, False, "")
                            DoingFTPRun = True
                            If Not DoCmdFTPDownloadAndImport(x) Then
                                vi = vi
                            End If

                            DoingFTPRun = False
                            If MyTesting Then
                                vi = vi
                            Else
                                CloseEnd("")

                            End If
                            DoFTPImport = False
                        ElseIf BatchCompaniesFileBol Then
                            ' For a batch companies run, a retB of 2 after a failure ends the
                            ' load; other failures are only logged.
                            If Not MultipleQBCompanies.ProcessFoldersFile(False, False, x) Then
                                If retB = 2 Then
                                    GoTo LabEnd
                                Else
                                    fnDebug("Process Folders File failed " & x, 5, False, True, True, False, "")
                                End If
                            End If

                            If Not DoingCompanies AndAlso MultipleQBCompanies.BatchCompaniesFileBol = True Then
                            End If


                        ElseIf FileToImport <> "" Then
                            If MyCommand <> "" Then
                            End If
                        End If
                        ImportAllBol = False
                        If MultipleQBCompanies.DoThisIIFFolder <> "" Then
                        End If
                        fnDebug("Load - Batch Companies Complete " & CloseDownWhenDoneBol & ",CloseDownWhenDoneIfNoErrorsBol" & CloseDownWhenDoneIfNoErrorsBol & ",CloseDownWhenDoneIfNoErrWarnsBol=" & CloseDownWhenDoneIfNoErrWarnsBol, 5, False, True, True, False, "")
                    End If
                End If
            End If
LoadSkip:
            ' The build suffix is added to the title only once, even when earlier steps already
            ' set the caption.
            If Not Me.Text.Contains("Bld") Then
                Me.Text = Me.Text & " Bld " & AppVer
            End If

            ' At level 7 or above, the status line reports ignored columns as soon as one
            ' ignored-column box is checked.
            If thisPV >= 7 Then

                For vRC = 0 To CInt(chkIgnoreColumn.Count - 1)
                    If chkIgnoreColumn(vRC).Checked Then

                        lblMsg.Text = "There are columns being ignored"
                        Exit For
                    End If
                Next
            End If

            If Not DoneControl.GetDoneArray(100, "|_|", x) Then vRC = vRC
            ' For a command run with several companies: once the current index reaches the company
            ' count, control moves to monitoring. Otherwise, it changes to the next company, and
            ' only a failed change with retB = 2 ends the load.
            If MyCommand <> "" Then
                If DoingCompanies OrElse
                    MultipleQBCompanies.CompaniesNdx > 0 Then

                    If MultipleQBCompanies.ThisCompaniesNdx >= MultipleQBCompanies.CompaniesNdx Then
                        GoTo LoadMonitor
                    ElseIf MultipleQBCompaniesB.DoChangeCompany(True, "", True, chkMultipleCompaniesRestart.Checked, "", "", x) OrElse retB <> 2 Then
                        GoTo LoadMonitor
                    End If
                    GoTo LabEnd
                End If
            End If


            If MyCommand <> "" Then
                If qbCommon.QBOpened OrElse DoingCompanies OrElse
                    MultipleQBCompanies.CompaniesNdx > 0 Then

                    If thisPV > 0 Then
                        lblMsg.Text = lblMsg.Text & ", Cmd=" & MyCommand


                        If UCase(Microsoft.VisualBasic.Left(MyCommand, Len("Import="))) = UCase("Import=") OrElse
                                FileToImport = MyCommand OrElse
                                MultipleQBCompanies.DoThisIIFFolder <> "" Then


                            ' The folder and pattern come from the command. For example,
                            ' "Import=D:\In\*.iif" gives "D:\In\*.iif". The last part, "*.iif",
                            ' becomes the pattern, and the rest, joined with its last element
                            ' blanked, gives "D:\In\" as the list folder. A DoThisIIFFolder value
                            ' overrides the folder and keeps the current pattern.
                            If UCase(Microsoft.VisualBasic.Left(MyCommand, Len("Import="))) = UCase("Import=") Then
                                labIIFFolderPath = Trim(Microsoft.VisualBasic.Mid(MyCommand, Len("Import=") + 1))
                            Else
                                labIIFFolderPath = MyCommand
                            End If
                            sAR = Split(labIIFFolderPath, "\")

                            vi = sAR.Length - 1
                            If vi < 0 Then
                                fiC = labIIFFolderPath
                            Else

                                If MultipleQBCompanies.DoThisIIFFolder <> "" Then
                                    filIIF.Path = MultipleQBCompanies.DoThisIIFFolder
                                    fiC = ""
                                Else
                                    fiC = sAR(vi)
                                    sAR(vi) = ""

                                    picC = Join(sAR, "\")
                                    filIIF.Path = picC
                                    fnDebug("Main Load (3) filIIF.Path=" & filIIF.Path, 5, False, True, True, False, "")

                                End If
                            End If
                            If fiC <> "" Then
                                filIIF.Pattern = fiC
                            End If

                            filIIF.Refresh()
                            ' Selects all listed files and clears Fn so that the Go action imports
                            ' the selection rather than a single named file.
                            DoSelectAll(True)

                            fnDebug("Load Doing Files " & filIIF.Path & "\" & fiC, 5, False, True, True, False, "")

                            Fn = ""
                            DoCmdGoClick()

                            ' With no specific company to process, the program closes after the
                            ' import. Otherwise, it moves to the next company before closing.
                            If MultipleQBCompanies.DoThisQBCompanyName = "" Then
                                CloseEnd("")

                            End If
                            If MultipleQBCompanies.ThisCompaniesNdx < MultipleQBCompanies.CompaniesNdx Then
                                'In Development 9/1/10
                                If Not MultipleQBCompaniesB.DoChangeCompany(True, "", True, chkMultipleCompaniesRestart.Checked, "", "", x) AndAlso retB = 2 Then
                                    GoTo LabEnd
                                End If
                            End If
                            CloseEnd("")
                        End If
                    End If
                End If
            End If

LoadMonitor:
            ' Live folder events are turned on only when monitoring is active, the interval text
            ' is exactly "0", the connection is open, and thisPV is above zero.
            If chkFolderMonitoringActive.Checked AndAlso txtFolderMonitoringSecs.Text = "0" Then
                If qbCommon.QBOpened AndAlso thisPV > 0 Then

                    FSW.NotifyFilter = NotifyFilters.FileName Or NotifyFilters.DirectoryName Or NotifyFilters.LastAccess
                    FSW.EnableRaisingEvents = True

                End If
            End If
            ' For a run with no command, or with an empty status, the connection is checked again
            ' and the status shows either ready with the company name, or not connected.
            If MyCommand = "" OrElse lblMsg.Text = "" Then

                If QBOpen("", "", True, False, "", False, True, "") Then
                    lblMsg.Text = "Ready for importing Build " & AppVer & " " & MyCommand & " to " & qbCommon.QBCompanyFileNameCurr
                Else
                    lblMsg.Text = "Ready but not connected to " & AccntAP & " " & lblMsg.Text
                End If
            End If 'myCommand = ""
            fnDebug(lblMsg.Text, 5, False, True, True, False, "")
            'needed for ok button press test

            If Not pvTrial AndAlso ProductMsgDate <> "" AndAlso ProductEndDate > Date.MinValue Then
                lblMsg.Text = ProductMsgDate & " " & lblMsg.Text
                If ProductMsgDate <> "" AndAlso ProductEndDate > Date.MinValue Then
                    ' Past the grace end date, or with a product status outside 0 to 10, the
                    ' product message is logged as critical and shown, and noframework is set so
                    ' that the controls are disabled below.
                    If Today > ProductEndGraceDateEnd OrElse (ProductStatus > 10 OrElse ProductStatus < 0) Then
                        noframework = True

                        WriteLog("CRITICAL" & vbTab & ProductMsgDate, False, False, "", "", "", "", "", "", "")
                        MsgBox(ProductMsgDate)
                    End If

                End If
            End If
            TheFFN = CTLPath & ActRegFn

            Dim valreg As Boolean
            valreg = My.Computer.FileSystem.FileExists(CTLPath & ActRegFn)
            ' Outside testing, when not a trial, not the sample company, not a company whose name
            ' starts with a fixed sample name, and TestCustomerNmFound is false, a missing
            ' activation file in CTLPath requires reactivation and the controls are disabled.
            If Not qbCommon.QBCompanyName.StartsWith("Harbor Street Bistro") Then

                If Not MyTesting Then
                    If Not TestCustomerNmFound Then
                        If Not pvTrial Then
                            If Not qbCommon.IsSampleCompany Then
                                If Not valreg Then
                                    noframework = True
                                    fnDebug("Load New Reg NmF=" & TestCustomerNmFound & " ActReg " & valreg, 5, False, True, True, False, "")

                                    Msg = "New Licensing requires re-activation from our Help, Activate menu above in order to function. This program will not function until Re-activated. "
                                    lblMsg.Text = Msg & lblMsg.Text
                                    WriteLog("CRITICAL" & vbTab & lblMsg.Text, False, False, "", "", "", "", "", "", "")

                                    MsgBox(Msg)
                                End If
                            End If

                        End If
                    End If
                End If
            End If

            lblNavigateFolderName.Text = labIIFFolder.Text

            ' For a UK or GB company whose zero tax code is "E" and the list has no "E", the code
            ' is changed to "Exempt".
            If qbCountry = "GB" OrElse qbCountry = "UK" Then
                If cboTaxCodeZero.Text = "E" Then
                    vi = System.Array.IndexOf(BRIRORO.QBAPIV3Cl.TaxCodeAR, "EXEMPT")
                    vErrorCode = System.Array.IndexOf(BRIRORO.QBAPIV3Cl.TaxCodeAR, cboTaxCodeZero.Text)
                    'doesnt exist so change it
                    If vi >= -1 AndAlso vErrorCode < 0 Then
                        fnDebug("Changing tax code E to Except for country " & qbCountry, 5, False, True, True, False, "")
                        cboTaxCodeZero.Text = "Exempt"
                    End If
                End If
            End If
            ' Below level 7, normal mode is forced, and expert mode is set as the inverse of
            ' normal mode.
            If thisPV < 7 Then
                'this next line forces it to standard user which is what we want
                chkNormalMode.Checked = True
            End If

            SetExpertMode(Not chkNormalMode.Checked)

            ' An exhausted trial also disables the controls. Setting pvTrial to True afterwards
            ' makes later checks treat the run as a trial.
            noframework = noframework OrElse (pvTrial AndAlso iTrialDaysLeft <= 0)
            If noframework Then

                fnDebug("Main Disabling controls ", 5, False, True, True, False, "")
                SSTab1.Enabled = False
                cmdGO.Enabled = False

                mnuEdit.Enabled = False

                mnuFolderMonitorStart.Enabled = False
                mnuFolderMonitorStop.Enabled = False

                cmdFTPDownloadAndImport.Enabled = False
                cmdFTPDownloadOnly.Enabled = False
                FTPDownloadAndImportToolStripMenuItem.Enabled = False
                FTPSettingToolStripMenuItem.Enabled = False

                cmdNavigateGo.Enabled = False
                cmdNavigateBrowse.Enabled = False
                pnlNavigate.Enabled = False


                pvTrial = True
            End If

            ' A command naming a file is imported here when the connection is open.
            If MyCommand <> "" Then

                If FileToImport <> "" Then
                    If qbCommon.QBOpened Then

                        DoCmdGoClick()

                    End If


                End If
            End If

            ' Close rules: always close; close only if the error count is zero; or close only if
            ' both the error and warning counts are zero.
            If CloseDownWhenDoneBol OrElse (CloseDownWhenDoneIfNoErrorsBol AndAlso (TheCountsAR(TCErrCntEn) = 0)) OrElse
                    (CloseDownWhenDoneIfNoErrWarnsBol AndAlso (TheCountsAR(TCErrCntEn) = 0) AndAlso (TheCountsAR(TCWarnCntEn) = 0)) Then

                fnDebug("Close Down from main", 5, False, True, True, False, "")

                CloseEnd("")

            End If

            ' The users menu is offered only when more than one OAuth2 user is stored, and the
            ' title always shows the current user.
            If Not qbCommonOAuth2.Oauth2userLO Is Nothing AndAlso qbCommonOAuth2.Oauth2userLO.Count > 1 Then
                mnuUsers.Enabled = True
                mnuUsers.Visible = True
            End If
            Me.Text = Me.Text & " via " & qbCommonOAuth2.Oauth2user

            bret = True

        Catch exMain As Exception
            ' The message adds the inner exception text when there is one, and in testing mode
            ' execution breaks into the debugger before the critical report.
            x = "main load Err=" & Err.Number & " " & exMain.Message
            If Not exMain.InnerException Is Nothing Then
                x = x & " " & exMain.InnerException.Message
            End If
            If MyTesting Then
                Dim tme As String = Microsoft.VisualBasic.Right(exMain.StackTrace, 10)

                Stop
            End If

            DoErrorsNoReturn(x, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & x & " My Date=" & MyDate, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

        End Try
' Reached after normal completion and from every GoTo LabEnd; the completion log records whether
' the body finished (bret) and the last message in x.
LabEnd:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        WhereAT = "Load Completed  My Date=" & MyDate
        fnDebug("Load Completed " & bret & " " & x, 5, False, True, True, False, "")
    End Sub

End Class
