Option Strict Off
Option Explicit On

Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports DataTable = System.Data.DataTable
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports BRIRORO
Imports System.ComponentModel
Imports System.Threading
Imports System.Net.Mail
Imports System.Web
Imports System.Runtime.CompilerServices
Imports System.IO

Partial Friend Class frmProductUpdate
	Inherits System.Windows.Forms.Form
	
    ' Read when used: the form is made before MainMod sets AaaTeXSSLURL.
    ReadOnly Property GetVerCtlURL As String
        Get
            ' Ends with the script name and its fn query parameter; ProductUpdateRequestVer
            ' appends dl and, for registered copies, the registration fields to this base.
            Return aaaUnique.AaaTeXSSLURL & "LorveTorGetVerCtl5.php?fn=IIFImporter"
        End Get
    End Property
    ''' <summary>
    ''' Runs the whole interactive check: ProductUpdateRequestVer starts the browser request,
    ''' ProductUpdateGetVer waits for and parses the reply, and ProductUpdateCheckIfThereIsUpdate
    ''' reads the loaded page through ProductUpdateGetVer again to compare versions before the user
    ''' is asked to download.
    ''' </summary>
    Sub mnuCheckForUpdate_Click() 'Does the whole thing
        Dim Pos As Short
		Dim pVer As String = ""
		Dim CurVer As String = ""
		Dim ThisVerOnly As String = ""
        Static pIsLoadComplete As Boolean
        If Not pIsLoadComplete Then pIsLoadComplete = True
        Dim blnOK As Boolean = True
        pVer = "IIFImporter"
		Dim pDoCompanies As Boolean = False
        ' pDoCompanies is False, so on product version 9 or later the basename parameter goes out
        ' blank rather than carrying a company list.
        If ProductUpdateRequestVer(pVer, pDoCompanies) = False Then
			blnOK = False
		End If
		If blnOK Then
            ' Msg is passed ByRef as the reason, so afterwards it holds the failure or server
            ' text; an empty return means no version could be read, and the user gets the
            ' not-available message.
            pVer = ProductUpdateGetVer("", Msg)
            Dim FromSource As Boolean
            If pVer <> "" Then
                If Not ProductUpdateCheckIfThereIsUpdate(ThisVerOnly) Then
                    CurVer = AppVer
                    'Strip off trailing beta
                    Pos = InStr(CurVer.ToUpper, "BETA")
                    If Pos > 0 Then
                        CurVer = Trim(Strings.Left(AppVer, Pos - 1))
                    End If
                    retB = MyMsgBox("There is no update available - this is the latest version " & CurVer, MsgBoxStyle.OkOnly, "", Nothing, Nothing)
                Else
                    retB = MyMsgBox("There is an update availble (" & ThisVerOnly & "). Do you want to download it?", MsgBoxStyle.YesNo, "", Nothing, Nothing)
                    ' retB is compared with the standard message-box result codes, 6 being Yes and
                    ' 2 Cancel.
                    If retB = 6 Then
                        retB = MyMsgBox("You must close down this program before running the update. Close now?" & vbCrLf & vbCrLf & "Restart program after update is completely installed", MsgBoxStyle.YesNoCancel, "", Nothing, Nothing)
                        ' Yes launches the download and then closes the program; No (7) still
                        ' launches the download but keeps the program open; Cancel skips both.
                        FromSource = (retB = 6)
                        If retB <> 2 Then
                            ' ProductUpdateGetUpdate as written always returns True, so the close
                            ' happens whenever the user chose Yes.
                            If Not ProductUpdateGetUpdate() Then
                                Pos = Pos
                            Else
                                If FromSource Then CloseEnd("")
                            End If
                        End If
                    End If
                End If
            Else
                retB = MyMsgBox("Update information is not available at this time", MsgBoxStyle.OkOnly, "", Nothing, Nothing)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as mnuCheckForUpdate_Click, but the version in the no-update message keeps any
    ''' beta suffix, and the result is True whenever the flow runs to the end, even when the request
    ''' or the version read failed; pOutReason is never written.
    ''' </summary>
    Function DoCheckForUpdate(Optional ByRef pOutReason As String = "") As Boolean
        'Cloned from mnuCheckForUpdate_Click from CheckProgram.frm
        Dim Pos As Integer = 0
        Dim pVer As String = ""
        Dim ThisVerOnly As String = ""
        Static pIsLoadComplete As Boolean
        If Not pIsLoadComplete Then pIsLoadComplete = True
        Dim blnResult As Boolean
        Dim blnOK As Boolean = True
        pVer = "IIFImporter"
        If ProductUpdateRequestVer(pVer) = False Then
            blnOK = False
        End If
        If blnOK Then
            pVer = ProductUpdateGetVer("", Msg)
            Dim FromSource As Boolean
            If pVer <> "" Then
                If Not ProductUpdateCheckIfThereIsUpdate(ThisVerOnly) Then
                    retB = MyMsgBox("There is no update available - this is the latest version " & AppVer, MsgBoxStyle.OkOnly, "", Nothing, Nothing)
                Else
                    retB = MyMsgBox("There is an update available (" & ThisVerOnly & "). Do you want to download it?", MsgBoxStyle.YesNo, "", Nothing, Nothing)
                    If retB = 6 Then
                        retB = MyMsgBox("You must close down this program before running the update. Close now?" & vbCrLf & vbCrLf & "Restart program after update is completely installed", MsgBoxStyle.YesNoCancel, "", Nothing, Nothing)
                        FromSource = (retB = 6)
                        ' Cancel jumps past the result assignment, so the function returns its
                        ' default False only in that case.
                        If retB = 2 Then
                            GoTo goExit
                        End If
                        If Not ProductUpdateGetUpdate() Then
                            Pos = Pos
                        Else
                            If FromSource Then CloseEnd("")
                        End If
                    End If
                End If
            Else
                retB = MyMsgBox("Update information is not available at this time", MsgBoxStyle.OkOnly, "", Nothing, Nothing)
            End If
        End If
        blnResult = True
        DoCheckForUpdate = blnResult
goExit: 
    End Function
    ''' <summary>
    ''' Always returns True and does no other work.
    ''' </summary>
    Function Logical_Form_Load() as Boolean
        Logical_Form_Load = True
    End Function
	
    ''' <summary>
    ''' The Static flag keeps a repeated Load event from rebuilding the control collection and
    ''' firing a second request; the repeat is only logged.
    ''' </summary>
    Private Sub frmProductUpdate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Static pIsLoadedAlready As Boolean
        If pIsLoadedAlready Then fnDebug("frmUp Form_Load Entered Been Here Before", 5, False, True, True, False, "") : Exit Sub
        pIsLoadedAlready = True
        CreateCtlCollection(Me, -3)
        lblCopyRight.Text = My.Application.Info.Copyright
        Dim CS As String
        Dim pDoCompanies As Boolean = False
        CS = "IIFImporter"
        ' Starting the request at load means the browser may already be loaded when a later
        ' ProductUpdateGetVer waits on WB; the result is ignored here.
        ProductUpdateRequestVer(CS, pDoCompanies)
    End Sub

    ''' <summary>
    ''' Builds the version-query URL and starts WB navigating to it, returning True once navigation
    ''' begins, not when the reply arrives; pPgm only changes the name written to the debug log, and
    ''' any exception is reported through DoErrorsNoReturn with a False result.
    ''' </summary>
    Function ProductUpdateRequestVer(Optional ByRef pPgm As String = "", Optional ByVal pDoCompanies As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        Dim Ndx As Short
        Dim i, Len1 As Short
        Dim pVer As String = "IIFImporter"
        If pPgm <> "" Then pVer = pPgm
        Dim U As String = GetVerCtlURL
        If U.Contains("Test") Then
            Ndx = Ndx
        End If
        Try
            fnDebug("Product Update Request Ver Entered " & pVer & " URL=" & U, 5, False, True, True, False, "")
            If MyTesting Then
                U = U
            End If
            ' The dl value is the same three-bar string that DoProductVerParsing splits the reply
            ' on by default.
            U = U & "&dl=|||"
            TheFFN = CTLPath & ActRegFn
            If MyTesting Then
                TheFFN = TheFFN
            End If
            Dim LineX As String
            Dim LineXDecrypted As String
            Dim pFieldCo As String
            Dim ActRegChars As String
            Dim ActRegCharsDT As String
            ' Trial copies, and installs without the registration file, send only the base URL and
            ' dl.
            If Not pvTrial Then
                If My.Computer.FileSystem.FileExists(CTLPath & ActRegFn) Then
                    LineX = My.Computer.FileSystem.ReadAllText(CTLPath & ActRegFn)
                    LineXDecrypted = LineX
                    fnDebug("PURV ActReg=" & LineX, 5, False, True, True, False, "")
                    ' Decrypt writes its error text into pOutReason; the ElseIf below tests that
                    ' text for "Decrypt Err=" to tell a failed decryption from a decrypted line
                    ' with the wrong layout.
                    LineXDecrypted = StringCipher.Decrypt(LineX, "IIFQBO1234", False, pOutReason)
                    ' Layout check before slicing: character 6 must be "2", characters 4-5 give
                    ' the length of the registration characters, 7-9 the name length and 10-11 the
                    ' date-part length, with the name starting at 12. Example: lengths 08, 005 and
                    ' 10 put the name at 12-16, the characters at 17-24 and the date part at
                    ' 25-34.
                    If Mid(LineXDecrypted, 6, 1) = "2" AndAlso IsNumeric(Mid(LineXDecrypted, 4, 2)) _
                            AndAlso IsNumeric(Mid(LineXDecrypted, 7, 5)) AndAlso IsNumeric(Mid(LineXDecrypted, 10, 2)) Then
                        Ndx = Val(Mid(LineXDecrypted, 4, 2))
                        Len1 = Val(Mid(LineXDecrypted, 7, 3))
                        i = Val(Mid(LineXDecrypted, 10, 2))
                        ActRegName = Mid(LineXDecrypted, 12, Len1)
                        ActRegChars = Mid(LineXDecrypted, 12 + Len1, Ndx)
                        ActRegCharsDT = Mid(LineXDecrypted, 12 + Ndx + Len1, i)
                        pFieldCo = QBCompanyName
                        If QBCompanyName <> "" Then
                            pFieldCo = Uri.EscapeDataString(QBCompanyName)
                        End If
                        ' With companies requested, version 9 or later and between 1 and 199
                        ' selected companies, the names are joined with "_._" and escaped, so A
                        ' and B become A_._B; DoProductVerParsing splits field 9 of the reply on
                        ' the same separator to refill this list.
                        If pDoCompanies AndAlso thisPV >= 9 AndAlso ProductCompanies.QBCompanySelectedFromFormLO IsNot Nothing _
                                   AndAlso ProductCompanies.QBCompanySelectedFromFormLO.Count > 0 AndAlso ProductCompanies.QBCompanySelectedFromFormLO.Count < 200 Then
                            pFieldCo = Join(ProductCompanies.QBCompanySelectedFromFormLO.ToArray, "_._")
                            pFieldCo = Uri.EscapeDataString(pFieldCo)
                        ElseIf Not pDoCompanies AndAlso thisPV >= 9 Then
                            pFieldCo = ""
                        End If
                        ' tr always reads False here because this branch runs only for non-trial
                        ' copies; ard carries the whole decrypted line, escaped.
                        U = U & "&basename=" & pFieldCo & "&realm=" & QBAPIV3Cl.TheRealmID & "&org=" & Uri.EscapeDataString(RegisteredOrg) & "&tr=" & pvTrial _
                                & "&prodid=IIFOE1&pv=" & CStr(thisPV) & "&issamp=" & IsSampleCompany & "&ard=" & Uri.EscapeDataString(LineXDecrypted)
                    ElseIf pOutReason.Contains("Decrypt Err=") Then
                        B = True
                        B = Not QBCompanyName.StartsWith("Example Bistro")
                        fnDebug("Product Update Request Ver - killing actreg - Decrypt Err", 5, False, True, True, False, "")
                        If B Then
                            If My.Computer.FileSystem.FileExists(TheFFN) Then
                                Try
                                    ' Resetting the attributes lets Kill remove a read-only file;
                                    ' a failure to delete is swallowed so the request still goes
                                    ' out.
                                    SetAttr(TheFFN, vbNormal)
                                    Kill(TheFFN)
                                Catch ex As Exception
                                    iNop = iNop
                                End Try
                            End If
                        End If
                    Else
                        ' Reached when the file decrypted but failed the layout check; the request
                        ' is sent without registration fields.
                        fnDebug("PURV no ActReg", 5, False, True, True, False, "")
                    End If
                End If
            End If
            ' Building the Uri throws on an address that cannot be parsed, which lands in the
            ' Catch and leaves the result False; WB itself is navigated with the unescaped U.
            Dim myUri As Uri = New Uri(Uri.EscapeUriString(U))
            WB.Navigate(U)
            ProductUpdateRequestVer = True
        Catch ex As Exception
            pOutReason = "Product Update request Ver Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then Debugger.Break()
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
        fnDebug("Product Update Request Ver Exit " & CStr(ProductUpdateRequestVer) & ", Reason=" & pOutReason & " u=" & U, 5, False, True, True, False, "")
    End Function
    
    ''' <summary>
    ''' Optionally starts the request, then polls WB until the page is interactive or complete,
    ''' reads the body text, and hands a reply starting with "__" to DoProductVerParsing after
    ''' makeInSecurePhp. The return is the zero-padded version from that parsing, or empty on
    ''' timeout, missing document, a browser error page or an exception, and every exit hides WB.
    ''' </summary>
    Function ProductUpdateGetVer(Optional ByRef pPgm As String = "", Optional ByRef pOutReason As String = "", Optional ByRef pOutVerRaw As String = "", Optional ByRef pDoRequestVer As Boolean = False) As String
        Dim TimerA As Integer
        Dim I As Short
        Dim S As String
        Dim i2, i1 As Integer
        Dim pVer As String = ""
        Dim pProductDBVRet As String
        Dim blnHostRetry As Boolean
        Try
            ProductMsgDate = ""
            pOutReason = ""
            pVer = "IIFImporter"
            If pPgm <> "" Then pVer = pPgm
            If pDoRequestVer Then
                If ProductUpdateRequestVer(pVer) = False Then
                    pOutReason = "Product Update Request Ver failed " & pOutReason
                    GoTo goExit
                End If
            End If
            ' DateAndTime.Timer counts seconds since midnight, so TimerA is the elapsed whole
            ' seconds within the same day.
            i2 = CInt(DateAndTime.Timer)
            Do While WB.ReadyState <> WebBrowserReadyState.Complete AndAlso WB.ReadyState <> WebBrowserReadyState.Interactive
                If WB.ReadyState = WebBrowserReadyState.Complete Or WB.ReadyState = WebBrowserReadyState.Interactive Then Exit Do
                ' DoEvents lets the browser control, which runs on this UI thread, advance its
                ' ReadyState while the loop waits in half-second steps.
                Sleep(500)
                DoEvents()
                If WB.Document Is Nothing OrElse WB.Document.DomDocument Is Nothing Then
                    fnDebug("Get Web retry it, document is nothing, status =" & CStr(WB.ReadyState), 5, False, True, True, False, "")
                Else
                    Dim d = WB.Document.DomDocument
                    I = I + 1
                    If I > 100 Then
                        lblMsg.Text = "Time=" & CStr(TimerA) & ", status=" & CStr(WB.ReadyState)
                        lblMsg.Refresh()
                        I = 0
                    End If
                End If
                i1 = CInt(DateAndTime.Timer)
                TimerA = i1 - i2
                lblMsg.Text = "Nav Loop - Timer=" & CStr(TimerA) & " " & CStr(i1) & ", Status = " & CStr(WB.ReadyState)
                ' A browser that has not begun to load after the first wait (no engine, as under Mono) times out at once.
                If TimerA > 120 OrElse WB.ReadyState = WebBrowserReadyState.Uninitialized Then
                    Msg = "Time out attempting to get version info "
                    pOutReason = Msg
                    fnDebug(Msg, 5, False, True, True, False, "")
                    lblMsg.Text = Replace(Msg, vbCrLf, " ")
                    WB.Visible = False
                    GoTo goExit
                End If
            Loop
            Me.Refresh()
            ' DomDocument is a late-bound COM object under Option Strict Off, so Body and
            ' innertext are resolved at run time.
            If WB.Document.DomDocument Is Nothing Then
                Msg = "Get Web Document is nothing trying to get Product info from LorveTor's server"
                pOutReason = Msg
                DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                GoTo goExit
            End If
            If WB.Document.DomDocument.Body Is Nothing Then
                Msg = "Get Web Document body is nothing trying to get Product info from LorveTor's server"
                pOutReason = Msg
                DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                GoTo goExit
            End If
            S = WB.Document.DomDocument.Body.innertext
            If S <> "" Then
                ' These phrases come from the browser's own error page, meaning the server was
                ' never reached, so the text is not parsed as a reply.
                If S.Contains("Navigation to the webpage was canceled") OrElse S.Contains("The page can't be displaced") Then
                    If Not blnHostRetry Then
                        ' blnHostRetry is never set, so each error page deletes and re-downloads
                        ' HostName.txt; this call does not retry the version request afterwards.
                        If My.Computer.FileSystem.FileExists(ProdPath & "HostName.txt") Then Kill(ProdPath & "HostName.txt")
                        Try
                            My.Computer.Network.DownloadFile("https://www.lorvetor.example/HostName.txt", ProdPath & "HostName.txt")
                        Catch ex As Exception
                            iNop = iNop
                        End Try
                        ' The Catch above sets Err, so a non-zero number means the download
                        ' failed: the partial file is removed and that error becomes the reason.
                        ' Otherwise the function still exits with "Unable to connect to host".
                        Ern = Err.Number
                        Erd = Err.Description
                        If Ern <> 0 Then
                            pOutReason = "Error downloading HostName.text " & CStr(Ern) & " " & Erd
                            If My.Computer.FileSystem.FileExists(ProdPath & "HostName.txt") Then Kill(ProdPath & "HostName.txt")
                            GoTo goExit
                        End If
                    End If
                    pOutReason = "Unable to connect to host"
                    lblMsg.Text = pOutReason
                    GoTo goExit
                End If
                fnDebug("Product Update Get Ver data=" & S, 5, False, True, True, False, "")
                If MyComputer Then
                    S = S
                End If
                ' Any other reply leaves pProductDBVRet Nothing; Split then yields a single empty
                ' field, so DoProductVerParsing returns "0000" rather than an empty string.
                If S.StartsWith("__") Then pProductDBVRet = makeInSecurePhp(S)
                ' The delimiter argument is skipped, so parsing starts with "|||" and falls back
                ' to "|".
                ProductUpdateGetVer = DoProductVerParsing(pProductDBVRet, ProductMsgDate, pOutVerRaw, , pOutReason)
            End If
        Catch ex As Exception
            pOutReason = "Product Update Get Ver Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            S = Strings.Right(ex.StackTrace, 10)
            If MyTesting Then Debugger.Break()
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
goExit: 
        fnDebug("Product Update Get Ver Exit " & ProductUpdateGetVer & " " & pOutReason, 5, False, True, True, False, "")
        WB.Visible = False
    End Function

    ''' <summary>
    ''' Splits the server reply into fields (0 version, 1 message, 3 account status, 4 end date, 5
    ''' update end date, 6 product version, 7 companies per licence, 8 additional licences, 9
    ''' company list) and stores them in shared product globals. Outside testing it then applies the
    ''' expiry and status rules, which can disable the main form and delete the registration file,
    ''' and it returns the version with each part padded to four digits.
    ''' </summary>
    Private Function DoProductVerParsing(ByVal pS As String, ByRef pProductMsgDate As String, ByRef pOutVerRaw As String,
                                         Optional ByVal pDLM As String = "|||",
                                         Optional ByRef pOutReason As String = "") As String
        Dim i2 As Integer, S As String, S2 As String
        Dim Observe As String = ""
		Dim MySar() As String
		Dim MySarLen As Integer = 0
		Dim MyVer() As String = Nothing
        retB = 0
        pOutReason = ""
        Dim Y As Boolean
        Try
            S2 = pS
            pProductMsgDate = ""
            MySar = Split(pS, pDLM)
            MySarLen = UBound(MySar)
            ' Example: "3.2.1|msg|x|0" has no "|||", so the first split gives one field and the
            ' retry on "|" gives four.
            If MySar.Length < 4 AndAlso pDLM = "|||" Then
                pDLM = "|"
                MySar = Split(pS, pDLM)
                MySarLen = UBound(MySar)
            End If
            fnDebug("DPVP, Length=" & CStr(MySar.Length), 5, False, True, True, False, "")
            If MySarLen <= -1 Then
                GoTo goExit
            End If
            S = MySar(0)
            pOutVerRaw = S
            ' Each dot part is padded to four digits, so "3.10.2" becomes "0003.0010.0002"; string
            ' comparison in ProductUpdateCheckIfThereIsUpdate then ranks 3.10 above 3.9, and
            ' non-numeric parts become "0000".
            MyVer = Split(S, ".")
            S = ""
            For i2 = 0 To UBound(MyVer)
                S = S & Format(Val(MyVer(i2)), "0000") & "."
            Next
            If Strings.Right(S, 1) = "." Then S = Strings.Left(S, Len(S) - 1)
            Observe = S
            If MyTesting Then
                i2 = MySar.Length
            End If
            ' Cleared first so dates from an earlier reply do not survive when this reply lacks
            ' fields 4 or 5.
            ProductEndDate = Nothing
            ProductUpdateEndDate = Nothing
            If MySar.Length > 3 Then
                If IsNumeric(MySar(3)) Then
                    ProductStatus = MySar(3)
                Else
                    fnDebug("DPVP, Product status invalid=" & MySar(3), 5, False, True, True, False, "")
                End If
            End If
            If MySar.Length > 4 Then
                If IsDate(MySar(4)) Then
                    ProductEndDate = MySar(4)
                Else
                    fnDebug("DPVP, Product End date is not a date=" & MySar(4), 5, False, True, True, False, "")
                End If
            End If
            If MySar.Length > 5 Then
                If IsDate(MySar(5)) Then
                    ProductUpdateEndDate = MySar(5)
                End If
            End If

            If MySar.Length > 6 Then
                If IsNumeric(MySar(6)) Then
                    ProductDBPV = MySar(6)
                Else
                    fnDebug("DPVP, PV is not valid=" & MySar(6), 5, False, True, True, False, "")
                    ' pOutReason is set here but still gets field 1 appended later, and it is
                    ' replaced if a date or status message is produced below.
                    pOutReason = "Invalid data from server "
                End If
            End If
            If MySar.Length > 7 Then 'MaxCompanies
                If IsNumeric(MySar(7)) Then
                    ProductMaxCompaniesPerLicense = Val(MySar(7))
                Else
                    fnDebug("DPVP, MaxCompanies is not valid=" & MySar(7), 5, False, True, True, False, "")
                End If
            End If
            If MySar.Length > 8 Then 'AddtlLicences
                If IsNumeric(MySar(8)) Then
                    ProductMaxAddtlLicences = Val(MySar(8))
                Else
                    fnDebug("DPVP, Addional Licences is not valid=" & MySar(8), 5, False, True, True, False, "")
                End If
            End If
            ' Example: on version 9 or later with no field 7, ProductDiamondMaxCompaniesCon is
            ' used, otherwise 1; with 2 additional licences and 3 companies each the total is
            ' (2+1)*3 = 9, and a product of 0 is raised to 1.
            If thisPV >= 9 AndAlso ProductMaxCompaniesPerLicense = 0 Then ProductMaxCompaniesPerLicense = ProductDiamondMaxCompaniesCon
            If ProductMaxCompaniesPerLicense = 0 Then ProductMaxCompaniesPerLicense = 1
            ProductTotalCompaniesSupported = (ProductMaxAddtlLicences + 1) * ProductMaxCompaniesPerLicense
            If ProductTotalCompaniesSupported = 0 Then ProductTotalCompaniesSupported = 1
            ' The company list is replaced only for server version 9 or later with more than one
            ' supported company and a non-blank field 9; names are upper-cased.
            If ProductDBPV >= 9 AndAlso ProductTotalCompaniesSupported > 1 AndAlso MySar.Length > 9 Then
                If MySar(9) <> "" Then
                    S = MySar(9).Trim()
                    If S <> "" Then
                        ProductCompanies.QBCompanySelectedFromFormLO = New List(Of String)(Split(S.ToUpper, "_._"))
                    End If
                Else
                    fnDebug("DPVP, Companies (BaseName) is blank", 5, False, True, True, False, "")
                End If
            End If
            ' RefDate is five days ahead, giving the window for the expiring-soon notice.
            Dim RefDate As System.DateTime = DateAdd(DateInterval.Day, 5, Today)
            If MyTesting = False Then
                ' Y marks a registered copy whose reply has at least four fields but no valid end
                ' date; it later triggers deletion of the registration file.
                Y = (Not pvTrial AndAlso pS <> "" AndAlso MySar.Length > 3 AndAlso ProductEndDate = Nothing) 'no end set set trial
                ' CDate(Nothing) is DateTime.MinValue, so this branch runs only when field 4 held
                ' a date.
                If ProductEndDate > CDate(Nothing) Then
                    ' Example: with ProductEndGraceDays 10, days 1 to 10 after the end date give
                    ' the grace-period warning, and from day 11 the copy switches to trial mode
                    ' and the tabs are disabled.
                    ProductEndGraceDateEnd = DateAdd(DateInterval.Day, ProductEndGraceDays, ProductEndDate)
                    If Today > ProductEndGraceDateEnd Then
                        pProductMsgDate = "Product has not been renewed and grace period exceeded and now has expired. Should have been renewed on " & ProductEndDate.ToString(RegistryDateFormat)
                        FormMain.Text = FormMain.Text & " " & pProductMsgDate
                        FormMain.lblMsg.Text = pProductMsgDate + " " + FormMain.lblMsg.Text
                        pvTrial = True
                        FormMain.SSTab1.Enabled = False
                        DoErrorsNoReturn(pProductMsgDate & " You can pay from our web site.  Use our Help, Pay for Renewal menu", "WARNING" & vbTab & vbTab & vbTab & pProductMsgDate, "", MsgBoxStyle.OkOnly, 7, True, False, True, True)
                    ElseIf Today > ProductEndDate Then
                        pProductMsgDate = "Product has not been renewed and has expired. Should have been renewed on " & ProductEndDate.ToString(RegistryDateFormat) & " now in grace period "
                        FormMain.Text = FormMain.Text & " " & pProductMsgDate
                        FormMain.lblMsg.Text = pProductMsgDate + " " + FormMain.lblMsg.Text
                        DoErrorsNoReturn(pProductMsgDate, "WARNING" & vbTab & vbTab & vbTab & pProductMsgDate, "", MsgBoxStyle.OkOnly, 7, True, False, True, True)
                    ElseIf RefDate > ProductEndDate Then
                        pProductMsgDate = "Expiring in a few days " & CStr(ProductEndDate) & " Please renew from our Help, Pay for Renewal menu "
                        FormMain.Text = FormMain.Text & " " & pProductMsgDate
                        FormMain.lblMsg.Text = pProductMsgDate + FormMain.lblMsg.Text
                        FormMain.Refresh()
                    End If
                    pOutReason = pProductMsgDate
                End If
                If pProductMsgDate = "" Then
                    If ProductUpdateEndDate > CDate(Nothing) Then
                        If Today > ProductUpdateEndDate Then
                        End If
                    End If
                End If
                ' Status is checked only if the expiry rules left the tabs enabled; valid codes
                ' are 0 to 9, and anything else disables the program.
                If FormMain.SSTab1.Enabled Then
                    If ProductStatus < 0 OrElse ProductStatus >= 10 Then
                        pProductMsgDate = "Your Account Status with us is not active - code(" & ProductStatus & ") this must be corrected before this program will function.  Contact LorveTor Support"
                        FormMain.Text = FormMain.Text & " " & pProductMsgDate
                        FormMain.lblMsg.Text = pProductMsgDate & FormMain.lblMsg.Text
                        FormMain.Refresh()
                        pOutReason = pProductMsgDate
                        pvTrial = True
                        FormMain.SSTab1.Enabled = False
                    End If
                End If
                ' Once the tabs are off, browse, go and the File menu are disabled too; nothing in
                ' this method enables them again.
                If Not FormMain.SSTab1.Enabled Then
                    FormMain.SSTab1.Enabled = False
                    FormMain.cmdBrowse.Enabled = False
                    FormMain.cmdGO.Enabled = False
                    FormMain.mnuFile.Enabled = False
                End If
                If pProductMsgDate <> "" Then WriteLog(pProductMsgDate, False, False, "", "", "", "", "", "", "")
                ' Runs only for registered copies that the checks above left out of trial mode.
                If MyTesting = False AndAlso pvTrial = False Then
                    If Y Then
                        TheFFN = CTLPath & ActRegFn
                        If My.Computer.FileSystem.FileExists(CTLPath & ActRegFn) Then
                            If 1 = 1 Then
                                S2 = "Do Product Update - killing actreg " & CStr(Y) & " fn=" & TheFFN & " " & QBCompanyName & "/" & RegisteredOrg
                                fnDebug(S2, 5, False, True, True, False, "")
                                S2 = "Killing Ctl file DPVP"
                                fnDebug(S2, 5, False, True, True, False, "")
                                Kill(CTLPath & ActRegFn)
                            Else
                                S2 = "Do Product Update -  BYpayy killing actreg " & CStr(Y) & " fn=" & TheFFN & " " & QBCompanyName & "/" & RegisteredOrg
                                fnDebug(S2, 5, False, True, True, False, "")
                            End If
                            pOutReason = "Invalid data return from server "
                        End If
                    End If
                End If
            End If
            ' Field 1, the server's message, is appended to whatever reason was built, provided
            ' the reply had at least two fields.
            If MySarLen > 0 Then
                pOutReason = pOutReason & MySar(1)
            End If
