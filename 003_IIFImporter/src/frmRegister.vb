#Region "Imports"
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Web.HttpUtility
#End Region

''' <summary>
''' Activation form with two routes: the user either types a 20-character registration code (cmdOK),
''' or activates online. Online, GetWebRegistration posts company details to a web service through
''' the embedded browser RegWB, and DoRegistration parses the two-line reply, checks status and
''' dates, clears old activation data through RemoveOld, and hands the result to DoAntiPiracy.
''' Module-level state such as thisPV, iTrialDaysLeft and pvTrial is updated along the way. The
''' fetched page passes between methods in RegisterRegPage, and a timeout is reported through
''' DidWebTimeOut.
''' </summary>
Friend Class frmRegister
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by the Load handler so that the title suffix and the test-company warning are added only
    ''' the first time Load runs for this form instance.
    ''' </summary>
    Dim iniRead As Boolean
	Dim DBStatus As String = ""
	Dim DBEndDate As Date
	Dim DBPhoneEndDate As Date
	Dim DBUpdatesEndDate As Date
    Dim TestingThrowErrSWt As Boolean        ' used to test error handling

    Const SW_SHOWNORMAL As Short = 1


    ''' <summary>
    ''' Root and handle variables passed by reference to RegOpenKey in RemoveOld.
    ''' </summary>
    Dim lngRootKey As Integer
    Dim lngKeyHandle As Integer
    ''' <summary>
    ''' Set by GetWebRegistration when the 120-second navigation limit is hit, and read by
    ''' DoRegistration to choose its wording when the reply is empty.
    ''' </summary>
    Dim DidWebTimeOut As Boolean
    ''' <summary>
    ''' Hold the body text and body HTML of the last page loaded by GetWebRegistration; the
    ''' online-activation click handler reads RegisterRegPage after a successful fetch.
    ''' </summary>
    Dim RegisterRegPage As String
    Dim RegisterHTMLPage As String

#Region "PV ENABLE"
    ''' <summary>
    ''' Edition-level numbers. VerEn is the one compared with thisPV in this form: at levels of 9 or
    ''' more, licensing uses the Windows registered organization instead of the accounting company
    ''' name.
    ''' </summary>
    Const VerEn As Short = 9
    Const cmdEn As Short = 6
    Const PerEn As Short = 7
    Const TrialEn As Short = 8
    Const pvEn As Short = 10

    Const pc1En As Short = 11
    Const pc2En As Short = 12
    Const pc3En As Short = 13
    Const pc4En As Short = 14

    Const y1En As Short = 15
    Const y2En As Short = 16

    Const j1En As Short = 3
    Const j2En As Short = 4
    Const j3En As Short = 5
    Const MinEn As Short = 20   ' min value
#End Region

#Region "Functions"

#Region "RemoveOLD"
    ' remove the old registration code if eistw.
    ' leave the new registration code so that the program can resume
    Private Function RemoveOld(ByRef pProdID As String, Optional ByRef pOutReason As String = "") As Boolean
        Const ProcName As String = "RemoveOld"
        ' The reason is cleared on entry, so a caller's old text never survives a successful run.
        pOutReason = ""
        Try
            Dim xx As String
            Dim drv As String
            Dim RetV As Integer
            Dim Key As String

            ' The file-system object is created on first use and kept in the shared SysFileObj,
            ' because GetDriveName below needs it.
            If SysFileObj Is Nothing Then SysFileObj = CreateObject("Scripting.FileSystemObject")

            fnDebug("rRO Entered ", 5, False, True, True, False, "")

            ' AntiPirFilePath is filled only when it is empty. When OsIsVista is set it comes from
            ' SafePath; otherwise it is the drive of the Windows directory, e.g. a WinDir of
            ' C:\Windows gives C:, which is passed through SlashAdd before use as a folder prefix.
            If AntiPirFilePath = "" Then
                If OsIsVista Then
                    If SafePath <> "" Then
                        AntiPirFilePath = SafePath
                    End If
                Else
                    xx = Environ("WinDir")
                    drv = SysFileObj.GetDriveName(xx)
                    drv = SlashAdd(drv)
                    AntiPirFilePath = drv
                End If
            End If
            xx = AntiPirFilePrefix & "IIFOE1.sys"
            Key = AntiPirFileFPrefixNew & "IIFOE1.sys"
            ' The file is looked up first under the newer full-prefix name and then under the
            ' older folder-plus-prefix name. If neither exists, deletion is skipped and only the
            ' registry cleanup below runs.
            If Not My.Computer.FileSystem.FileExists(Key) Then
                ' try old way
                Key = AntiPirFilePath & xx
            End If
            If Not My.Computer.FileSystem.FileExists(Key) Then
                fnDebug("FFn not found (F)", 5, False, True, True, False, "")
            Else
                ' Retries deletion of both activation files. Continue Do after a successful
                ' elevated reset is the one path that goes round again; every other failure leaves
                ' the function with its default False.
                Do
                    Try
                        ' Ern is cleared on each pass so an error code from an earlier pass does
                        ' not linger.
                        Ern = 0
                        If My.Computer.FileSystem.FileExists(Key) Then
                            fnDebug("Remove Old deleting " & Key, 5, False, True, True, False, "")
                            ' Attributes are reset to Normal before deleting, so a read-only or
                            ' hidden flag does not block DeleteFile.
                            SetAttr(Key, FileAttribute.Normal)
                            My.Computer.FileSystem.DeleteFile(Key)
                        End If

                        xx = "MSqbSystek1IIFOE1.sys"
                        Key = AntiPirFilePathNew & xx
                        If My.Computer.FileSystem.FileExists(Key) Then
                            fnDebug("Remove Old deleting " & Key, 5, False, True, True, False, "")
                            SetAttr(Key, FileAttribute.Normal)
                            My.Computer.FileSystem.DeleteFile(Key)
                        End If
                        Exit Do
                    Catch ex As Exception
                        Ern = Err.Number
                        Erd = ex.Message
                        If ex.InnerException IsNot Nothing Then
                            Erd &= " " & ex.InnerException.Message
                        End If
                        fnDebug("Remove Old Failed " & Ern & " " & Erd & " " & Key, 5, False, True, True, False, "")
                        ' An access-denied failure is handled only when the reset script exists
                        ' beside the program. The user is asked first, the script is started
                        ' elevated, and the path in Key is polled once a second for up to five
                        ' seconds.
                        If My.Computer.FileSystem.FileExists(LorveTorProdExePath & "ActivateReset.cmd") Then
                            If Erd.ToLower.Contains("access to path") Then
                                retB = MsgBox("Activation requires Windows Administrator Access (i.e password may be required) to remove old data. YES to continue", MsgBoxStyle.YesNo)
                                If retB <> MsgBoxResult.Yes Then
                                    lblMsg.Text = "Activatation Cancelled"
                                    fnDebug(lblMsg.Text, 5, False, True, True, False, "")
                                    Exit Function
                                End If
                                Dim startInfo As ProcessStartInfo = New ProcessStartInfo()
                                Dim proc As Process = New Process()

                                startInfo.UseShellExecute = True
                                startInfo.FileName = LorveTorProdExePath & "ActivateReset.cmd"
                                startInfo.WindowStyle = ProcessWindowStyle.Normal
                                ' The runas verb together with UseShellExecute makes Windows show
                                ' the elevation prompt for the script.
                                startInfo.Verb = "runas"  'run as administrator

                                lblMsg.Text = "Wait for Activation reset  "
                                lblMsg.Refresh()
                                proc = Process.Start(startInfo)

                                For I As Integer = 1 To 5
                                    DoEvents()
                                    Sleep(1000)
                                    ' Exit Do here leaves both the For loop and the enclosing
                                    ' retry loop, so a vanished file goes straight on to the log
                                    ' line and the registry cleanup.
                                    If Not My.Computer.FileSystem.FileExists(Key) Then Exit Do
                                    lblMsg.Text = "Wait for Activation reset Count=" & I
                                    lblMsg.Refresh()
                                    fnDebug(lblMsg.Text, 5, False, True, True, False, "")
                                Next

                                ' If the file is still present after five seconds, the reset
                                ' counts as failed and False is returned with the reason.
                                If My.Computer.FileSystem.FileExists(Key) Then
                                    pOutReason = "Activation cmd Failed to remove old info "
                                    lblMsg.Text = pOutReason
                                    fnDebug(pOutReason & Key, 5, False, True, True, False, "")
                                    Exit Function
                                End If
                                lblMsg.Text = "Activation continuing "
                                lblMsg.Refresh()
                                fnDebug(lblMsg.Text, 5, False, True, True, False, "")
                                ' Continue Do re-enters the Try, so both deletions are attempted
                                ' again after the reset.
                                Continue Do
                            End If

                            ' must be something else
                            pOutReason = "Activation - Remove Old has Err=" & Err.Number & " " & ex.Message
                            If ex.InnerException IsNot Nothing Then
                                pOutReason &= " " & ex.InnerException.Message
                            End If
                            If MyTesting Then
                                Stop
                            End If
                            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                                     "YES to continue, NO to terminate", MsgBoxStyle.YesNo,
                                     7, False, False, True, True)
                            Exit Function

                        End If

                        ' can't be fixed
                        pOutReason = "Activation - Remove Old has failed Err=" & Err.Number & " " & ex.Message
                        If ex.InnerException IsNot Nothing Then
                            pOutReason &= " " & ex.InnerException.Message
                        End If
                        If MyTesting Then
                            Stop
                        End If
                        DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                                     "YES to continue, NO to terminate", MsgBoxStyle.YesNo,
                                     7, False, False, True, True)
                        Exit Function
                    End Try
                Loop
                fnDebug("Remove Old 333 ", 5, False, True, True, False, "")
            End If

            Dim key2 As String

            ' When the parent key exists, the product subkey is removed under HKEY_LOCAL_MACHINE
            ' (&H80000002). A non-zero result from RegDeleteKey is only logged, so the function
            ' still returns True.
            Key = "Software\LORVETOR\"
            key2 = "Software\LORVETOR\IIFOE1"

            xx = regQuery_A_Key(&H80000002, "Software\LORVETOR\IIFOE1", "Control", True, Nothing)

            If regDoes_Key_Exist(&H80000002, Key) Then
                RetV = RegOpenKey(lngRootKey, Key, lngKeyHandle)
                RetV = RegDeleteKey(&H80000002, key2)    ' delete this
                If RetV <> 0 Then
                    fnDebug("frmR Remove Old failed on k " & RetV, 5, False, True, True, False, "")
                End If
            End If
            RemoveOld = True
            Exit Function

        Catch ex As Exception
            pOutReason = "Remove Old Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                                     "YES to continue, NO to terminate", MsgBoxStyle.YesNo,
                                     7, False, False, True, True)
            Exit Function

        End Try
    End Function

#End Region

    ''' <summary>
    ''' Opens the purchase page in the default browser through ShellExecute. When thisPV is above
    ''' zero the current edition name is added, e.g. thisPV = 2 appends "&amp;level=" plus
    ''' pvLevelsAR(2); when DoingQBOE is set a flag for the online accounting edition is added.
    ''' </summary>
    Private Sub cmdBuy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBuy.Click
        Dim ProdBuyURL As String
        Dim lvl As String = ""
        ProdBuyURL = "https://www.LorveTor.example/ZenCart/BuyProduct.php?ProdID=IIFOE1"
        If thisPV > 0 Then
            lvl = "&level=" & pvLevelsAR(thisPV)
        End If
        If DoingQBOE Then
            ProdBuyURL &= "&QBOE=T"
        End If
        ProdBuyURL &= lvl

        retB = ShellExecute(0, vbNullString, ProdBuyURL, vbNullString, ProdPath, SW_SHOWNORMAL)
    End Sub


    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        ' Any error raised while closing is ignored.
        On Error Resume Next
        Close()

    End Sub

