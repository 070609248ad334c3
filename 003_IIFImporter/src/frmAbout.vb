' Shows an About window with build, registration, folder and QB details, and lets the user browse,
' select and open the program's log and data files. frmAbout_Load fills the labels from shared
' globals. DoShowFiles then points each list in the filErrDebug array at its folder, and the tab
' chosen earlier through Logical_Form_Load is selected. The date check box and test buttons narrow
' the list patterns through DoShowFilesByDate. Selecting an entry enables cmdOpen, which launches
' every selected file. StartSysInfo uses GetKeyValue to find the System Information tool in the
' registry and run it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmAbout
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Start tab selected at the end of frmAbout_Load; it must be set through Logical_Form_Load
    ''' before the form loads, otherwise it stays 0.
    ''' </summary>
    Public TabNo As Integer

#Region "Win API declarations for SysInfo (which is a MS Internal Tool, not MS Windows 32 APi info"
    '- Registry Locations
    Const HKEY_LOCAL_MACHINE As Int32 = &H80000002
    Const READ_CONTROL As Int32 = &H20000
    Const KEY_QUERYValue As Int16 = &H1
    Const KEY_SETValue As Int16 = &H2
    Const KEY_CREATE_SUB_KEY As Int16 = &H4
    Const KEY_ENUMERATE_SUB_KEYS As Int16 = &H8
    Const KEY_NOTIFY As Int16 = &H10
    Const KEY_CREATE_LINK As Int16 = &H20
    ''' <summary>
    ''' Sums to 63 plus &amp;H20000, that is 131135. GetKeyValue opens keys with KEY_QUERYValue
    ''' alone.
    ''' </summary>
    Const KEY_ALL_ACCESS As Double = KEY_QUERYValue + KEY_SETValue + KEY_CREATE_SUB_KEY + KEY_ENUMERATE_SUB_KEYS + KEY_NOTIFY + KEY_CREATE_LINK + READ_CONTROL

    '- Registry Key ROOT Types
    Const ERROR_SUCCESS As Int16 = 0
    Const REG_SZ As Int16 = 1                      ' Unicode nul terminated string
    Const REG_DWORD As Int16 = 4                   ' 32-bit number

    ''' <summary>
    ''' Fallback registry location holding only the folder, to which StartSysInfo appends
    ''' MSINFO32.EXE.
    ''' </summary>
    Const gREGKEYSYSINFOLOC As String = "SOFTWARE\Microsoft\Shared Tools Location"
    Const gREGVALSYSINFOLOC As String = "MSINFO"
    ''' <summary>
    ''' Primary registry location whose PATH value is the full path of the tool.
    ''' </summary>
    Const gREGKEYSYSINFO As String = "SOFTWARE\Microsoft\Shared Tools\MSINFO"
    Const gREGVALSYSINFO As String = "PATH"

    Private Declare Function RegOpenKeyEx Lib "advapi32" _
 Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
    Private Declare Function RegQueryValueEx Lib "advapi32" _
     Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer
    Private Declare Function RegCloseKey Lib "advapi32" (ByVal hKey As Integer) As Integer

#End Region

    ''' <summary>
    ''' Walks every list box in filErrDebug and hands each selected file to ShellExecute, so several
    ''' files across several lists can be opened in one click.
    ''' </summary>
    Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
        Dim lb As VB6.FileListBox
        Dim i As Short
        Dim s, sOpenFFn As String

        For Each lb In filErrDebug
            For i = 0 To lb.Items.Count - 1
                If lb.GetSelected(i) = True Then
                    s = SlashAdd((lb.Path)) & lb.Items(i)
                    sOpenFFn = s

                    ' Splits on backslashes so only the last segment, the file name, can be
                    ' renamed. For example, "C:\P\Err1.log" becomes "C:\P\~Err1.log".
                    sAR = Split(s, "\")
                    sarCnt = UBound(sAR)
                    If sarCnt > -1 Then
                        sOpenFFn = Join(sAR, "\")
                        ' Copies only when the list's pattern (not the file name) contains "Err",
                        ' so "Tr*.Log" entries in the same list are copied too. Names already
                        ' starting with "~" are opened directly, which keeps copies from being
                        ' copied again.
                        If sAR(sarCnt) <> "" AndAlso Not sAR(sarCnt).StartsWith("~") AndAlso lb.Pattern.Contains("Err") Then
                            sAR(sarCnt) = "~" & sAR(sarCnt)
                            sOpenFFn = Join(sAR, "\")
                            ' The error log is closed before the copy and reopened in append mode
                            ' after it, so the copy is made while the program is not holding the
                            ' log open; the copy is what gets opened.
                            CloseErrLog()
                            My.Computer.FileSystem.CopyFile(s, sOpenFFn, True)
                            OpenErrLog("APPEND", True, True, "", "")
                        Else
                            L = L
                        End If
                    End If

                    retB = ShellExecute(0&, vbNullString, sOpenFFn, vbNullString, LorveTorExePath, SW_SHOWNORMAL)
                End If
            Next i
        Next
    End Sub

    ''' <summary>
    ''' Opens the support page in the default browser, with a query string naming the product and
    ''' carrying the level text and number taken from pvLevelsAR and thisPV.
    ''' </summary>
    Private Sub cmdHelpSupport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelpSupport.Click
        Dim Extra As String

        Extra = "?prod=IIFImporter" & "&ver=" & pvLevelsAR(thisPV) & "&extra=39A" & CStr(thisPV) & "203BE"
        retB = ShellExecute(0&, vbNullString, "https://www.support-site.example/Support.php/" & Extra, vbNullString, LorveTorExePath, SW_NORMAL)

    End Sub
    ''' <summary>
    ''' When checked, lists 0 and 1 are narrowed to files carrying the picked date. When unchecked,
    ''' their default patterns are restored.
    ''' </summary>
    Private Sub cmdShowDate_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdShowDate.CheckStateChanged
        Dim s As String

        If cmdShowDate.CheckState = System.Windows.Forms.CheckState.Checked Then
            B = DoShowFilesByDate(filErrDebug(0), CStr(dtpSelect.Value), s)
            B = DoShowFilesByDate(filErrDebug(1), CStr(dtpSelect.Value), s)
        Else
            filErrDebug(0).Pattern = "Debug*.log"
            filErrDebug(1).Pattern = "Err*.log;Tr*.Log"
        End If
    End Sub

    Private Sub cmdSysInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSysInfo.Click
        StartSysInfo()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Buttons come in pairs per list: Index \ 2 picks the list and an even Index selects all
    ''' entries, an odd one clears them. For example, Index 3 clears every entry of filErrDebug(1).
    ''' </summary>
    Private Sub cmdSelClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelClear.Click
        Dim Index As Short = cmdSelClear.GetIndex(eventSender)
        Dim ss, ss2 As Short
        Dim SI As Boolean = Index Mod 2 = 0

        ss2 = Index \ 2
        For ss = 0 To filErrDebug(ss2).Items.Count - 1
            filErrDebug(ss2).SetSelected(ss, SI)
        Next
    End Sub

    ''' <summary>
    ''' Records two enabled states for inspection, stops in the debugger, then forces fraBase(1) on.
    ''' </summary>
    Private Sub cmdTest2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest2.Click
        B = cmdTest.Enabled
        B2 = fraBase(1).Enabled
        System.Diagnostics.Debugger.Break()
        fraBase(1).Enabled = True
    End Sub

    ''' <summary>
    ''' Same as the check box handler but also covers list 6, which gets its own two-part default
    ''' pattern.
    ''' </summary>
    Private Sub DoCheckDates()
        Dim s As String

        If cmdShowDate.CheckState = System.Windows.Forms.CheckState.Checked Then
            B = DoShowFilesByDate(filErrDebug(0), CStr(dtpSelect.Value), s)
            B = DoShowFilesByDate(filErrDebug(1), CStr(dtpSelect.Value), s)
            B = DoShowFilesByDate(filErrDebug(6), CStr(dtpSelect.Value), s)
        Else
            filErrDebug(0).Pattern = "Debug*.log"
            filErrDebug(1).Pattern = "Err*.log;Tr*.Log"
            filErrDebug(6).Pattern = "LorveTorDownload*.txt*.log;LorveTorDownload*.tdt"
        End If
    End Sub
    ''' <summary>
    ''' Any selection change in any list enables cmdOpen and paints it green (OLE colour &amp;HFF00
    ''' is pure green in BGR order).
    ''' </summary>
    Private Sub filErrDebug_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles filErrDebug.SelectedIndexChanged
        Dim Index As Short = filErrDebug.GetIndex(eventSender)

        cmdOpen.Enabled = True : cmdOpen.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
    End Sub
    ''' <summary>
    ''' Accepts a tab only when it is below TabCount - 1, so the last tab is never chosen. With 5
    ''' tabs, 0 to 3 pass and 4 is rejected with a reason. Negative values are not checked.
    ''' </summary>
    Public Function Logical_Form_Load(Optional ByVal pTabNo As Integer = 0, Optional ByRef pOutReason As String = "") As Boolean

        If pTabNo < (SSTab1.TabCount - 1) Then
            TabNo = pTabNo : Logical_Form_Load = True
        Else
            pOutReason = "Invalid Tab No " & pTabNo & " max is " & (SSTab1.TabCount - 1) : Logical_Form_Load = False
        End If
    End Function
    Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim l As Short
        Dim s As String

        On Error GoTo ErrHandler


        lblMsg.Text = ""
        lblOrgWarning.Text = ""

        Text = "About " & My.Application.Info.Title

        lblVersion.Text = "Build " & My.Application.Info.Version.ToString
        lblTitle.Text = My.Application.Info.Title
        lblDescription.Text = My.Application.Info.Title
        lblCompany.Text = My.Application.Info.CompanyName & vbCrLf & "www.support-site.example" & vbCrLf & "Contact: info@support-site.example"
        LblCopyright.Text = My.Application.Info.Copyright

        lblOSCountry.Text = OSCountry

        For Each lblCtl In Me.lblWorkingFolder
            lblCtl.Text = ProdPath
        Next
        lblExeFolder.Text = AppPath
        ' Compares case-insensitively after SlashAdd, so a missing trailing backslash on AppPath
        ' does not by itself trigger the warning.
        If UCase(SlashAdd(AppPath)) <> UCase(LorveTorProdExePath) Then
            lblExeFolder.ForeColor = System.Drawing.Color.Red
            lblExeFolder.Font = VB6.FontChangeBold(lblExeFolder.Font, True)
            lblExeFolder.Text = lblExeFolder.Text & " WARNING. This is not the normal folder"
        End If

        txtRegisteredOrg.Text = RegisteredOrg
        txtRegisteredOwner.Text = RegisteredOwner
        If txtRegisteredOrg.Text = "" Then lblMsg.Text = lblMsg.Text & "Registered Org is blank "
        If txtRegisteredOwner.Text = "" Then lblMsg.Text = lblMsg.Text & "Registered Owner is blank "
        lblDateFormat.Text = RegistryDateFormat

        ' Hides the QB frame and skips every QB label, including the country comparison.
        If NotUsingQB Then fraQBInfo.Visible = False : GoTo JustRest

        lblQBCompName.Text = QBCompanyName
        On Error Resume Next
        lblQBCountry.Text = qbCountry
        If _ippRealmOAuthProfile IsNot Nothing Then
            lblQBRealmId.Text = _ippRealmOAuthProfile.realmId.ToString()
        End If

        If HostResponse IsNot Nothing Then
            lblQBProductName.Text = HostResponse.ProductName
            lblQBVer.Text = HostResponse.MajorVersion & "." & HostResponse.MinorVersion

            If HostResponse.IsAutomaticLogin IsNot Nothing Then
                lblQBIsUnattended.Text = HostResponse.IsAutomaticLogin
            Else
                lblQBIsUnattended.Text = "Not Defined in Host Resp"
            End If
        End If
        lblOSCountry.Text = OSCountry
        ' Flags a mismatch only when both countries are known; the assignment replaces any
        ' blank-field messages added above.
        If qbCountry <> OSCountry And qbCountry <> "" And OSCountry <> "" Then
            lblQBCountry.ForeColor = System.Drawing.Color.Red
            lblOSCountry.ForeColor = System.Drawing.Color.Red
            lblMsg.Text = "Countries not the same"
        End If
JustRest:
        ' Organisation names rejected as the registered organisation. The match below is exact and
        ' case-insensitive, and it stops at the first hit.
        BadRegisteredOrgAR = Split("Microsoft,Microsoft Corporation,Dell,HP,Hewlett-Packard,Hewlett-Packard Company,Gateway,Toshiba,Rackspace", ",")

        s = UCase(RegisteredOrg)
        If s = "" Then
            ' A blank organisation jumps past the name check and overwrites lblMsg.
            lblMsg.Text = "Invalid Windows Register Organization is blank" : GoTo Rest
        Else
            For l = 0 To UBound(BadRegisteredOrgAR)
                If s = UCase(BadRegisteredOrgAR(l)) Then
                    lblOrgWarning.Text = "Invalid Organization=" & RegisteredOrg : Exit For
                End If
            Next l
        End If
Rest:
        DoShowFiles("")
        If _ippRealmOAuthProfile IsNot Nothing Then
            lblQBAuthExpDate.Text = _ippRealmOAuthProfile.expirationDateTime
        End If

        ' Lists only files whose names end with OAuthProfileFn in the product folder; the pattern
        ' is set before Path.
        filAuth.Pattern = "*" & OAuthProfileFn
        filAuth.Path = ProdPath

        SSTab1.SelectedIndex = TabNo

        SetPVEnables(Me, Me.ToolTip1, "for testing", True, False, False, "internal use")

        fraBase(1).Enabled = True

ExitHere:
        Exit Sub

ErrHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "frm About Load Err=" & Ern & " " & Erd
        ' While MyTesting is on, execution stops and Resume retries the failing line. Otherwise
        ' the error is reported and the load ends.
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL " & Msg, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
        Resume ExitHere
    End Sub

    Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
        B = DoShowFilesByDate(filErrDebug(0), CStr(dtpSelect.Value), "")
        B = DoShowFilesByDate(filErrDebug(1), CStr(dtpSelect.Value), "")
    End Sub

    ''' <summary>
    ''' For each ";"-separated part of the pattern, the text before the first "_" (or, failing that,
    ''' the first "*") is kept. Then "_" plus the date up to its next "_" and a "*" are added, and
    ''' the extension parts after the first "." are kept. If GetDateTimeString returns "X_Y",
    ''' "Err*.log" becomes "Err_X*.log". Running again on that finds the "_" first, so the date is
    ''' replaced rather than stacked. Returns True if any part was rewritten.
    ''' </summary>
    Private Function DoShowFilesByDate(ByRef pFLB As VB6.FileListBox, Optional ByRef pDateStr As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim B As Boolean
        Dim mAppDateFile As Object

        Dim l, Tester, k As Short
        Dim s, s1 As String
        mAppDateFile = frmMain.filFind
        s = pFLB.Pattern

        sAR2 = Split(s, ";")
        sar2Cnt = UBound(sAR2)
        If sar2Cnt > -1 Then
            For k = 0 To sar2Cnt
                sAR = Split(sAR2(k), ".")
                sarCnt = UBound(sAR)

                Tester = InStr(sAR2(k), "_")
                ' Parts with neither "_" nor "*" pass through unchanged.
                If Tester = 0 Then Tester = InStr(sAR2(k), "*")
                If Tester > 0 Then
                    s1 = "_" & GetDateTimeString(pDateStr, Nothing, "", Nothing)
                    ' Searches from position 2 to skip the leading "_" added above, keeping only
                    ' the first field of the date string.
                    l = InStr(2, s1, "_")
                    If l > 0 Then s1 = Trim(VB.Left(s1, l - 1))
                    s = VB.Left(sAR2(k), Tester - 1)
                    sAR(0) = s & s1 & "*"
                    sAR2(k) = Join(sAR, ".")
                    B = True
                End If
            Next
            s = Join(sAR2, ";")
            ' Drops a trailing ";" so the list box never receives an empty pattern part.
            If VB.Right(s, 1) = ";" Then
                s = VB.Left(s, Len(s) - 1)
            End If
            pFLB.Pattern = s
        End If
        Tester = Tester
        Return B
    End Function

    ''' <summary>
    ''' Points every list at ProdPath first, then moves lists 2, 4 and 5 to their own folders;
    ''' errors are skipped so one bad path does not stop the rest.
    ''' </summary>
    Private Function DoShowFiles(Optional ByRef pDateStr As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim FLb As VB6.FileListBox

        On Error Resume Next

        For Each FLb In filErrDebug
            FLb.Path = ProdPath
            ' Prefixes the folder to whatever tooltip the list already has.
            ToolTip1.SetToolTip(FLb, "Files in " & FLb.Path & " " & ToolTip1.GetToolTip(FLb))
        Next

        FLb = filErrDebug(2) : FLb.Path = MapPath
        ToolTip1.SetToolTip(FLb, "Files in " & FLb.Path & " " & ToolTip1.GetToolTip(FLb))
        FLb = filErrDebug(4) : FLb.Path = XMLPath
        ToolTip1.SetToolTip(FLb, "Files in " & FLb.Path & " " & ToolTip1.GetToolTip(FLb))
        FLb = filErrDebug(5) : FLb.Path = SQLPath
        ToolTip1.SetToolTip(FLb, "Files in " & FLb.Path & " " & ToolTip1.GetToolTip(FLb))

        RemoveTabPages(SSTab1, False)

        Return True
    End Function
    ''' <summary>
    ''' Prefers the full executable path from the primary key. It then falls back to the folder key,
    ''' but only if MSINFO32.EXE exists there. Any failure, including a failed Shell, ends in the
    ''' same message.
    ''' </summary>
    Public Sub StartSysInfo()
        Dim SysInfoPath As String

        On Error GoTo Error_Handler

        ' Try To Get System Info Program Path\Name From Registry...
        If GetKeyValue(HKEY_LOCAL_MACHINE, gREGKEYSYSINFO, gREGVALSYSINFO, SysInfoPath) Then
            ' Try To Get System Info Program Path Only From Registry...
        ElseIf GetKeyValue(HKEY_LOCAL_MACHINE, gREGKEYSYSINFOLOC, gREGVALSYSINFOLOC, SysInfoPath) Then
            ' Validate Existance Of Known 32 Bit File Version
            If (Dir(SysInfoPath & "\MSINFO32.EXE") <> "") Then
                SysInfoPath = SysInfoPath & "\MSINFO32.EXE"
                ' Error - File Can Not Be Found...
            Else
                GoTo Error_Handler
            End If
            ' Error - Registry Entry Can Not Be Found...
        Else
            GoTo Error_Handler
        End If

        Call Shell(SysInfoPath, vbNormalFocus)

        Exit Sub
Error_Handler:

        MsgBox("System Information Is Unavailable At This Time", MsgBoxStyle.OkOnly)

    End Sub

    ''' <summary>
    ''' Reads one value into KeyVal and returns True on success. A failed open or query returns
    ''' False with KeyVal set to "". The key is closed on both paths.
    ''' </summary>
    Public Function GetKeyValue(ByRef KeyRoot As Int32, ByRef KeyName As String, ByRef SubKeyRef As String, ByRef KeyVal As String) As Boolean
        Dim i As Int32                                           ' Loop Counter
        Dim rc As Int32                                          ' Return Code
        Dim hKey As Int32                                        ' Handle To An Open Registry Key
        Dim KeyValType As Int32                                  ' Data Type Of A Registry Key
        Dim tmpVal As String                                     ' Tempory Storage For A Registry Key Value
        Dim KeyValSize As Int32                                  ' Size Of Registry Key Variable

        '------------------------------------------------------------
        ' Open RegKey Under KeyRoot {HKEY_LOCAL_MACHINE...}
        '------------------------------------------------------------
        rc = RegOpenKeyEx(KeyRoot, KeyName, 0, KEY_QUERYValue, hKey) ' Open Registry Key

        If (rc <> ERROR_SUCCESS) Then GoTo GetKeyError          ' Handle Error...

        ' The buffer is 1024 characters; RegQueryValueEx overwrites KeyValSize with the number of
        ' bytes it actually wrote.
        tmpVal = New String(vbNullChar, 1024)                   ' Allocate Variable Space
        KeyValSize = 1024                                       ' Mark Variable Size

        '------------------------------------------------------------
        ' Retrieve Registry Key Value...
        '------------------------------------------------------------
        rc = RegQueryValueEx(hKey, SubKeyRef, 0, KeyValType, tmpVal, KeyValSize) ' Get/Create Key Value

        If (rc <> ERROR_SUCCESS) Then GoTo GetKeyError          ' Handle Errors

        ' Trims at KeyValSize, dropping the last character when it is the terminator. For example,
        ' a size of 5 for "C:\X" plus terminator leaves "C:\X".
        If (Asc(Mid(tmpVal, KeyValSize, 1)) = 0) Then            ' Win95 Adds Null Terminated String...
            tmpVal = VB.Left(tmpVal, KeyValSize - 1)            ' Null Found, Extract From String
        Else                                                    ' WinNT Does NOT Null Terminate String...
            tmpVal = VB.Left(tmpVal, KeyValSize)                ' Null Not Found, Extract String Only
        End If
        '------------------------------------------------------------
        ' Determine Key Value Type For Conversion...
        '------------------------------------------------------------
        Select Case KeyValType                                  ' Search Data Types...
            Case REG_SZ                                         ' String Registry Key Data Type
                KeyVal = tmpVal                                     ' Copy String Value
            Case REG_DWORD                                      ' Double Word Registry Key Data Type
                ' Walks the bytes from last to first, so the little-endian DWORD's hex digits come
                ' out most significant first, and appends them to KeyVal. Other value types leave
                ' KeyVal as passed in.
                For i = Len(tmpVal) To 1 Step -1                ' Convert Each Bit
                    KeyVal = KeyVal + Hex(Asc(Mid(tmpVal, i, 1))) ' Build Value Char. By Char.
                Next
                KeyVal = VB6.Format("&h" + KeyVal, "")          ' Convert Double Word To String
        End Select

        GetKeyValue = True                                      ' Return Success
        rc = RegCloseKey(hKey)                                  ' Close Registry Key
        Exit Function                                           ' Exit

GetKeyError:      ' Cleanup After An Error Has Occured...
        KeyVal = ""                                             ' Set Return Val To Empty String
        GetKeyValue = False                                     ' Return Failure
        rc = RegCloseKey(hKey)                                  ' Close Registry Key
    End Function


    ''' <summary>
    ''' Opens Explorer at the executable folder. The path is quoted so spaces survive, and errors
    ''' are ignored.
    ''' </summary>
    Private Sub lblExeFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblExeFolder.Click
        Dim s As String

        On Error Resume Next

        s = WinDir & "\Explorer.exe /e, " & Chr(34) & AppPath & Chr(34)

        retB = Shell(s, vbNormalFocus)

    End Sub
    ''' <summary>
    ''' Opens Explorer at whatever folder the clicked label shows, which frmAbout_Load set to
    ''' ProdPath.
    ''' </summary>
    Private Sub lblWorkingFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblWorkingFolder.Click
        Dim Index As Short = lblWorkingFolder.GetIndex(eventSender)
        Dim s As String

        On Error Resume Next

        s = WinDir & "\Explorer.exe /e, " & Chr(34) & lblWorkingFolder(Index).Text & Chr(34)

        retB = Shell(s, vbNormalFocus)

    End Sub

End Class