goExit:
        Catch ex As Exception
            Ern = Err.Number
            pOutReason = "Product Update Get Ver Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then
                If Not (ex.StackTrace Is Nothing) Then pOutReason = pOutReason & " " & ex.StackTrace.ToString()
            End If
            If MyTesting Then Debugger.Break()
            fnDebug(pOutReason, 5, False, True, True, False, "")
        End Try
        S = "nothing"
        If MySar IsNot Nothing Then
            S = MySar.Length
        End If
        ' The raw reply is added to the log when it was short or carried no end date.
        If MySar Is Nothing OrElse MySar.Length <= 4 OrElse ProductEndDate = Nothing Then
            S = S & " " & pS
        End If
        fnDebug("Do Product Ver Parsing Exit " & Observe & " " & pOutReason & " Kill=" & CStr(Y) & " EndDate=" & CStr(ProductEndDate) & " MySarLen=" & S, 5, False, True, True, False, "")
        WB.Visible = False
        Return Observe
    End Function
    ''' <summary>
    ''' Returns True only when the page is already loaded and its padded version string is greater
    ''' than AppVerFormat4. An empty AppVerFormat4 returns False at once, and while the browser is
    ''' still loading, ProductUpdateGetVer waits and reads the page but the comparison is skipped.
    ''' </summary>
    Function ProductUpdateCheckIfThereIsUpdate(Optional ByRef pOutUpdateVer As String = "") As Boolean
        On Error GoTo ErrHandler
        Dim CurVer As String, pVer As String, pOutReason As String
        If AppVerFormat4 = "" Then
        ElseIf WB.ReadyState <> WebBrowserReadyState.Complete AndAlso WB.ReadyState <> WebBrowserReadyState.Interactive Then
            CurVer = ""
            pVer = ""
            ' CurVer is passed as the reason argument and then overwritten by the return value;
            ' pOutUpdateVer receives field 0 unpadded.
            CurVer = ProductUpdateGetVer(pVer, CurVer, pOutUpdateVer)
            'if can't get it first try, it will connect the second time through by trying again
        Else
            pVer = ""
            CurVer = ""
            CurVer = ProductUpdateGetVer(pVer, CurVer, pOutUpdateVer)
            If CurVer <> "" Then
                ' A plain string comparison, which orders versions correctly only when
                ' AppVerFormat4 has the same four-digit padding; for example, "0003.0002.0015" >
                ' "0003.0002.0009".
                If CurVer > AppVerFormat4 Then
                    ProductUpdateCheckIfThereIsUpdate = True
                    ' The unpadded server version is kept in AppVerNewAvail, and the callers show
                    ' it to the user.
                    AppVerNewAvail = pOutUpdateVer
                    pOutUpdateVer = (pOutUpdateVer)
                End If
            Else
            End If
        End If
goExit: 
        Exit Function
ErrHandler: 
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Product Update Check If THere Is Update Err=" & Ern & " " & Erd
        ' In testing, Resume re-runs the failing statement after the break; otherwise the error is
        ' logged and the function returns False.
        If MyTesting Then Debugger.Break() : Resume
        fnDebug(Msg, 5, False, True, True, False, "")
        Resume goExit
    End Function
    


    ''' <summary>
    ''' Hands the fixed installer address to ShellExecute with no verb, so the shell runs its
    ''' default action for it, with AaaTeXEXEPath as the working directory and SW_SHOWNORMAL; the
    ''' result is True whatever ShellExecute returns, and pPgm has no effect.
    ''' </summary>
    Function ProductUpdateGetUpdate(Optional ByRef pPgm As String = "") As Boolean
        If pPgm <> "" Then
        End If
        Dim URL As String = "https://www.lorvetor.example/downloads/IIFImporterUpdate.exe"
        Dim nw As Integer = &H1 'SW_SHOWNORMAL
        Dim action As String = Nothing
        retB = ShellExecute(0, action, URL, Nothing, AaaTeXEXEPath, nw)
        ProductUpdateGetUpdate = True
	End Function
End Class