#Region "cmdOK"
    ''' <summary>
    ''' Validates a typed code by character position and, for license type R, activates through
    ''' DoAntiPiracy. Layout: positions 3–5 hold a day number compared with xJJJ, 6 the license
    ''' type, 7 the limiter, 8 the serial type, 9 an option that must be "0", 10 a country code,
    ''' 11–14 a product prefix, and 15–16 a year compared with xYY. The Load handler's lblHelperTest
    ''' template marks the same positions.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim tempjj As Short
        Dim tempyy As Short
        Dim tempKey As String = ""
        Dim TempOpt As String = ""
        Dim SerialType As String = ""
        Dim lic As String = ""
        Dim DLimiter As String = "1"
        Dim STCountryCode As String = "0"
        ' Four-character fixed-length buffer, filled from positions 11–14 of the code.
        Dim pre As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(4)

        ' The trimmed code is also stored in the shared sRegistrationCode before any checking.
        sRegistrationCode = Trim(Me.txtRegistrationCode.Text)
        tempKey = sRegistrationCode
        pre.Value = Space(Len(pre.Value))
        Mid(pre.Value, 1, 1) = Mid(tempKey, 11, 1)
        Mid(pre.Value, 2, 1) = Mid(tempKey, 12, 1)
        Mid(pre.Value, 3, 1) = Mid(tempKey, 13, 1)
        Mid(pre.Value, 4, 1) = Mid(tempKey, 14, 1)
        lic = ""

        DLimiter = "1"
        SerialType = "T"

        ' The defaults "1", "T" and "0" stay in place when the code is too short to hold positions
        ' 7, 8 and 10; a short code then fails the length test below.
        If Len(tempKey) >= 7 Then DLimiter = Mid(tempKey, 7, 1)
        If Len(tempKey) >= 8 Then SerialType = Mid(tempKey, 8, 1)
        If Len(tempKey) >= 10 Then STCountryCode = Mid(tempKey, 10, 1)

        ' Val of the three concatenated characters, e.g. "0", "4", "5" gives 45, which must equal
        ' Val(xJJJ).
        tempjj = Val(Mid(tempKey, 3, 1) & Mid(tempKey, 4, 1) & Mid(tempKey, 5, 1))    ' fox pro interpretation
        tempyy = Val(Mid(tempKey, 15, 1) & Mid(tempKey, 16, 1))
        TempOpt = Mid(tempKey, 9, 1)
        If Val(xJJJ) <> tempjj _
            OrElse pre.Value <> "IIFOE1" _
            OrElse tempyy <> Val(xYY) _
            OrElse TempOpt <> "0" _
            OrElse Len(tempKey) <> 20 Then

            ' A 62-character entry gets its own message, separate from other wrong input.
            If Len(tempKey) = 62 Then
                retB = MyMsgBox("Invalid Code", MsgBoxStyle.OkOnly, "", Nothing, Nothing)
                Exit Sub
            End If
            retB = MyMsgBox("Invalid", MsgBoxStyle.OkOnly, "", Nothing, Nothing)
            Exit Sub
        End If

        ' Both D and R wipe the stored registry keys and activation files without asking, because
        ' DeleteRegistry and DeleteFile are called with confirmation off.
        lic = Mid(tempKey, 6, 1)    ' Standard or trial code d=demo standard,
        If lic = "D" OrElse lic = "R" Then
            DeleteRegistry("IIFOE1", False)
            DeleteFile("IIFOE1", False)
        End If

        If lic = "R" Then
            tempjj = DoAntiPiracy("IIFOE1", SerialType, STCountryCode, DLimiter, False, True, "", "", 0, Nothing, Nothing, False, False, False, "", "")

            ' A negative DoAntiPiracy result packs trial data. For -10153: the absolute value
            ' 10153 less 10000 is 153, integer division by 10 gives 15 days left, and the
            ' remainder 3 becomes thisPV.
            If tempjj < 0 Then
                tempjj = Math.Abs(tempjj)
                tempjj = tempjj - 10000
                iTrialDaysLeft = tempjj \ 10
                thisPV = tempjj - (iTrialDaysLeft * 10)
                TempOpt = " Trial Ends in " & iTrialDaysLeft & " days"
            End If

        End If


        ' The form closes whether or not activation ran; the debug line after it still logs the
        ' license letter and the trial text.
        Me.Close()
        fnDebug("cmdOK exit " & lic & " " & TempOpt, 5, False, True, True, False, "")

    End Sub
#End Region

#Region "Delete Registry"
    ''' <summary>
    ''' Deletes the product's Control entry and then the product key under Software in
    ''' HKEY_LOCAL_MACHINE. With pConfirm true, the default, the user must answer Yes first; No
    ''' returns without deleting. pProdID is joined into the key path as given.
    ''' </summary>
    Public Function DeleteRegistry(ByRef pProdID As Object, Optional ByRef pConfirm As Object = True) As Object
        If pConfirm Then
            Dim ss As String = "Confirm delete Registry Keys"
            retB = MyMsgBox(ss, MsgBoxStyle.YesNo, "", Nothing, Nothing)
            If retB = MsgBoxResult.No Then
                Exit Function
            End If
        End If
        regDelete_Sub_Key(&H80000002, "Software\LORVETOR\" & pProdID, "Control")
        regDelete_A_Key(&H80000002, "Software", "LORVETOR\" & pProdID)
    End Function
#End Region

#Region "Delete File"
    ''' <summary>
    ''' Deletes the activation file at the newer location first, then the one at the older
    ''' AntiPirFilePath location, clearing attributes so Kill is not blocked. Returns False only
    ''' when confirmation is requested and refused. AntiPirFilePath is used as it currently stands;
    ''' RemoveOld is the method in this form that fills it when empty.
    ''' </summary>
    Public Function DeleteFile(ByRef pProdID As String, Optional ByRef pConfirm As Boolean = False) As Boolean
        Const ProcName As String = "DeleteFile"

        Dim TheFName As String = ""
        Dim NewFName As String = ""


        TheFName = AntiPirFilePath & AntiPirFilePrefix & "IIFOE1.sys"

        NewFName = AntiPirFilePathNew & "MSqbSystek1IIFOE1.sys"

        If pConfirm Then
            Dim ss As String = "verify kill " & vbCrLf & TheFName & vbCrLf & NewFName
            retB = MyMsgBox(ss, MsgBoxStyle.YesNo, "", Nothing, Nothing)
            If retB = MsgBoxResult.No Then
                Return False
            End If
        End If

        If My.Computer.FileSystem.FileExists(NewFName) Then
            SetAttr(NewFName, FileAttribute.Normal)
            Kill(NewFName)
        End If

        If My.Computer.FileSystem.FileExists(TheFName) Then
            SetAttr(TheFName, FileAttribute.Normal)
            Kill(TheFName)
        End If
        Return True
    End Function
#End Region


#Region "cmdON"
    ''' <summary>
    ''' Online activation. Makes sure the accounting application is open, cleans the name, phone and
    ''' postal code in the text boxes, and validates them. It then fetches the server reply through
    ''' GetWebRegistration and passes its text to DoRegistration, whose pOutReason comes back here
    ''' in lsDecodedKey.
    ''' </summary>
    Private Sub cmdOnLineRegistration_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOnLineRegistration.Click
        Dim lsDecodedKey As String = ""
        Dim pIOI As String = ""
        RegisterRegPage = ""
        RegisterHTMLPage = ""
        fnDebug("cmdOnLine Activation Entered " & txtCompanyName.Text & "//" & txtCompanyPhone.Text & "///" & txtCompanyPostalCode.Text, 5, False, True, True, False, "")

        ' Cancel stops here, No carries on without opening the application, and Yes calls QBOpen
        ' first.
        If Not QBOpened Then
            retB = MsgBox(AccntAP & " is not opened and is required. Open it now?", MsgBoxStyle.YesNoCancel)
            If retB = MsgBoxResult.Cancel Then
                Exit Sub
            ElseIf retB = MsgBoxResult.Yes Then
                QBOpen("", "", True, False, "", False, True, "")
            End If
        End If

        WhereAT = "COLRCLICK "
        ' The inputs are trimmed in the boxes themselves, so GetWebRegistration and
        ' DoSaveRegistrationInfo later read the cleaned values.
        txtCompanyName.Text = Trim(txtCompanyName.Text)
        txtCompanyPhone.Text = Trim(txtCompanyPhone.Text)
        txtCompanyPostalCode.Text = Trim(txtCompanyPostalCode.Text)

        If CheckRequirements() = False Then
            pIOI = "failed requirements " & pIOI
        Else
            Dim RegURL As String = ""

            ' Spaces, hyphens, dots and brackets are stripped and letters upper-cased; the phone
            ' also loses asterisks. For example, "(555) 123-4567" becomes "5551234567" and "k1a
            ' 0b1" becomes "K1A0B1". GetWebRegistration repeats the same stripping when it reads
            ' the boxes.
            txtCompanyPostalCode.Text = Trim(txtCompanyPostalCode.Text.Replace(" ", ""))
            RegURL = AaaTeXSSLURL & "/LorveTorRegisterNew2.php"

            txtCompanyPhone.Text = Replace(txtCompanyPhone.Text, " ", "")
            txtCompanyPhone.Text = Replace(Replace(Replace(txtCompanyPhone.Text, "(", ""), ")", ""), "*", "")

            txtCompanyPostalCode.Text = UCase(Replace(Replace(Replace(Replace(txtCompanyPostalCode.Text, "-", ""), ".", ""), "(", ""), ")", ""))
            txtCompanyPhone.Text = UCase(Replace(Replace(Replace(Replace(Replace(txtCompanyPhone.Text, "-", ""), ".", ""), "(", ""), ")", ""), " ", ""))
            If MyTesting Then
                Stop
            End If

            WhereAT = "COLRCLICK 379 "
            If GetWebRegistration(RegURL, , , , , pIOI) Then
                ' Backslashes are removed from the reply text before it is parsed.
                pIOI = Replace(RegisterRegPage, "\", "")
                If DoRegistration(pIOI, , , lsDecodedKey) = False Then
                    WhereAT = "COLRCLICK 386 "
                    lblMsg.Text = lsDecodedKey
                    ' A 500 status in the reason replaces the raw detail with a short message.
                    If lsDecodedKey.Contains("HTTP 500") OrElse lsDecodedKey.Contains("HTTPS 500") Then
                        lblMsg.Text = "Failed to obtain info from server - 500 server error or possible corrupt input "
                    End If
                    If lsDecodedKey <> "" Then
                        ' Messages of up to 1000 characters and 20 line breaks are shown in full,
                        ' with the server's field name expanded. Longer ones are logged in full,
                        ' then cut to 1000 characters plus a "...more" marker before the message
                        ' box.
                        If Len(lblMsg.Text) <= 1000 AndAlso HowMany(lblMsg.Text, vbCrLf, "", True) <= 20 Then
                            If lblMsg.Text.Contains("Base name") Then
                                lblMsg.Text = lblMsg.Text.Replace("Base name", "Base name (QuickBooks company name)")
                            End If
                        Else
                            fnDebug(lblMsg.Text, 5, False, True, True, False, "")
                            lblMsg.Text = Strings.Left(lblMsg.Text, 1000) & vbCrLf & "...more"
                        End If
                        fnDebug(lblMsg.Text, 5, False, True, True, False, "")
                        MsgBox(lblMsg.Text)
                    End If
                Else
                    ' On success, any reason text, such as a note about an unreadable date, is
                    ' appended to the status label.
                    If lsDecodedKey <> "" Then
                        lblMsg.Text &= lsDecodedKey
                    End If
                End If
            End If
        End If
        fnDebug("cmdOnLine Activation Exit " & txtCompanyName.Text, 5, False, True, True, False, "")

    End Sub

    ''' <summary>
    ''' Tells the user and returns False at the first failing check: a sample company is open, the
    ''' name is blank, or the phone or postal code is blank. Returns True only when all checks pass.
    ''' </summary>
    Private Function CheckRequirements() As Boolean
        If IsSampleCompany = True Then
            MsgBox("Registration must be done While your company file Is opened. (Sample company Is opened)")
            Exit Function
        End If

        If txtCompanyName.Text = "" Then
            MsgBox("Company name required - this must be the same name As entered As the 'company' when your online account was created ")
            txtCompanyName.Focus()
            Exit Function
        End If

        txtCompanyPhone.Text = Trim(txtCompanyPhone.Text)
        txtCompanyPostalCode.Text = Trim(txtCompanyPostalCode.Text)

        If txtCompanyPostalCode.Text = "" OrElse txtCompanyPhone.Text = "" Then
            MsgBox("Company Phone and PostCode Required ")
            txtCompanyName.Focus()
            Exit Function
        End If

        CheckRequirements = True

    End Function
    ''' <summary>
    ''' Posts the registration fields to pTheURL through the embedded browser and waits for the page
    ''' to load. Returns True with the page text in RegisterRegPage and pOutRegPage and the HTML in
    ''' RegisterHTMLPage and pOutHTMLPage. Every failure jumps to fin and returns False with
    ''' pOutReason set; an exception is reported and also returns False.
    ''' </summary>
    Function GetWebRegistration(Optional ByVal pTheURL As String = "https://www.LorveTor.example/ZenCart/LorveTorRegistration.php",
                                Optional ByVal pAction As String = "",
                                Optional ByRef pOutRegPage As String = "",
                                Optional ByRef pOutHTMLPage As String = "",
                                Optional ByVal pDLM As String = "|||",
                                Optional ByRef pOutReason As String = "") As Boolean
        Const ProcName As String = "GetWebReg"
        ' Character set handed to makeSecurePhp for each field.
        Const NameSafeStr As String = "abcdefghijklmnopqrstuvwxyz0123456780ABCDEFGHIJLMNOPQRSTUVWXYZ|-_"
        Dim tdif As Object, StartTimer As Object
        Dim WaitTime As Object
        Dim HeaderStr As Object
        Dim RetV As Boolean
        Dim rr As Short = 0
        Dim xx As String
        WhereAT = "GWR entry "
        DidWebTimeOut = False
        RegWB.Visible = False
        Try
            Dim TitleName As String = RegWB.Name
            Dim AppPath As String = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName
            fnDebug("Get Web Reg Entered " & TitleName & " - " & AppPath, 5, False, True, True, False, "")
            Dim aURL As String
            Dim postdata As String


            ' A blank delimiter falls back to "|||". The same value is sent as the dlm field, and
            ' DoRegistration splits the reply on its own pDLM, which defaults to the same string.
            pDLM = Trim(pDLM)
            If pDLM = "" Then pDLM = "|||"

            RetV = False
            WaitTime = 1000
            RegisterRegPage = ""
            RegisterHTMLPage = ""

            WhereAT = "GWR 487 "
            lblMsg.Text = "Going to Site"
            fnDebug("Get Web Registration Going to site ", 5, False, True, True, False, "")
            Refresh()

            If pTheURL = "" Then pTheURL = "https://www.lorvetor.example/ZenCart/LorveTorRegister.php"

            aURL = ""
            postdata = ""
            postdata &= "OE"

            ' At edition level VerEn or above, or when the accounting application is not in use, a
            ' non-blank Windows registered organization replaces QBCompanyName, so it becomes the
            ' BaseName sent below.
            If thisPV >= VerEn OrElse NotUsingQB Then        ' then we don't have 100% override of the selected company- just the registration.
                If RegisteredOrg <> "" Then
                    QBCompanyName = RegisteredOrg
                End If
            End If

            ' Double hyphens are removed from the company name; a blank result stops the request
            ' before anything is sent.
            Dim BaseName As String = QBCompanyName.Replace("--", "")
            Dim QBRealmID As String = qbCommonOAuth2.QBRealmID
            If BaseName = "" Then
                lblMsg.Text = "QuickBooks Company name cannot be blank "
                pOutReason = lblMsg.Text
                MsgBox(lblMsg.Text)
                GoTo fin
            End If
            Dim zip As String = ""
            Dim phone As String = ""

            zip = UCase(Replace(Replace(Replace(Replace(txtCompanyPostalCode.Text, "-", ""), ".", ""), "(", ""), ")", ""))
            phone = UCase(Replace(Replace(Replace(Replace(Replace(txtCompanyPhone.Text, "-", ""), ".", ""), "(", ""), ")", ""), " ", ""))

            Dim CompName As String = txtCompanyName.Text
            Dim ProdID1 As String = "IIFOE1"
            Dim ProdID2 As String = ProdID1
            Dim RegOwner As String = RegisteredOwner
            Dim RegOrg As String = RegisteredOrg
            Dim Option1 As String = postdata
            WhereAT = "GWR 539 "
            ' Unless the internal form's checkbox is ticked, each field goes through makeSecurePhp
            ' with NameSafeStr and then URL escaping. With the box ticked, only the name fields
            ' are escaped, and the realm ID, product ID, zip, phone and option go as they are.
            If FormInternal.chkDontDoSpecial.Checked = False Then
                BaseName = escapeURLFld(makeSecurePhp(BaseName, NameSafeStr))
                QBRealmID = escapeURLFld(makeSecurePhp(qbCommonOAuth2.QBRealmID, NameSafeStr))
                CompName = escapeURLFld(makeSecurePhp(CompName, NameSafeStr))
                ProdID2 = makeSecurePhp(ProdID1, NameSafeStr)
                zip = escapeURLFld(makeSecurePhp(zip, NameSafeStr))
                RegOwner = escapeURLFld(makeSecurePhp(RegOwner, NameSafeStr))
                RegOrg = escapeURLFld(makeSecurePhp(RegOrg, NameSafeStr))
                phone = escapeURLFld(makeSecurePhp(phone, NameSafeStr))
                Option1 = makeSecurePhp(Option1, NameSafeStr)
            Else
                BaseName = escapeURLFld(BaseName)
                QBRealmID = qbCommonOAuth2.QBRealmID
                CompName = escapeURLFld(CompName)
                RegOwner = escapeURLFld(RegisteredOwner)
                RegOrg = escapeURLFld(RegisteredOrg)
            End If

            ' The body is form-encoded name=value pairs joined by &, in the order BaseName,
            ' compname, prodid, RealmId, RegOrg, RegOwner, key, opt, zip, phone, dlm; key is sent
            ' empty, and pAction is appended unchanged after dlm.
            aURL = "BaseName=" & BaseName &
                "&compname=" & CompName &
                "&prodid=" & ProdID2
            ' new quickbooks online info
            aURL &= "&RealmId=" & QBRealmID

            Dim key2 As String = ""

            xx = Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Timer, 2)
            If Strings.Right(postdata, 1) = "," Then postdata = Strings.Left(postdata, Len(postdata) - 1)

            aURL &= "&RegOrg=" & RegOrg &
                "&RegOwner=" & RegOwner &
                "&key=" & key2 &
                "&opt=" & Option1 &
                "&zip=" & zip &
                "&phone=" & phone &
                "&dlm=" & pDLM

            postdata = aURL & pAction
            ' Header for a form-encoded POST, passed to Navigate together with the ASCII bytes of
            ' the body.
            HeaderStr = "Content-Type: application/x-www-form-urlencoded " & vbCrLf
            aURL = pTheURL


            Dim data() As Byte
            RegWB.Visible = True
            ' ASCII encoding turns any non-ASCII character into a question mark.
            data = System.Text.Encoding.ASCII.GetBytes(postdata)
            WhereAT = "GWR 597 Nav "
            RegWB.Navigate(aURL, "", data, HeaderStr)
            StartTimer = Microsoft.VisualBasic.Timer
            ' Polls the browser once a second, pumping messages with DoEvents so the page can
            ' progress, and shows the elapsed seconds in lblMsg. After 120 seconds it sets
            ' DidWebTimeOut, clears the page text and jumps to fin.
            Do While RegWB.ReadyState <> WebBrowserReadyState.Complete

                WhereAT = "GWR Retry 605 "
                If RegWB.ReadyState = WebBrowserReadyState.Complete Then
                    Exit Do
                End If
                If WaitTime > 0 Then Sleep(WaitTime)
                DoEvents()


                If RegWB.Document Is Nothing OrElse RegWB.Document.DomDocument Is Nothing Then
                    If RegWB.Document Is Nothing Then
                        fnDebug("Get Web retry it, document is nothing, status =" & CInt(RegWB.ReadyState), 5, False, True, True, False, "")
                        lblMsg.Text = "Document was nothing, Time=" & Format(tdif, "00.00") & "secs, status=" & CInt(RegWB.ReadyState)
                        lblMsg.Refresh()
                    Else
                        fnDebug("Get Web retry it, DomDocument is nothing, status =" & CInt(RegWB.ReadyState), 5, False, True, True, False, "")
                        lblMsg.Text = "Document was nothing, Time=" & Format(tdif, "00.00") & "secs, status=" & CInt(RegWB.ReadyState)
                        lblMsg.Refresh()
                    End If
                Else
                    WhereAT = "GWR 616 " & rr
                    Dim html = RegWB.Document.DomDocument
                    rr += 1
                    ' Once the document exists, the status label is refreshed every 101 polls.
                    If rr > 100 Then
                        lblMsg.Text = "Time=" & Format(tdif, "##0.000") & ", status=" & RegWB.ReadyState
                        lblMsg.Refresh()
                        rr = 0
                    End If
                End If

                tdif = Microsoft.VisualBasic.Timer - StartTimer

                lblMsg.Text = "Nav Loop - Timer=" & Format(tdif, "#0.00 secs") & " , Status = " & RegWB.ReadyState
                If tdif > 120 Then
                    WhereAT = "GWR 631 timedif 120 "
                    DidWebTimeOut = True
                    RegisterRegPage = ""
                    RegisterHTMLPage = ""
                    Msg = "Time out attempting to register "
                    fnDebug(Msg, 5, False, True, True, False, "")
                    lblMsg.Text = Replace(Msg, vbCrLf, " ")
                    RegWB.Visible = False
                    pOutReason = lblMsg.Text
                    GoTo fin
                End If
            Loop
            Refresh()
            WhereAT = "GWR 648 "
            ' After loading, a missing document, DOM or body each produces a retry prompt through
            ' DoErrorsNoReturn and a False result.
            If RegWB.Document Is Nothing OrElse RegWB.Document.DomDocument Is Nothing Then
                If RegWB.Document Is Nothing Then
                    Msg = "Get Web Document is still nothing - please retry"
                    pOutReason = Msg
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                    GoTo fin
                End If
                Msg = "Get Web DomDocument is still nothing - please retry"
                pOutReason = Msg
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                GoTo fin
            End If
            If RegWB.Document.DomDocument.Body Is Nothing Then
                Msg = "Get Web Document body is nothing - please retry"
                pOutReason = Msg
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                GoTo fin
            End If
            ' Body HTML and innertext are reached late-bound through DomDocument, which Option
            ' Strict Off allows.
            RegisterHTMLPage = RegWB.Document.DomDocument.Body.InnerHtml
            RegisterRegPage = RegWB.Document.DomDocument.Body.innertext
            ' Browser error-page phrases found in the body are treated as a failure to connect.
            If RegisterRegPage <> "" Then
                If RegisterRegPage.Contains("The page can't be displaced") OrElse RegisterRegPage.Contains("Navigation to the webpage was canceled") Then
                    pOutReason = "Unable to connect to host"
                    lblMsg.Text = pOutReason
                    GoTo fin
                End If
            End If
            RegWB.Visible = False
            xx = ""
            WhereAT = "GWR 706 "
            ' When the visible text is empty but HTML is present, the HTML is used with its br
            ' tags turned into CRLF, keeping the line layout that DoRegistration splits on.
            If Len(RegisterRegPage) = 0 Then
                If DidWebTimeOut Then
                    xx = " Time out"
                Else
                    xx = " Not a Time out"
                    If RegisterHTMLPage <> "" Then
                        RegisterRegPage = Replace(Replace(Replace(RegisterHTMLPage, "<br>", vbCrLf), "<BR>", vbCrLf), "<br/>", vbCrLf)
                        xx &= " using HTML page "
                    End If
                End If
            End If

            fnDebug("Get Web Reg exit " & Len(RegisterRegPage) & xx, 5, False, True, True, False, "")
            pOutRegPage = RegisterRegPage
            pOutHTMLPage = RegisterHTMLPage
            ' True here means a page was read, not that registration succeeded; DoRegistration
            ' judges the content.
            RetV = True
        Catch ex As Exception
            pOutReason = "Get Web Registration Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                             "YES to continue, NO to terminate", MsgBoxStyle.YesNo,
                             7, False, False, True, True)

        End Try
fin:
        WhereAT = "GWR 732 exit "
        fnDebug("GWR, exit " & RetV & " " & pOutReason & " Realmid=" & qbCommonOAuth2.QBRealmID, 5, False, True, True, False, "")
        Return RetV
    End Function
#End Region

    ''' <summary>
    ''' After a Yes, CloseEnd("") ends the program.
    ''' </summary>
    Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
        retB = MsgBox("Are you sure you want to end the program", MsgBoxStyle.YesNo)
        If retB = MsgBoxResult.No Then
            Exit Sub
        End If

        CloseEnd("")

    End Sub

    ''' <summary>
    ''' Copies the coded key in lblKey62Coded to the clipboard. Error 521 gets a clipboard-specific
    ''' message; in testing, other errors stop, and Resume retries the failing line.
    ''' </summary>
    Private Sub cmdCopyKeyToClipBoard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopyKeyToClipBoard.Click

        On Error GoTo PError
        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(Me.lblKey62Coded.Text)

        Exit Sub

PError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Template Query Sub Err=" & Ern & " " & Erd
        If Ern = 521 Then
            Msg = "Clipboard error " & vbCrLf & Msg
            MsgBox(Msg)
        Else
            If MyTesting Then
                Stop
                Resume
            End If
            MsgBox(Msg)
        End If
        Exit Sub
    End Sub
#End Region

#Region "Form Load"
    ''' <summary>
    ''' Sets up the labels for the desktop or online edition and shows the coded key and a sample
    ''' code layout. Closes the form straight away when no accounting company is connected.
    ''' </summary>
    Private Sub frmRegister_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim tmpKey As String = ""
        lblCopyRight.Text = My.Application.Info.Copyright
        If DoingQBOE Then
            lbl4QBD.Visible = False
            lbl4QBO.Visible = True
        Else
            lbl4QBD.Visible = True
            lbl4QBO.Visible = False
        End If

        ' The form is kept hidden while it is being filled in.
        Me.Visible = False
        Me.Hide()
        RegisterRegPage = ""
        RegisterHTMLPage = ""

        lblProduct.Text = "IIFImporter"
        lblKey62Coded.Text = sKey62Coded
        ' Template of 62 dots with letters marking the fields cmdOK reads: day at 3–5, C, P and T
        ' at 6–8, v at 9, V at 10, 1234 at 11–14 and Yy at 15–16.
        tmpKey = New String("."c, 62)
        Mid(tmpKey, 9, 1) = "v"
        Mid(tmpKey, 6, 1) = "C"
        Mid(tmpKey, 7, 1) = "P"
        Mid(tmpKey, 8, 1) = "T"
        Mid(tmpKey, 10, 1) = "V"
        Mid(tmpKey, 11, 1) = "1"
        Mid(tmpKey, 12, 1) = "2"
        Mid(tmpKey, 13, 1) = "3"
        Mid(tmpKey, 14, 1) = "4"
        Mid(tmpKey, 15, 1) = "Y"
        Mid(tmpKey, 16, 1) = "y"

        Mid(tmpKey, 3, 1) = "d"
        Mid(tmpKey, 4, 1) = "a"
        Mid(tmpKey, 5, 1) = "y"

        SetPVEnables(Me, ToolTip1, "for testing", True, False, False, "internal use")
        lblHelperTest.Text = tmpKey

        If Not pvTrial Then
            lblMsg.Text = "Product is already activated"
        Else
            lblMsg.Text = ""
        End If
        lblProdID.Text = "IIFOE1"

        ' Only on the first Load of this instance, appends product, company and build to the title
        ' and warns when "TEST " appears in the upper-cased company name.
        If Not iniRead Then
            Me.Text &= " Product=IIFImporter Company=" & QBCompanyName & " Bld=" & AppVer
            iniRead = True
            Refresh()
            If InStr(UCase(QBCompanyName), "TEST ") > 0 Then
                lblMsg.Text &= " The word Test appears in the company name.  Is this the QuickBooks Company that you wish to register? Except for Diamond or Better Editions the QuickBooks CCompany is used for registration."
            End If
        End If

        ' A blank company name shows a message and closes the form before it is shown.
        If QBCompanyName = "" Then
            lblMsg.Text = AccntAP & " company is not connected to this app - Please make sure that it is connected before activating "
            MsgBox(lblMsg.Text)
            Close()
            Exit Sub
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Parses the server reply pS and, unless pCheckOnly is set, activates. pS must be two lines
    ''' split by CRLF: a header of field names, and a data line that begins with a number and a
    ''' comma, with fields separated by pDLM in both. Returns True only on the final success branch;
    ''' every failed check jumps to label 2 with pOutReason and lblMsg set.
    ''' </summary>
    Public Function DoRegistration(ByRef pS As String, Optional ByVal pCheckOnly As Boolean = False, Optional ByVal pDLM As String = "|||", Optional ByRef pOutReason As String = "") As Boolean
        Const ProcName As String = "DoRegistration"
        Dim IDX As Integer = 0
        Dim FNdx As Integer = 0
        Dim dt As String
        Dim tD As String
        Dim th As String

        Dim ppos As Short
        Dim lvlpos As Short
        Dim tDidEndpos As Short
        Dim tDPhEndpos As Short
        Dim tDUEndpos As Short
        Dim tStatuspos As Short
        Dim tOptionspos As Short
        Dim tMaxLic As Short
        Dim tNumComp As Short
        Dim tPay As String
        Dim DidDemo As Boolean
        Dim InCust As String


        Try
            fnDebug("DOR Entered DLM=" & pDLM, 5, False, True, True, False, "")
            pDLM = Trim(pDLM)
            If pDLM = "" Then pDLM = "|||"
            pOutReason = ""
            lblMsg.Text = ""
            InCust = pS
            ' An empty reply gets one of two messages, depending on whether GetWebRegistration
            ' timed out.
            If pS = "" Then
                If DidWebTimeOut Then
                    lblMsg.Text = "Activation Failure - server error 0 - no data returned from web services - TIMED OUT something may be blocking out request"
                Else
                    lblMsg.Text = "Activation Failure - server error 0 - no data returned from web services - something may be blocking the web server reply"
                End If
                pOutReason = lblMsg.Text
                GoTo 2
            Else
                If DidWebTimeOut Then
                    lblMsg.Text = "Registration via web Timed out "
                    pOutReason = lblMsg.Text
                End If
            End If
            sAR = Split(InCust, vbCrLf)
            FNdx = UBound(sAR)
            ' UBound of 1 means exactly two lines; a trailing CRLF makes three parts and fails
            ' here.
            If FNdx <> 1 Then
                lblMsg.Text = "Activation Failure - server error invalid return " & FNdx & " "
                pOutReason = lblMsg.Text & pS
                fnDebug(lblMsg.Text & pS, 9, False, True, True, False, "")
                GoTo 2
            End If
            Dim ss As String = sAR(0)
            If ss <> "" Then
                ' A header starting with "__" marks both lines as encoded, so each passes through
                ' makeInSecurePhp before splitting.
                If ss.StartsWith("__") Then
                    ss = makeInSecurePhp(ss)
                    sAR(1) = makeInSecurePhp(sAR(1))
                End If
            End If
            Flds = Split(ss, pDLM)
            iFlds = UBound(Flds)
            Dim myArr(10) As String
            Dim posArr(10) As Short
            ' Records the column of each known header name. Positions default to 0; later checks
            ' treat 0 as absent for status, dates, options, licenses and companies, while prodid
            ' and pvlevel are read from column 0 when missing.
            For IDX = 0 To iFlds
                If Flds(IDX) = "pvlevel" Then
                    lvlpos = IDX
                ElseIf Flds(IDX) = "prodid" Then
                    ppos = IDX
                ElseIf Flds(IDX) = "date_start" Then
                    FNdx = IDX
                ElseIf Flds(IDX) = "date_end" Then
                    tDidEndpos = IDX
                ElseIf Flds(IDX) = "PhoneEndDate" Then
                    tDPhEndpos = IDX
                ElseIf Flds(IDX) = "UpdatesEndDate" Then
                    tDUEndpos = IDX
                ElseIf Flds(IDX) = "status" Then
                    tStatuspos = IDX
                ElseIf Flds(IDX) = "options" Then
                    tOptionspos = IDX
                ElseIf Flds(IDX).ToLower() = "addtllicenses" Then
                    tMaxLic = IDX
                ElseIf Flds(IDX).ToLower() = "max_companies" Then
                    tNumComp = IDX
                ElseIf Strings.Left(Flds(IDX), 8) = "BaseName" Then
                    If Len(Flds(IDX)) > 8 Then
                        FNdx = Val(Mid(Flds(IDX), 9)) - 1
                        If FNdx <= UBound(myArr) Then
                            posArr(FNdx) = IDX
                        End If
                    Else
                        posArr(0) = IDX
                    End If
                End If
            Next
            InCust = sAR(1)
            ' The number before the first comma must be 0 to 4, and a line with no comma exits
            ' with False and no message. The rest is split on pDLM, so data columns line up with
            ' header columns.
            IDX = InStr(InCust, ",")
            If IDX = 0 Then
                GoTo 2
            End If
            FNdx = Val(Strings.Left(InCust, IDX - 1))
            If FNdx < 0 OrElse FNdx > 4 Then
                lblMsg.Text = "Activation Failure " & InCust
                fnDebug(lblMsg.Text, 5, False, True, True, False, "")
                pOutReason = lblMsg.Text
                GoTo 2
            End If
            InCust = Mid(InCust, IDX + 1)
            Flds = Split(InCust, pDLM)

            If tOptionspos > 0 Then
                dt = Flds(tOptionspos)
            End If

            sAR2 = Split(dt, ",")
            FNdx = UBound(sAR2)

            dt = ""
            For IDX = 0 To FNdx
                If UCase(sAR2(IDX)) = "OE" Then
                    Exit For
                End If
            Next
            Dim tempOpP As String = "1"

            ' A product ID mismatch only sets the label; processing continues.
            If "IIFOE1" <> Flds(ppos) Then
                lblMsg.Text = "Product ID MisMatch"
            End If
            thisPV = Val(Flds(lvlpos))
            If tStatuspos > 0 Then
                ProductDBStatus = Flds(tStatuspos)
                ' Only status "0" lets activation proceed.
                If ProductDBStatus <> "0" Then ' 0 =current, 1 = noncurrent
                    lblMsg.Text = "Registration cannot be done  - Status (" & ProductDBStatus & ") is not current/active "
                    pOutReason &= lblMsg.Text
                    GoTo 2
                End If
            End If

            ' An end date before today stops activation, while an unparsable date is noted in
            ' pOutReason and processing continues. A past support date below only sets the label.
            If tDidEndpos > 0 Then
                If IsDate(Flds(tDidEndpos)) Then
                    ProductDBEndDate = Flds(tDidEndpos)
                    If ProductDBEndDate < Today Then
                        lblMsg.Text = "Activation cannot be done  - Past End date (" & Flds(tDidEndpos) & ") "
                        pOutReason &= lblMsg.Text
                        GoTo 2
                    End If
                Else
                    pOutReason &= "End Date not a date " & Flds(tDidEndpos)
                End If
            End If
            If tDPhEndpos > 0 Then
                If IsDate(Flds(tDPhEndpos)) Then
                    ProductDBPhoneEndDate = Flds(tDPhEndpos)
                    If ProductDBPhoneEndDate < Today Then
                        lblMsg.Text = "Email/phone support has passed (" & Flds(tDPhEndpos) & ") "
                    End If
                Else
                    pOutReason &= "Phone End Date not a date " & Flds(tDPhEndpos)
                End If
            End If
            If tDUEndpos > 0 Then
                If IsDate(Flds(tDUEndpos)) Then
                    ProductDBUpdatesEndDate = Flds(tDUEndpos)
                Else
                    pOutReason &= "Update End Date not a date " & Flds(tDUEndpos)
                End If

            End If

            ' th carries the level as text to DoAntiPiracy; the trial-company branch below
            ' overrides it with "7".
            th = thisPV
            For IDX = 0 To UBound(posArr)
                FNdx = posArr(IDX)
                If FNdx > 0 Then
                    myArr(IDX) = Flds(posArr(IDX))
                End If
            Next
            ' The additional-license count gives the total supported: with 3 it is (3+1)×3 = 12;
            ' with 0 the product is 0, which is raised to 1.
            ProductMaxAddtlLicences = 0
            If tMaxLic > 0 Then ProductMaxAddtlLicences = Flds(tMaxLic)
            If tNumComp > 0 Then ProductMaxCompaniesPerLicense = Flds(tNumComp)

            IDX = ProductMaxAddtlLicences
            If IDX = 0 Then IDX = 1
            ProductTotalCompaniesSupported = (IDX + 1) * ProductMaxAddtlLicences
            If ProductTotalCompaniesSupported = 0 Then ProductTotalCompaniesSupported = 1

            ' pCheckOnly returns here, after values are read into shared state but before any
            ' files or keys are removed.
            If pCheckOnly Then
                pOutReason = "Check Only "
                GoTo 2
            End If
            Dim ss2 As String = "IIFOE1"
            Dim ss3 As String = ""
            ' Old activation data is cleared before DoAntiPiracy runs; a failure here stops
            ' registration.
            If Not RemoveOld(ss2, ss3) Then
                lblMsg.Text = "Registration failed Removing "
                pOutReason = lblMsg.Text
                GoTo 2
            End If

            ' gained this level
            If thisPV >= VerEn OrElse NotUsingQB Then        ' then we have 100% override of this selected company
                ' In these cases, slot 0 of the names array passed to DoAntiPiracy becomes the
                ' registered organization prefixed with "~", replacing any BaseName from the
                ' reply.
                myArr(0) = "~" & RegisteredOrg
            End If

            fnDebug("DOR Entering DAP ", 5, False, True, True, False, "")

            tD = "F"
            ' At level VerEn and above, activation stops when the registered organization is blank
            ' or when IsWindowsRegOwnerGood rejects it.
            If thisPV >= VerEn Then
                If RegisteredOrg = "" Then
                    lblMsg.Text = "Diamond Edition requires licensing by the Windows Registered Organization in the Windows Registry which is blank in your case. Activation failed"
                    DoErrorsNoReturn(lblMsg.Text, "ERROR" & vbTab & vbTab & vbTab & lblMsg.Text, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, True)
                    GoTo 2
                End If
                Dim xxm As String = ""
                If Not IsWindowsRegOwnerGood(Nothing, xxm) Then
                    lblMsg.Text = "Diamond Edition requires licensing by the Windows Registered Organization in the Windows Registry which is not unique in your case (" & RegisteredOrg & "). Activation failed"
                    DoErrorsNoReturn(lblMsg.Text, "ERROR" & vbTab & vbTab & vbTab & lblMsg.Text, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, True)
                    GoTo 2
                End If
            End If

            ' A company name starting with the trial marker, compared in upper case, switches
            ' DoAntiPiracy to trial type T with level text 7. It also clears old activation data
            ' again and tells the user the reset is done.
            If txtCompanyName.Text.ToUpper.StartsWith("LORVETOR TRIAL") Then
                fnDebug("LorveTor Trial, reg remove ", 5, False, True, True, False, "")
                tD = "T"
                th = "7"
                If Not RemoveOld("IIFOE1", "") Then
                    lblMsg.Text = "failed "
                    fnDebug("LorveTor Trial, reg remove " & lblMsg.Text, 5, False, True, True, False, "")
                Else
                    lblMsg.Text = "Trial Period Reset Done.  "
                    lblMsg.Refresh()


                    fnDebug(lblMsg.Text, 5, False, True, True, False, "")
                    Sleep(2000)
                    retB = MsgBox(lblMsg.Text, MsgBoxStyle.OkCancel)
                End If
            End If

            ' A negative result decodes as in cmdOK, e.g. -10153 gives 15 days and level 3; a
            ' non-negative result takes the success path.
            IDX = DoAntiPiracy("IIFOE1", tD, th, tempOpP, False, True, "", "", 15, myArr, Nothing, False, DoingQBOE, DidDemo, "", "")
            If IDX < 0 Then
                IDX = Math.Abs(IDX)
                IDX = IDX - 10000
                iTrialDaysLeft = IDX \ 10
                thisPV = IDX - (iTrialDaysLeft * 10)
                tPay = " Trial Ends in " & iTrialDaysLeft & " days"
                ss = "DoR " & tPay & " Re=" & IDX
                fnDebug(ss, 5, False, True, True, False, "")
            Else
                dt = UCase(QBCompanyName)
                dt = Replace(dt, "'", "")
                ' UBound raises when AntiPCustAR holds no array; the error number is kept in Ern
                ' and stops registration below.
                Try
                    IDX = UBound(AntiPCustAR)           ' maybe not set
                Catch ex As Exception
                    Ern = Err.Number
                    Erd = ex.Message
                    fnDebug("DoR Err=" & Ern & " " & Erd, 5, False, True, True, False, "")
                End Try
                If Ern <> 0 Then
                    lblMsg.Text = "DO registration no Array " & Ern & " " & Erd
                    fnDebug(lblMsg.Text, 5, False, True, True, False, "")
                    pOutReason = lblMsg.Text
                    GoTo 2
                End If
                ' Compares each non-blank AntiPCustAR entry, upper-cased and stripped of
                ' apostrophes and # signs, with the upper-cased company name without apostrophes.
                ' At the first entry found inside the name, the level is set, the trial and free
                ' flags are cleared, and the search ends.
                For FNdx = 0 To UBound(AntiPCustAR)
                    If AntiPCustAR(FNdx) <> "" Then
                        tPay = UCase(Replace(Replace(UCase(AntiPCustAR(FNdx)), "'", ""), "#", ""))
                        If InStr(dt, tPay) > 0 Then
                            thisPV = IDX - 100
                            pvTrial = False
                            bPVItFree = False
                            Exit For
                        End If
                    End If
                Next
                Dim CompName As String = Trim(txtCompanyName.Text)
                Dim Pphone As String = Trim(txtCompanyPhone.Text)
                Dim PostalC As String = Trim(txtCompanyPostalCode.Text)
                ss = ""
                ' Saves the entered name, phone and postal code, then reports the edition from
                ' pvLevelsAR(thisPV) and says a restart is needed.
                DoSaveRegistrationInfo(CompName, Pphone, PostalC, ss)
                lblMsg.Text = "IIFImporter is activated/registered as " & pvLevelsAR(thisPV) & ", restart of this program required to take effect " & lblMsg.Text
                ss = "DoR " & lblMsg.Text
                fnDebug(ss, 5, False, True, True, False, "")
                MsgBox(lblMsg.Text)
                pvTrial = False
                DoRegistration = True
            End If
        Catch ex As Exception
            ' The stack trace is added to the reason as well as the inner message.
            pOutReason = "Do Registration Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If ex.StackTrace IsNot Nothing Then
                pOutReason &= " " & ex.StackTrace.ToString
            End If
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                             "YES to continue, NO to terminate", MsgBoxStyle.YesNo,
                             7, False, False, True, True)

        End Try
2:
        ' The success path and every jump to label 2 pass through this log line.
        fnDebug("DR, exit " & DoRegistration & " " & pOutReason, 5, False, True, True, False, "")
    End Function
End Class
