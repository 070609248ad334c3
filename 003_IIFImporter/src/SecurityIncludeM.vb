Imports System.IO
Imports System.Reflection
Imports BRIRORO

Module SecurityIncludeM
    ''' <summary>
    ''' Comma-separated with no spaces, so every entry is matched exactly as written. It is split
    ''' once into BadRegisteredOrgAR, which IsWindowsRegOwnerGood compares against the Windows
    ''' registered organization.
    ''' </summary>
    Public Const BadRegisteredOrg = "Microsoft,Microsoft Corporation,Dell,HP,Hewlett-Packard,Hewlett-Packard Company,Gateway,Toshiba,Rackspace"

    Public BadRegisteredOrgAR() As String = Split(BadRegisteredOrg, ",")

    ''' <summary>
    ''' DoAntiPiracy re-dimensions this to eleven empty slots (0 to 10) on every call.
    ''' </summary>
    Public AntiPCustAR() As String
    '*D SecurityInclude FileName:
    '  This module is included in all Applications to provide Security acess to the SOftware
    '    VBP    Modules Needed    Classes Needed   Forms
    '    SI5    SecurityIncludeM  RegistryClassC   SecurityChangeF
    '                             ProdKeyClassC    SecurityChangeF
    '    NOTE:  Starting with SI52 January of 2010

    Private Const OptionsOffsetEn As Short = 20
    Private Const Asc1 As Short = 1
    ''' <summary>
    ''' EncodeCust draws its random filler characters from this alphabet, so its length sets the
    ''' range of the random index there.
    ''' </summary>
    Private Const CustAlfa As String = "ZYXWVUTSRQPONMLKJIHGFEDCBA9876543210abcdefghijklmnopqrstuvwxyz()_+`-+[{]};:',./*~!@#$%" '19 July remove \
    ''' <summary>
    ''' Same value as the literal position at which EncodeCust writes, and DeCodeCust reads, the
    ''' two-digit customer length.
    ''' </summary>
    Private Const LenLoc As Short = 122

    ''' <summary>
    ''' DoAntiPiracy fills these from the current user's International registry settings on each
    ''' call. CheckAPData looks at the first letter of WindowsRegistryDateFormat to choose day-first
    ''' or month-first order.
    ''' </summary>
    Public gblRegistryCountry As String
    Public WindowsRegistryDateFormat As String
    Public gblRegistryShortDateFormat As String

    ' Constants that can be used for the hKey parameter.

    Const HKEY_CLASSES_ROOT As Integer = &H80000000
    ''' <summary>
    ''' Predefined registry root handles for regQuery_A_Key and regCreate_Key_Value. This module
    ''' passes only HKEY_LOCAL_MACHINE and HKEY_CLASSES_ROOT.
    ''' </summary>
    Const HKEY_CURRENT_USER As Integer = &H80000001
    Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Const HKEY_USERS As Integer = &H80000003
    Const HKEY_PERFORMANCE_DATA As Integer = &H80000004
    Const HKEY_CURRENT_CONFIG As Integer = &H80000005
    Const HKEY_DYN_DATA As Integer = &H80000006

    ''' <summary>
    ''' Set by CreateAPFileReg and CheckAPFile from SysFileObj. CheckAPFile later reads its creation
    ''' and modification dates, so it must point at the control file by then.
    ''' </summary>
    Private FileObj As Scripting.File
    Private sCountry As String
    Private sLongDate As String
    ''' <summary>
    ''' CheckAPFile parses the control file's creation date into this. CheckAPData subtracts it from
    ''' UseTodaysDate to count trial days, so CheckAPData relies on CheckAPFile having run first.
    ''' </summary>
    Private dtFileCreateDate As Date
    ''' <summary>
    ''' Reset to Today by both CheckAPFile and SetUpKey, so days-used figures are always measured
    ''' against the current date.
    ''' </summary>
    Private UseTodaysDate As Date
    Private sKeyDate As Date
    Private sFileCreateDate As String
    Public sDD As String
    Public sMM As String
    Public sYY As String
    ''' <summary>
    ''' Single characters of the key's date fields: sJ1..sJ3 are the three digits of the month/day
    ''' code, and sY1/sY2 the two year digits. SetUpKey writes them and CheckAPData reads them back.
    ''' </summary>
    Public sY1, sD1, sM1, sM2, sD2, sY2, sJ2, sJ1, sJ3 As Object
    Private sPv As String
    Private sTrial As String
    Private tDate As Date
    Public Key34NotCoded As String
    Public Key34Coded As String
    Private DtCreated As Date
    Private DtModified As Date  '30 Aug 2010
    ''' <summary>
    ''' Passed ByRef to CheckAPFile by DoAntiPiracy, so it holds the trial days left computed by the
    ''' latest check.
    ''' </summary>
    Public iDaysLeft As Short
    Private tsObj As Scripting.TextStream
    Private EKey34 As String

    Public Const AscA As Short = 65
    Public Const Asc0 As Short = 48
    Public sRegistrationCode As String
    Public bLicenseAccepted As Boolean

#Region "Newly decalred constants"
    Private Const ErrAPNoFile As Short = -9998 ' must be odd other end is even, can use dep inform
    Private Const ErrAPOther As Short = -9997 '  not used
    ''' <summary>
    ''' Starting value of the status in CheckAPFile. It is what comes back when an early exit jumps
    ''' to the end before CheckAPData runs.
    ''' </summary>
    Private Const ErrAPNoReg As Short = -9995 ' used
    Private Const ErrAPRegNE As Short = -9994 'Not Equal to registry and file
    Private Const ErrAPBadTrial As Short = -9992 'Trial period has ended
    Private Const ErrAPBadDates As Short = -9991 'bad create and end dates
    ''' <summary>
    ''' Returned by CheckAPData once a trial is more than two days past its end.
    ''' </summary>
    Private Const ErrTrialExpired As Short = -9999
    Private Const ErrApLow As Integer = -99993 '-99993
    Private Const ErrApHi As Short = -9900

    ''' <summary>
    ''' Sixty-two characters. SetUpKey only uses the first 36 (digits and upper-case letters) as
    ''' random filler for the key.
    ''' </summary>
    Private Const AlfaNum As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz"

    ''' <summary>
    ''' Parallel arrays naming key positions that the shift encoding leaves untouched, plus the
    ''' plain characters stored there. NoEncNdx is the number of entries in use. CreateAPFileReg
    ''' writes these characters back after DoEncode, CheckAPData writes them back after DeCode, and
    ''' DeCode itself skips these positions. This lets the reader recover the day shift from
    ''' position 7 of the coded key.
    ''' </summary>
    Private NoEncodeOffSetsAR() As Object
    Private NoEncodeValuesAR() As Object
    Private NoEncNdx As Short

#End Region

#Region "Our Local constants"
    ''' <summary>
    ''' Lookup table for CodeKey62To34 and DeCode34. A character whose code is Asc0 + k - 1 maps to
    ''' the k-th character here and back, so "0" pairs with position 1.
    ''' </summary>
    Private Const RevAlfa As String = "ZYXWVUTSRQPONMLKJIHGFEDCBA*~!@#$%9876543210()_+`-+[{]};:',./abcdefghijklmnopqrstuvwxyz"

    Private Const iKey16VerOffset As Short = 2
    Private Const iKey16DayOffSet As Short = 4

    Private Const skoJ1 As Short = 11
    Private Const skoJ2 As Short = 3
    Private Const skoJ3 As Short = 6
    Private Const skoP1 As Short = 9
    Private Const skoP2 As Short = 12
    Private Const skoP3 As Short = 9
    Private Const skoP4 As Short = 13
    Private Const skoTP As Short = 7
    Private Const skoPV As Short = 15
    Private Const skoY1 As Short = 10
    Private Const skoY2 As Short = 14

    Private Const skoCN01 As Short = 20
    Private Const skoCN02 As Short = 18
    Private Const skoCN03 As Short = 21
    Private Const skoCN04 As Short = 17
    Private Const skoCN05 As Short = 26
    Private Const skoCN06 As Short = 23
    Private Const skoCN07 As Short = 25
    Private Const skoCN08 As Short = 19
    Private Const skoCN09 As Short = 22
    Private Const skoCN10 As Short = 24
    Public Const SkeyStart As Short = 3

    ''' <summary>
    ''' ContactSupport and ContactSales are appended to the user-facing error messages in the checks
    ''' below.
    ''' </summary>
    Private Const SupportEmail As String = "support@LorveTor.example"
    Private Const SalesEmail As String = "sales@LorveTor.example"
    Private Const ContactSupport As String = "contact LorveTor Support support@LorveTor.example"
    Private Const ContactSales As String = "contact LorveTor Sales sales@LorveTor.example"
#End Region

#Region "Old security declarations"
    ''' <summary>
    ''' ANSI Win32 entry points for reading and setting file attribute bits by path.
    ''' </summary>
    Public Declare Function SetFileAttributes Lib "kernel32.dll" Alias "SetFileAttributesA" (ByVal lpFileName As String, ByVal dwFileAttributes As Integer) As Integer
    Public Declare Function GetFileAttributes Lib "Kernel32" Alias "GetFileAttributesA" (ByVal lpFileName As String) As Integer
    Public AntiPirFilePath As String
    Public AntiPirFilePathNew As String

    Private Const faREADONLYcon As Short = 1
    Private Const faHIDDENcon As Short = 2
    Private Const faSYSTEMcon As Short = 4
    Private Const faARCHIVEcon As Short = 32
    Private Const faNORMALcon As Short = 128
    ''' <summary>
    ''' The control file name is built as folder &amp; this prefix &amp; the lower-case product ID
    ''' &amp; ".sys".
    ''' </summary>
    Public Const AntiPirFilePrefixNew As String = "MSqbSystek1"
    Public Const AntiPirFileExt As String = "sys"
    Public AntiPirFileFPrefix As String
    Public AntiPirFileFPrefixNew As String

    ''' <summary>
    ''' Written under CTLPath by DoSaveRegistrationInfo.
    ''' </summary>
    Public ActRegFn As String = "ActReg.dat"

    'Replaced ProdIDMB with newly defined CalcIt
    Private Const ProdIDASCI As String = "SCI0"
    ''' <summary>
    ''' Four-character product IDs. The one passed to DoAntiPiracy is lower-cased into the control
    ''' file name and also written into the key.
    ''' </summary>
    Private Const ProdIDIIF As String = "IIF0"
    Private Const ProdIDMB As String = "MRB0"
    Private Const ProdIDCalcIt As String = "CAL0"

    ''' <summary>
    ''' Kept at 62 characters on purpose. The Mid statement only replaces characters inside a
    ''' string's existing length and never extends it, so SetUpKey's position writes need this
    ''' preset width.
    ''' </summary>
    Public sKey62Coded As String = New String(" "c, 62)
    Public sKey62NotCoded As String = New String(" "c, 62)

    ''' <summary>
    ''' Receiving buffers passed ByRef into CheckAPFile and CheckAPData. CheckAPData fills several
    ''' of them with the Mid statement, and copies Len(pOutSkey26) characters starting at key
    ''' position 4. The preset widths therefore decide how much is filled: 26 here means key
    ''' positions 4 to 29.
    ''' </summary>
    Public xSkey16NotUsedNow26 As String = New String(" "c, 26)
    Public xTrial As String = New String(" "c, 1)
    Public xVer As String = New String(" "c, 1)
    Public xDay As String = New String(" "c, 1)
    Public xJJJ As String = New String(" "c, 3)
    Public xYY As String = New String(" "c, 2)
    ''' <summary>
    ''' Six characters wide, because CheckAPData fills positions 1 to 6 from key positions 8, 15,
    ''' 12, 16, 22 and 25.
    ''' </summary>
    Public xProdID4 As String = New String(" "c, 6)
    Public xPV As String = New String(" "c, 1)
    Public xSkey62NotCoded As String = New String(" "c, 62)
    Public xSKey62Coded As String = New String(" "c, 62)
    Public xTP As String = New String(" "c, 1)
    ''' <summary>
    ''' The registry Control value after DeCode, with its leading marker character removed.
    ''' CheckAPFile compares it, minus its last character, with the file key.
    ''' </summary>
    Private sRegKey As String = ""
    Public ProdKey26 As String = New String(" "c, 26)
    ''' <summary>
    ''' Weekday digit chosen by SetUpKey. CreateAPFileReg uses it as the shift for DoEncode, so
    ''' SetUpKey must run before a file is created.
    ''' </summary>
    Private sProductDayKey As String = New String(" "c, 1)

    Private AntiPirFFN As String
    Private AntiPirFFNNew As String
    Public AntiPirFilePrefix As String = "MSqbSystek" ' keep for support; replaced by "MSqbSystek1", 2010-02-16

    Private sKey As String = New String(" "c, 62)

#End Region
    '>NewSI            limits on string variables for now Sub-strings

    '*********************************************************************************
    Private Function EnCodeAsc(ByRef pKey As String, ByRef pShift As Short, ByRef pOutKey As String, Optional ByRef pFrontPad As Short = 0, Optional ByRef pBackPad As Short = 0) As Boolean
        ' Copies pKey after pFrontPad pad characters and before pBackPad pad characters. Each of
        ' the first Len(pKey) result positions then gets the matching key character shifted up by
        ' pShift. Those positions line up with the copied key only when pFrontPad is 0.
        Dim N As Integer
        Dim TmpCal, wOffSet As Object
        Dim TmpOutKey As Object = ""
        On Error GoTo EA_Err

        For N = 1 To pFrontPad
            TmpCal = Int(Len(AlfaNum) * 36 + 1)
            wOffSet = Mid(RevAlfa, CInt(TmpCal), 1)
            TmpOutKey = TmpOutKey & wOffSet
        Next N
        TmpOutKey = TmpOutKey & pKey
        For N = 1 To Len(pKey) Step 1
            ' Example: "A" (65) with pShift 2 becomes "C" (67). A code that Chr rejects raises an
            ' error and goes to EA_Err.
            TmpCal = Asc(Mid(pKey, N, 1)) + pShift '- cAsc1
            Mid(TmpOutKey, N, 1) = Chr(CInt(TmpCal))
        Next N

        For N = 1 To pBackPad
            TmpCal = Int(Len(AlfaNum) * 36 + 1)
            wOffSet = Mid(RevAlfa, CInt(TmpCal), 1)
            TmpOutKey = TmpOutKey & wOffSet
        Next N
        pOutKey = TmpOutKey
        Return True
EA_Err:
        ' Shared error pattern in this module: record the number and text, stop and retry while
        ' testing, otherwise offer continue or terminate. The Boolean result is then left at
        ' False.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "AP ENA err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Exit Function
    End Function

    '*********************************************************************************
    Public Function CodeKey62To34(ByRef pKey62Coded As String, ByRef pOutKey34 As String) As Boolean

        Dim I As Integer
        Dim TKey56, WrkChar, TmpLen, TmpOutKey, wOffset, TmpCal As Object
        On Error GoTo CK6_4Err

        '-------------------------
        '  Break key into two halves
        Dim FirstChar As String = Left(pKey62Coded, 1)
        ' Drops the first character and takes the next 20, plus "C", giving 21 characters to
        ' translate.
        TKey56 = Mid(pKey62Coded, 2, 20) & "C"
        '-------------------------
        TmpOutKey = ""
        For I = 1 To Len(TKey56)
            WrkChar = Asc(Mid(TKey56, I, 1))
            ' Example: "0" gives 1 and maps to the first RevAlfa character; "1" maps to the
            ' second. Characters below "0" give an index under 1, which makes Mid raise and go to
            ' the handler.
            WrkChar = WrkChar - Asc0 + 1
            TmpOutKey = TmpOutKey & Mid(RevAlfa, CInt(WrkChar), 1)
        Next I

        TmpLen = Len(TmpOutKey)
        ' Reseeds from the system timer so the padding differs between calls.
        Randomize()

        ' Pads the 21 translated characters to exactly 34 with random characters from the first
        ' Len(RevAlfa) - 26 characters of RevAlfa, so the lower-case tail is never used as
        ' padding.
        For I = 1 To 34 - TmpLen Step 1
            TmpCal = Int((Len(RevAlfa) - 26) * Rnd() + 1)
            wOffset = Mid(RevAlfa, CInt(TmpCal), 1)
            TmpOutKey = TmpOutKey & wOffset
        Next I
        pOutKey34 = TmpOutKey
        '-------------------------
        Return True
CK6_4Err:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "AP CK6_4 err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Exit Function
    End Function

    '*********************************************************************************
    '   Calling Program passes in DeCodedKey in a string 34 long.
    '       First two characters = ZZ ???
    '   Function returns True if valid code
    '   Function returns False if invalid code

    Private Function DeCode34(ByRef pKey34 As Object, ByRef pOutKey34 As String) As Boolean
        '34 38 42 Code
        Dim N As Integer
        ' Reverses the CodeKey62To34 translation. WndSp is never assigned before its length test,
        ' so the prefix is always "D". The output is that prefix plus the first 20 input
        ' characters, 21 characters in all.
        Dim WOffset, WrkChar, TmpOut, WndSp, ThisChar As Object
        On Error GoTo DC34Err

        pOutKey34 = ""
        TmpOut = ""
        If Len(WndSp) <> 1 Then
            WndSp = "D"
        End If

        WrkChar = WndSp & Left(pKey34, 20)

        For N = 1 To Len(WrkChar) Step 1
            ThisChar = Mid(WrkChar, N, 1)
            ' InStr returns the first match, so for a character that appears twice in RevAlfa the
            ' lower position wins.
            WOffset = InStr(RevAlfa, ThisChar)
            If WOffset > 0 Then
            Else
                ' A character not in RevAlfa shows the message and ends the program, unless
                ' testing is on.
                retB = MyMsgBox("Invalid Codes", MsgBoxStyle.Critical, "", Nothing, Nothing)
                If Not MyTesting Then End
                Stop
            End If
            ' Example: the first RevAlfa character (position 1) becomes Chr(1 + 48 - 1) = "0".
            ThisChar = Chr(WOffset + Asc0 - 1)
            TmpOut = TmpOut & ThisChar
        Next N

        pOutKey34 = TmpOut
        '---------------------------------
        Return True
DC34Err:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "AP DC34 err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Exit Function
    End Function

    '*********************************************************************************
    Public Function DoAntiPiracy(ByVal pProdID As String, ByVal pIsTrialT As String, ByVal pWhatLevel As String, Optional ByVal pHowManyTrialPeriods As String = "3", Optional ByVal pUseRegCurUser As Boolean = False, Optional ByVal pReportErr As Boolean = True, Optional ByRef pOutsKey62Coded As String = "", Optional ByRef pCust As String = "", Optional ByVal pKillAfterSleepSeconds As Short = 0, Optional ByRef pCustAR() As String = Nothing, Optional ByRef pOutCustAR() As String = Nothing, Optional ByVal pUseRegClass As Boolean = False, Optional ByVal pQBOE As Boolean = False, Optional ByRef pOutQBOE As Boolean = False, Optional ByRef pOutInOptionsStr As String = "", Optional ByRef pOutReason As String = "") As Integer
        ' Entry point of the licence check. It picks the control file folder, reads regional date
        ' settings and the registry Control value, then either creates a new control file or
        ' validates the existing one through CheckAPFile. When a file is created, a trial install
        ' returns -(10000 + periods*100 + level) and a full install returns 100 + level. Otherwise
        ' it returns CheckAPFile's status unchanged. If an exception is caught, RetStat keeps its
        ' default of 0.
        Dim RetStat As Integer
        Dim NewFileExists As Boolean
        Dim Stat As Integer = 0
        Dim DaysLeft As Integer = 0
        Dim PV As Integer = 0
        Dim RegVal As String = ""
        Dim DriveName As String = ""

        pOutReason = ""
        Try
            ' pOutCustAR is ByRef, so the caller's variable is replaced by a fresh array of eleven
            ' empty strings.
            ReDim pOutCustAR(10)
            ReDim AntiPCustAR(10)
            ' The FileSystemObject is created once and reused by CreateAPFileReg and CheckAPFile.
            If SysFileObj Is Nothing Then
                SysFileObj = CreateObject("Scripting.FileSystemObject")
            End If
            ' Without a folder no control file name can be built, so a blank result is reported
            ' and the program is closed through CloseEnd.
            AntiPirFilePathNew = GetNewPath(pOutReason)
            If AntiPirFilePathNew = "" Then
                DoErrorsNoReturnCancel("Return path is blank " & pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason, "", MsgBoxStyle.OkOnly, 7, False, False, True, True)
                CloseEnd("")
            End If
            fnDebug("DAP, Entered " & AntiPirFilePath & " NEW=" & AntiPirFilePathNew, 5, False, True, True, False, "")
            If SystemIsServerBol Then
                AntiPirFilePathNew = UserAppData
            ElseIf OsIsVista Then
                If SafePath <> "" Then
                    AntiPirFilePath = SafePath
                End If
            Else
                RegVal = Environ("WinDir")
                DriveName = SysFileObj.GetDriveName(RegVal)
                If Right(DriveName, 1) <> "\" Then
                    DriveName &= "\"
                End If
                AntiPirFilePath = DriveName
                AntiPirFilePath = SafePath
            End If
            ' Every branch above ends with AntiPirFilePath taken from AntiPirFilePathNew. Only the
            ' server branch's change to AntiPirFilePathNew carries forward.
            AntiPirFilePath = AntiPirFilePathNew
            ' Order matters: AntiPirFileFPrefix is built with the current AntiPirFilePrefix before
            ' that field is overwritten with the new prefix. On any later call both names use the
            ' new prefix.
            AntiPirFileFPrefix = AntiPirFilePath & AntiPirFilePrefix
            AntiPirFilePrefix = AntiPirFilePrefixNew
            AntiPirFileFPrefixNew = AntiPirFilePathNew & AntiPirFilePrefixNew

            ' Registry.GetValue returns the given default "" when the value is missing, but
            ' Nothing when the key itself is absent.
            sCountry = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\International\", "sCountry", "")
            gblRegistryCountry = sCountry
            WindowsRegistryDateFormat = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\International\", "sShortDate", "")
            gblRegistryShortDateFormat = WindowsRegistryDateFormat
            sLongDate = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\International\", "sLongDate", "")

            ' Example: product "IIF0" gives folder & prefix & "iif0.sys".
            AntiPirFFN = AntiPirFileFPrefix & LCase(pProdID) & ".sys"
            AntiPirFFNNew = AntiPirFileFPrefixNew & LCase(pProdID) & ".sys"

            RegVal = ""
            If pUseRegCurUser Then
                RegVal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\LORVETOR\ " & pProdID & "\", "Control", "")
            Else
                ' Lookup order: the local-machine key read directly, then the same key through
                ' regQuery_A_Key, then the classes-root entry below. The classes-root lookup also
                ' runs when the current-user read comes back empty.
                RegVal = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\LORVETOR\" & pProdID & "\", "Control", "")
                If RegVal = "" Then
                    RegVal = regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\LORVETOR\" & pProdID, "Control", True, Nothing)
                End If
            End If
            If RegVal = "" Then
                RegVal = regQuery_A_Key(HKEY_CLASSES_ROOT, "LORVETOR." & pProdID, "Control", True, Nothing)
            End If

            sRegKey = ""
            If Len(RegVal) > 0 Then
                ' Key "1" with bypass on shifts every character down by one, undoing
                ' CreateAPFileReg's registry encoding. The leading marker character is then
                ' dropped. An empty value leaves sRegKey empty.
                RegVal = DeCode(RegVal, 1, "N", True)
            End If
            sRegKey = Mid(RegVal, 2)

            If AntiPirFFNNew <> "" Then
                NewFileExists = My.Computer.FileSystem.FileExists(AntiPirFFNNew)
            End If
            My.Computer.FileSystem.FileExists(AntiPirFFN)
            ' When the file under the new prefix exists, it wins over the one under the old
            ' prefix.
            If NewFileExists Then
                AntiPirFFN = AntiPirFFNNew
            End If

            ' No control file means a first run: build a fresh key, then write it to the
            ' new-prefix name.
            If Not My.Computer.FileSystem.FileExists(AntiPirFFN) Then
                sKey62NotCoded = SetUpKey(pWhatLevel, pProdID, pIsTrialT, pHowManyTrialPeriods, "", pCust, "0", pQBOE, pOutInOptionsStr, "")
                If AntiPirFFNNew <> "" Then
                    AntiPirFFN = AntiPirFFNNew
                End If
                fnDebug("Do AP, do Create", 5, False, True, True, False, "")
                If Not CreateAPFileReg(sKey62NotCoded, AntiPirFFN, True, pProdID, False, False, True, pKillAfterSleepSeconds, pCustAR) Then
                    Stat = Stat
                    fnDebug("DAP, Failed to create", 5, False, True, True, False, "")
                End If
                ' Example: three periods and level "2" give -(10000 + 300 + 2) = -10302. A
                ' non-trial install at level "2" returns 102 instead.
                RetStat = -(10000 + Val(pHowManyTrialPeriods) * 100 + Val(pWhatLevel))
                If Left(pIsTrialT, 1) <> "T" Then
                    RetStat = 100 + Val(pWhatLevel)
                End If
                If pReportErr AndAlso Left(pIsTrialT, 1) = "T" Then
                    ' Each trial period counts as ten days, so "3" is announced as 30 days.
                    DaysLeft = Val(pHowManyTrialPeriods) * 10
                    retB = MyMsgBox("Trial set to end in " & DaysLeft & " days" & vbCrLf & "If purchased please activate from the Help, Activate menu above", MsgBoxStyle.Information, "", Nothing, Nothing)
                End If
                ' Skips the file check, because the file was only just written.
                GoTo L0
            End If

            fnDebug("DAP, 362 v=" & xPV & " d=" & xDay & " j=" & xJJJ & " 4=" & xProdID4 & " v=" & xVer & " t=" & xTP & " iD=" & iDaysLeft, 5, False, True, True, False, "")
            ' pReportErr is passed as pEnd, so when errors are reported, a failed check may also
            ' close the program.
            Stat = CheckAPFile(AntiPirFFN, pProdID, xSkey16NotUsedNow26, xTrial, xPV, xDay, xJJJ, xYY, xProdID4, xVer, xTP, iDaysLeft, pReportErr, False, False, xSkey62NotCoded, xSKey62Coded, True, pCustAR, pOutCustAR, pOutQBOE, pOutInOptionsStr, "")
            ' The two key buffers start as 62 spaces, so these copies happen only if something has
            ' set them to empty strings.
            If Len(sKey62NotCoded) = 0 Then
                sKey62NotCoded = xSkey62NotCoded
            End If
            If Len(sKey62Coded) = 0 Then
                sKey62Coded = xSKey62Coded
            End If
            RetStat = Stat
            ' A negative status is assumed to have the form -(10000 + days*10 + PV). Example:
            ' -10205 gives 205, so 20 days left and PV 5.
            If Stat < 0 Then
                Stat = Math.Abs(Stat) - 10000
                DaysLeft = Stat \ 10
                PV = Stat Mod 10
                pvTrial = True
                ' After taking off 10000, only a status whose absolute value is below 9970 ends up
                ' under -30. The error codes -9991 to -9999 give -9 to -1 and fall to the
                ' days-left message instead.
                If Stat < -30 Then
                    If pReportErr Then
                        fnDebug("Trial Period ended - contact LorveTor Sales - " & ContactSales, 5, False, True, True, False, "")
                        retB = MyMsgBox("Trial Period ended - contact LorveTor Sales - " & ContactSales & vbCrLf & "If purchased please activate from the Help, Activate menu above", MsgBoxStyle.Critical, "", Nothing, Nothing)
                    End If
                Else
                    If pReportErr AndAlso Not MyTesting Then
                        fnDebug("DAP 381 - Trial period ends in " & DaysLeft & " days", 5, False, True, True, False, "")
                        retB = MyMsgBox("Trial period ends in " & DaysLeft & " days" & vbCrLf & "If purchased please activate from the Help, Activate menu above", MsgBoxStyle.Information, "", Nothing, Nothing)
                    End If
                    ' Stat only drives the messages here; the caller still receives the raw status
                    ' kept in RetStat.
                    Stat = PV
                End If
            End If
            If Not IsNothing(pOutsKey62Coded) Then
                pOutsKey62Coded = sKey62Coded
            End If
            Stat = Stat
        Catch ex As Exception
            ' Any exception is reported with its message and inner message, and RetStat stays at
            ' 0.
            pOutReason = "DAP Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim StackEnd As String = Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
L0:
        fnDebug("DAP Exit " & RetStat & " " & pOutReason & " " & NewFileExists, 5, False, True, True, False, "")
        Return RetStat
    End Function

    '*********************************************************************************
    Private Function CreateAPFileReg(ByVal pKey As String, ByVal pFFn As String, ByVal pKill As Boolean, ByVal pProdID As String, Optional ByVal pCheckRegistry As Boolean = False, Optional ByVal pUpdateRegistry As Boolean = False, Optional ByVal pDoEncrypt As Boolean = True, Optional ByVal pKillAfterSleepSeconds As Short = 0, Optional ByRef pCustAR() As String = Nothing) As Boolean
        Dim N, TmpLen, wOffset As Integer
        Dim NewVal, TmpKey, TmpKey62, WrkString, UKey62 As String
        Dim Skey62EncodedWithRetnInsrt As String
        Dim xx As Boolean
        On Error GoTo CAP_FR_Err

        ' WhereAT records progress through the method for diagnostic messages.
        CommonM.WhereAT = "Create A P F R F"
        fnDebug("Do AP FR", 5, False, True, True, False, "")
        'Build file in array then write to disk???
        '    Write as we go
        '   keyNeedsEncrypting=True, others can control!!!
        If My.Computer.FileSystem.FileExists(pFFn) Then
            If InStr(UCase(osProductName), "SERVER 2012") > 0 Then fnDebug("DAP, CrAF, File Exists S2012 " & pFFn, 5, False, True, True, False, "")
            FileObj = SysFileObj.GetFile(pFFn)
            WrkString = FileObj.Attributes
            ' The attributes set at the end of this method would block Kill, so they are reset to
            ' Normal first. The optional pause is given in seconds and passed to Sleep in
            ' milliseconds.
            If pKill Then
                fnDebug("DAP, CrAFR remove ", 5, False, True, True, False, "")
                SetAttr(pFFn, FileAttribute.Normal)
                Kill(pFFn)
                If pKillAfterSleepSeconds Then
                    Sleep(pKillAfterSleepSeconds * 1000)
                End If
            End If
        End If
        CommonM.WhereAT = "Create A P F R F -  TS OBJ"
        ' Overwrite is True and Unicode is False, so the file is written as ASCII text.
        tsObj = SysFileObj.CreateTextFile(pFFn, True, False)
        TmpKey = pKey
        If pDoEncrypt Then
            ' Shifts every character up by the weekday digit: with day "3", "A" becomes "D". The
            ' loop then writes the plain characters back at the NoEncode positions. Position 7
            ' therefore still holds the day digit, which CheckAPData reads to undo the shift.
            TmpKey = DoEncode(pKey, sProductDayKey, "N", False)
            For N = 0 To NoEncNdx - 1
                WrkString = NoEncodeValuesAR(N)
                If Len(WrkString) = 0 Then Exit For
                wOffset = NoEncodeOffSetsAR(N)
                Mid(TmpKey, wOffset, 1) = WrkString
            Next N
        End If
        CommonM.WhereAT = "Create A P F R F -  Almost Done"
        ' sKey62Coded holds only the key line, captured before customer lines are added.
        sKey62Coded = TmpKey

        TmpKey62 = TmpKey
        '---------------------------------
        If Not IsNothing(pCustAR) Then
            TmpLen = UBound(pCustAR)
            For N = 0 To TmpLen Step 1
                If pCustAR(N) <> "" Then
                    WrkString = EncodeCust(pCustAR(N))
                    TmpKey = TmpKey & vbCrLf & WrkString
                End If
            Next N
        End If
        ' Written without a trailing line break after the last line.
        tsObj.Write((TmpKey))
        tsObj.Close()
        SetAttr(pFFn, FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System)
        If InStr(UCase(osProductName), "SERVER 2012") > 0 Then fnDebug("DAP, CrAF, File S2012 " & pFFn, 5, False, True, True, False, "")

        If pUpdateRegistry Then
            ' Stores "1" + the coded key minus its last character, shifted by one. DoAntiPiracy's
            ' decode and marker strip give back exactly what CheckAPFile compares, the key without
            ' its last character.
            NewVal = "1" & Left(TmpKey62, Len(TmpKey62) - 1)
            'If the encription changes, update here
            NewVal = DoEncode(NewVal, 1, "N", True)

            regCreate_Key_Value(HKEY_LOCAL_MACHINE, "Software\LorveTor\" & pProdID, "Control", NewVal, 1)
            N = N
        End If
        CommonM.WhereAT = "Create A P F R F - Done"
        xx = True
        fnDebug("Do AP FR Exit " & xx & " " & CommonM.WhereAT, 5, False, True, True, False, "")
        Return xx
CAP_FR_Err:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "CAP FR err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Exit Function
    End Function

    Public Function CheckAPFile(ByRef pFFn As String, ByRef pThisProdID As String,
       ByRef pOutSkey16 As String, ByRef pOutTrial As String, ByRef pOutPV As String, ByRef pOutDay As String,
       ByRef pOutJJJ As String, ByRef pOutYY As String, ByRef pOutProdID4 As String,
       ByRef pOutVer As String, ByRef pOutTrialPeriods As String, ByRef pOutDaysLeft As Short,
       Optional ByRef pEnd As Boolean = True, Optional ByRef pCheckRegistry As Boolean = False,
       Optional ByRef pUpdateRegistry As Boolean = False, Optional ByRef pOutKey62NotCoded As String = Nothing,
       Optional ByRef pOutKey62Coded As String = Nothing, Optional ByRef pDoEnCode As Boolean = True,
       Optional ByRef pCustAR() As String = Nothing, Optional ByRef pOutCustAR() As String = Nothing,
       Optional ByRef pOutQBOE As Boolean = False, Optional ByRef pOutOptionsStr As String = "",
       Optional ByRef pOutReason As String = "") As Integer

        Dim ThisJunk As String
        Dim NewJk As String
        Dim Ik As Short = 0
        Dim Ir As Short = 0
        Dim WrkNum As Short = 0
        Dim LineNum As Short
        Dim UseKey As String = ""
        Dim FileKey As String = ""
        Dim TmpEncode As String = ""
        Dim BadStat As Integer = ErrAPNoReg
        Dim v_keyfir3 As String = New String(" "c, 3)
        Dim CustAR() As String

        pOutReason = ""
        Try

            fnDebug("CAP, Entered", 5, False, True, True, False, "")

            UseTodaysDate = Today()
            If MyTesting Then
            End If

            ' The Control value decoded by DoAntiPiracy is cleared here, so the checks below that
            ' need a non-empty sRegKey see it empty.
            sRegKey = ""
            ' Defaults used when SetUpKey has not run in this process: offsets 5 and 7, but only
            ' the first value set. The restore loops stop at the first empty value, so only
            ' position 5 is written back. DeCode's skip list still covers both positions.
            If NoEncNdx = 0 Then
                ReDim NoEncodeOffSetsAR(3)
                ReDim NoEncodeValuesAR(3)
                NoEncodeOffSetsAR(0) = 5S
                NoEncodeValuesAR(0) = "0"
                NoEncodeOffSetsAR(1) = 7S
                NoEncNdx = 2
            End If

            If Not My.Computer.FileSystem.FileExists(pFFn) Then
                If Len(sRegKey) > 0 Then
                    BadStat = ErrAPNoFile
                    retB = MyMsgBox("Installation was done but required Installation files have not been found " & ContactSupport & vbCrLf & BadStat, MsgBoxStyle.Critical, "", Nothing, Nothing)
                    If pEnd Then
                        If MyTesting Then Stop : GoTo L0
                        CloseEnd("")
                    End If
                    GoTo L0
                End If
            End If

            ' A file with no registry copy is an error only when the caller asks for the registry
            ' check.
            If ((My.Computer.FileSystem.FileExists(pFFn) AndAlso Len(sRegKey) = 0) And pCheckRegistry) Then
                BadStat = ErrAPNoReg
                retB = MyMsgBox("Installation was previously done and controls are still in place. " & ContactSupport & vbCrLf & BadStat, MsgBoxStyle.Critical, "", Nothing, Nothing)
                If pEnd Then
                    If MyTesting Then Stop : Return ErrAPNoReg
                    CloseEnd("")
                End If
                GoTo L0
            End If

            '*D Create
            If My.Computer.FileSystem.FileExists(pFFn) Then
                TmpEncode = ""
                If InStr(UCase(osProductName), "SERVER 2012") > 0 Then TmpEncode = "S2012 " & pFFn
                fnDebug("DAP, CAF, File exists " & TmpEncode, 5, False, True, True, False, "")
                'Can use same function as below except file name is variable!!!

                FileObj = SysFileObj.GetFile(pFFn)
                LineNum = 0
                If MyComputer Then
                End If
                ' Uses fixed file number 1, so no other file may be open as #1 while this runs.
                FileOpen(1, pFFn, OpenMode.Input) '260 2016
                ReDim CustAR(10)
                Do While Not EOF(1)   ' Loop until end of file.
                    '> LineInput Slow with large files!!!
                    FileKey = LineInput(1)
                    LineNum = LineNum + 1
                    fnDebug(FileKey, 5, True, True, True, False, "")
                    If LineNum = 1 Then
                        sKey62Coded = FileKey
                        If Not IsNothing(pOutCustAR) Then
                        Else
                            Exit Do
                        End If
                    Else
                        ThisJunk = DeCodeCust(FileKey)
                        ' CustAR has eleven slots, so a twelfth customer line raises an error,
                        ' which reaches the Catch block and closes the program.
                        CustAR(LineNum - 2) = ThisJunk
                    End If
                Loop
                DtCreated = FileObj.DateCreated
                DtModified = FileObj.DateLastModified
                FileClose(1)
                If InStr(UCase(osProductName), "SERVER 2012") > 0 Then fnDebug("DAP, CAF, File exists  S2012 " & sKey62Coded, 5, False, True, True, False, "")
                ' Trims CustAR to the number of customer lines read. With only the key line it
                ' keeps its eleven empty slots.
                If LineNum > 1 Then
                    ReDim Preserve CustAR(LineNum - 2)
                End If
                If Not IsNothing(pOutCustAR) Then
                    pOutCustAR = CustAR
                End If
            Else
                If ((Not My.Computer.FileSystem.FileExists(pFFn)) AndAlso Len(sRegKey) = 0) Then
                    If pCheckRegistry Then
                        BadStat = ErrAPNoFile
                        retB = MyMsgBox("Installation was done but required Installation files have not been found " & ContactSupport & vbCrLf & BadStat, MsgBoxStyle.Critical, "", Nothing, Nothing)
                        If pEnd Then
                            If MyTesting Then Stop : GoTo L0
                            CloseEnd("")
                        End If
                        GoTo L0
                    End If
                End If
            End If
            If Len(sRegKey) > 0 Then
                ' Both keys are compared without their last character, matching the shortened copy
                ' CreateAPFileReg writes to the registry.
                If Left(sRegKey, Len(sRegKey) - 1) <> Left(sKey62Coded, Len(sKey62Coded) - 1) Then
                    BadStat = ErrAPRegNE
                    If MyTesting Then
                    End If
                    retB = MyMsgBox("Installation Controls have been corrupted." & ContactSupport & vbCrLf & BadStat, MsgBoxStyle.Critical, "", Nothing, Nothing)
                    If pEnd Then If MyTesting Then Stop
                    GoTo L0
                End If
            End If
            fnDebug("DAP, CAPF, Fall through ", 5, False, True, True, False, "")

            ' An unset Date equals Nothing (1 January of year 1). The module-level dates keep
            ' their values between calls.
            If DtCreated = Nothing Then
                DtCreated = FileObj.DateCreated
                DtModified = FileObj.DateLastModified
            End If
            ' A modified control file is only logged here; on MyComputer the creation date is also
            ' replaced by the modification date.
            If DtCreated <> DtModified Then
                If MyComputer Then
                    Stop
                    DtCreated = DtModified
                End If
                fnDebug("CAF, Date Created <> DtModified " & DtCreated & "<>" & DtModified, 5, False, True, True, False, "")
            End If

            ThisJunk = DtCreated.ToString("MM/dd/yyyy")
            ' Example: 30 July 2012 becomes "7/30/2012". IsDate and CDate parse this under the
            ' current culture, so a day-first culture rejects it. That leads to the invalid-date
            ' message and CloseEnd, except on the two named machines, which use today instead.
            sFileCreateDate = DtCreated.ToString("M/d/yyyy")  ' 7/30/2012
            fnDebug("ChkAp date=" & sFileCreateDate & " " & DtCreated, 5, False, True, True, False, "")
            '*D Update Trial days???

            fnDebug("ChkAP - dates " & sFileCreateDate & "/" & ThisJunk & " " & Ik, 5, False, True, True, False, "")

            '> Date function  - check, replace, feed slash
            WrkNum = sFileCreateDate.IndexOf("/")
            WhereAT = "chkAp 661 " & sFileCreateDate & " " & Ir
            '************* Confirmed help to get a date formated xx/xx/xxxx issue

            If Not IsDate(sFileCreateDate) Then
                pOutReason = "Invalid security date=" & sFileCreateDate & " from " & DtCreated & " " & Ik & " " & Ir & " " & WrkNum & Chr(13) & Chr(10) & "Contact support via email support@lorvetor.example"
                fnDebug(pOutReason, 5, False, True, True, False, "")
                If ComputerName.ToUpper.Contains("DEVPC01") OrElse ComputerName.ToUpper.Contains("DEVPC02") Then
                    fnDebug("ChkAP, Skipping " & ComputerName, 5, False, True, True, False, "")
                    sFileCreateDate = Today.ToString()
                Else
                    MsgBox(pOutReason)
                    CloseEnd("")
                End If
            End If

            dtFileCreateDate = CDate(sFileCreateDate) '7/30/2012

            WhereAT = "chkAp 681 " & sKey62Coded & " " & Ik

            ' CheckAPData decodes the key and computes the final status, replacing any earlier
            ' value in BadStat.
            BadStat = CheckAPData(sKey62Coded, pThisProdID, pOutSkey16, pOutTrial, pOutPV, pOutDay, pOutJJJ, pOutYY, pOutProdID4, pOutVer, pOutTrialPeriods, pOutDaysLeft, pEnd, pCheckRegistry, pUpdateRegistry, pOutKey62NotCoded, pOutKey62Coded, pDoEnCode, False, pCustAR, pOutQBOE, pOutOptionsStr)

        Catch ex As Exception
            ' Any exception while reading or checking the file is shown to the user and closes the
            ' program.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Corruption (CAF) in install files Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim zx As String

            Try
                zx = Right(ex.StackTrace, 20)
            Catch exx As Exception
                zx = "CAF-Stack Trace Failed " & Err.Number & " " & exx.Message
                pOutReason &= " " & zx
            End Try

            If MyTesting Then pOutReason &= " " & ex.StackTrace.ToString : Stop
            fnDebug("CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, 5, False, True, True, False, "")
            MsgBox(pOutReason)
            CloseEnd("")
        End Try
L0:
        fnDebug("ChkAP Exit " & BadStat & " " & pOutReason, 5, False, True, True, False, "")
        CheckAPFile = BadStat
    End Function

    ''' <summary>
    ''' Undoes the file shift using the day digit at position 7 of the coded key. It unpacks the
    ''' fields SetUpKey placed at fixed positions, rebuilds the install date from the three-digit
    ''' code, and compares the product ID. For a trial it returns -(10000 + daysLeft*10 + PV), or
    ''' ErrTrialExpired once more than two days past the end. Otherwise it returns 100 + PV.
    ''' </summary>
    Public Function CheckAPData(ByRef pFileKey62 As String, ByRef pThisProdID As String, ByRef pOutSkey26 As String, ByRef pOutTrial As String, ByRef pOutPV As String, ByRef pOutDay As String, ByRef pOutJJJ As String, ByRef pOutYY As String, ByRef pOutProdID4 As String, ByRef pOutVer As String, ByRef pOutTrialPeriods As String, ByRef pOutDaysLeft As Short, Optional ByRef pEnd As Boolean = True, Optional ByRef pCheckRegistry As Boolean = False, Optional ByRef pUpdateRegistry As Boolean = False, Optional ByRef pOutKey62NotCoded As String = Nothing, Optional ByRef pOutKey62Coded As String = Nothing, Optional ByRef pDoEnCode As Boolean = True, Optional ByRef pCheckCust As Boolean = False, Optional ByRef pCustAR() As String = Nothing, Optional ByRef pOutQBOE As Boolean = False, Optional ByRef pOutOptionsStr As String = "") As Integer
        Dim WrkStr As String
        Dim DecodedKey, TmpKey62 As String
        Dim I, WrkMonth, WrkMM, WrkDD, WrkMo As Integer
        ' Returned unchanged by the early exits that jump to L0 before a status is computed.
        Dim BadStat As Integer = -99939
        Dim UseKey As String = ""
        Dim DaysUsed As Short
        ' Fully Encodes Numeric with offsets, only needs partial call
        ' Increment by 0, 3, 4, and 6. (May have to skip)	
        '   All values have right end up
        ' A64 or +62 used in coding/Encoding - EncodtDeCode 62
        '          6/17/2011
        On Error GoTo CapD_Err

        fnDebug("CapD Entry ", 5, False, True, True, False, "")

        ' Positions 5 and 7 were left unshifted by CreateAPFileReg, so they can be read straight
        ' from the coded key.
        pOutVer = Mid(pFileKey62, 5, 1)
        pOutDay = Mid(pFileKey62, 7, 1)
        If pDoEnCode Then
            TmpKey62 = pFileKey62
            DecodedKey = DeCode(pFileKey62, pOutDay, "N", False)
            For I = 0 To NoEncNdx - 1
                WrkStr = NoEncodeValuesAR(I)
                If Len(WrkStr) = 0 Then Exit For
                WrkMo = NoEncodeOffSetsAR(I)
                Mid(DecodedKey, WrkMo, 1) = WrkStr
            Next I
            WrkStr = DecodedKey
        End If
        sKey62NotCoded = WrkStr
        '
        '* Strted to Overhaul To incluse the license or other key attributes like prudct
        '  validate the keys needs a complete overhaul and closer tied to the Options
        '  Coming from the getoptions, setoptions
        pOutVer = Mid(sKey62NotCoded, 5, 1)
        ' These positions must mirror SetUpKey exactly: 5 version, 6/9/14 the month/day code
        ' digits, 7 day shift, 8/15/12/16/22/25 product ID characters 1 to 6, 10 trial periods,
        ' 13/17 year, 18 level, 19 trial flag, 20 QBOE flag, 23 to 24 options.
        sJ2 = Mid(sKey62NotCoded, 6, 1)
        pOutDay = Mid(sKey62NotCoded, 7, 1)
        Mid(pOutProdID4, 1, 1) = Mid(sKey62NotCoded, 8, 1)
        sJ3 = Mid(sKey62NotCoded, 9, 1)
        Mid(pOutTrialPeriods, 1, 1) = Mid(sKey62NotCoded, 10, 1)
        Mid(pOutProdID4, 3, 1) = Mid(sKey62NotCoded, 12, 1)
        sY1 = Mid(sKey62NotCoded, 13, 1)
        sJ1 = Mid(sKey62NotCoded, 14, 1)
        Mid(pOutProdID4, 2, 1) = Mid(sKey62NotCoded, 15, 1)
        Mid(pOutProdID4, 4, 1) = Mid(sKey62NotCoded, 16, 1)
        sY2 = Mid(sKey62NotCoded, 17, 1)
        Mid(pOutPV, 1, 1) = Mid(sKey62NotCoded, 18, 1)
        Mid(pOutTrial, 1, 1) = Mid(sKey62NotCoded, 19, 1)
        ' True only when position 20 holds "1"; any other character means False.
        pOutQBOE = Mid(sKey62NotCoded, 20, 1) = "1" '20
        'facetwo18  is Q-Billing 30 Mar 2011
        'can set back to op option 3 when ready  19 Aug 2011
        WrkMM = 0
        Mid(pOutProdID4, 5, 1) = Mid(sKey62NotCoded, 22, 1)
        Mid(pOutProdID4, 6, 1) = Mid(sKey62NotCoded, 25, 1) 'K
        WrkMM += 1
        pOutOptionsStr = Mid(sKey62NotCoded, 23, 2)
        '* 8 Oct 2011
        '    Options IS      1
        pOutJJJ = sJ1 & sJ2 & sJ3
        pOutYY = sY1 & sY2
        pOutSkey26 = Mid(sKey62NotCoded, 4, Len(pOutSkey26))
        ProdKey26 = pOutSkey26
        If pCheckCust Then
        End If
        ' An empty pThisProdID skips the comparison. On a mismatch the program closes only when
        ' pEnd is set; otherwise processing continues.
        If Len(pThisProdID) > 0 Then
            If pThisProdID <> pOutProdID4 Then
                retB = MyMsgBox("Required installation file from this product is corrupt " & ContactSupport & vbCrLf & BadStat, MsgBoxStyle.Critical, "", Nothing, Nothing)
                If pEnd Then
                    If MyTesting Then Stop : GoTo L0
                    CloseEnd("")
                End If
            End If
        End If
        ' Reverses SetUpKey's month*31 + day + 13 code. Example: "260" gives 247, so day 247 Mod
        ' 31 = 30 and month 246 \ 31 = 7. A 31st comes back as day 0 and is turned into 1 here.
        WrkMo = Val(pOutJJJ) - 13
        WrkDD = WrkMo Mod 31
        If WrkDD = 0 Then WrkDD = 1
        WrkMonth = (WrkMo - 1) \ 31
        sMM = Format(WrkMonth, "00")
        sDD = Format(WrkDD, "00")

        If UCase(Left(WindowsRegistryDateFormat, 1)) = "D" Then
            TmpKey62 = sDD & "/" & sMM & "/" & pOutYY
        Else
            TmpKey62 = sMM & "/" & sDD & "/" & pOutYY
        End If
        ' The culture-dependent string built just above is replaced by a year-month-day form,
        ' which the "20" prefix turns into, for example, "2012-07-30".
        TmpKey62 = pOutYY & "-" & sMM & "-" & sDD

        If pOutYY.Length = 2 Then TmpKey62 = "20" & TmpKey62
        fnDebug("CapD 824 Date=" & TmpKey62, 5, False, True, True, False, "")
        If IsDate(TmpKey62) = False Then
            CommonM.Msg = "Corruption (CAD-date) in install files sss=" & TmpKey62 & "/" & pOutJJJ & " date format=" & OSCommon.RegistryDateFormat
            MsgBox(CommonM.Msg)
            fnDebug(CommonM.Msg, 5, False, True, True, False, "")
            If MyTesting Then Stop : GoTo L0
            CloseEnd("")
        End If
        fnDebug("CapD 838 Date=" & TmpKey62, 5, False, True, True, False, "")
        sKeyDate = CDate(TmpKey62)
        '   ############################  <<<<<<<<<<<<<<<<
        '           < > Date vs dtfilecreate  ( Today() - DtFileCreate ) \ secondstart in one day
        If MyTesting Then
        End If
        ' Both dates carry no time of day, so the difference of their OA values is a whole number
        ' of days. Example: created 30 July, checked 9 August gives 10.
        DaysUsed = UseTodaysDate.ToOADate - dtFileCreateDate.ToOADate
        If pOutTrial = "T" Then
            I = Val(pOutTrialPeriods) * 10
            ' Example: "3" periods give 30 days; after 10 days used, 20 are left.
            pOutDaysLeft = I - DaysUsed
            ' Up to two days past the end are tolerated. Beyond that the trial has expired: with
            ' pEnd the program closes with a message, otherwise ErrTrialExpired is returned.
            If pOutDaysLeft < -2 Then
                BadStat = ErrAPBadTrial
                If pEnd Then
                    If MyTesting Then Stop : GoTo L0
                    CloseWmsg("The Trial period has ended - contact LorveTor Sales sales@LorveTor.example")
                End If

                pOutDaysLeft = pOutDaysLeft * 10
                BadStat = ErrTrialExpired
                GoTo L0
            End If

            ' If we change the DoAP to return something greater than 10,000 - 10,000,
            ' would be unique and easy to code . . .take off leading -10,000                    
            BadStat = -(10000 + pOutDaysLeft * 10 + pOutPV)
        Else
            ' Non-trial example: PV "5" gives 105.
            BadStat = Val(pOutPV) + 100
        End If
        '*v11
        If pOutTrial = "T" Then
            If BadStat > 10000 Then
                BadStat = ErrAPBadTrial  ' Bad Trial date
                retB = MyMsgBox("Corruption on installation file - Positive " & ContactSupport & vbCrLf & BadStat, MsgBoxStyle.Critical, "", Nothing, Nothing)
                If pEnd Then
                    If MyTesting Then Stop : GoTo L0
                    CloseEnd("")
                End If
            End If
        End If

L0:
        If Not IsNothing(pOutKey62NotCoded) Then pOutKey62NotCoded = DeCode(UseKey, pOutDay, "N", False)
        If Not IsNothing(pOutKey62Coded) Then pOutKey62Coded = UseKey
        fnDebug("CapD exit " & BadStat, 5, False, True, True, False, "")
        Return BadStat

' The End statement stops the process, so outside testing the status assignment and Resume below
' it are not reached.
CapD_Err:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting Then Stop : Resume
        MsgBox("Corruption (CAPD) in install files " & Ern & " " & Erd, MsgBoxStyle.Critical)
        I = I : If MyTesting Then Stop : Resume
        End
        BadStat = ErrAPRegNE
        Resume L0
    End Function

    ''' <summary>
    ''' Builds the 62-character plain key in the module field sKey62NotCoded and returns a copy of
    ''' it. Every position starts as random filler, then the day shift, date code, product ID, trial
    ''' data, level, flags and options are written at the fixed positions CheckAPData reads. It also
    ''' resets the NoEncode tables to positions 5 and 7 and sets sProductDayKey, both of which
    ''' CreateAPFileReg depends on next.
    ''' </summary>
    Private Function SetUpKey(ByRef pPV As String, ByRef pProdID4 As String, ByRef pTrial As String, ByRef pTrialPeriods As String, Optional ByRef pDayOfWk As String = "", Optional ByRef pCust As Object = Nothing, Optional ByVal pMaxUsersDoubled As String = "0", Optional ByVal pQBOE As Boolean = False, Optional ByVal pOptionsStr As String = "", Optional ByRef pOutReason As String = "") As String
#Region "SetUpKey Structure"
        '   7 Apr 2011
        '* Rearranged structure 30 Nov 2010
        '   Purpose:  2
        '                3456
        ' Product ID:   0000000     012345678901234567
        ' Install Date:  0000000   0123456789012345678
        ' Install sN7: 0000  0000000  01234567890123456789
        ' Product case (0D0D) or M(00000) only
        ' Userinformation:  01234567
        ' Pernanent Licenses: 01234567890123456789
        ' Individual Licenses
        ' MiscInformation:  1234567890123456789012345678
        'Test Version field   012345 character offset
        ' add trialFlag, add trialperiod   789012
        'sN1 = Operaton Options like Q-Billing etc...
        ' Customy error Product Version all rev levels add    0 
        ' Customer Licenses 3456789012

#End Region
        Dim WrkNum As Short = 0
        Dim UseOfSy34 As String = ""
        Dim I As Short = 0
        Dim WrkStr, WrkCode As String
        Dim TmpOutKey As String = ""
        Dim v_keyfir3 As String = New String(" "c, 3)
        pOutReason = ""
        Try
            ' The Mid statement further down writes two option characters, so an empty options
            ' string is widened to two spaces.
            If pOptionsStr = "" Then pOptionsStr = "  "
            UseOfSy34 = ""
            UseTodaysDate = Today()
            If MyTesting Then
            End If

            WrkStr = ""
            If Len(pDayOfWk) > 0 Then
                WrkStr = pDayOfWk
            End If
            ' Val of an empty or non-numeric day is 0, so today's weekday is used instead,
            ' counting Sunday as 1. Example: a Wednesday gives "4".
            If Len(WrkStr) = 0 Or Val(WrkStr) = 0 Then
                WrkStr = CStr(Weekday(UseTodaysDate, FirstDayOfWeek.Sunday))
            End If
            sProductDayKey = WrkStr
            Randomize()
            '       Facility  whatlevel
            For I = Asc1 To Len(sKey62NotCoded)
                WrkNum = Int(36 * Rnd() + 1)
                Mid(sKey62NotCoded, I, 1) = Mid(AlfaNum, WrkNum, 1)
            Next I
            sMM = Format(Month(UseTodaysDate), "00")
            sDD = Format(DateAndTime.Day(UseTodaysDate), "00")
            I = Year(UseTodaysDate)
            ' Example: 2024 becomes 24, formatted "24". A year of 2000 or earlier is not reduced.
            If I > 2000 Then I = I - 2000
            sYY = Format(I, "00")
            sM1 = Mid(sMM, 1, 1)
            sM2 = Mid(sMM, 2, 1)
            sD1 = Mid(sDD, 1, 1)
            sD2 = Mid(sDD, 2, 1)
            sY1 = Mid(sYY, 1, 1)
            sY2 = Mid(sYY, 2, 1)

            ' Example: 30 July gives 7*31 + 30 + 13 = 260, so "260". The largest value, 31
            ' December, gives 416, which still fits three digits.
            WrkCode = Format(CShort(Val(sMM) * 31 + Val(sDD) + 13), "000")
            sJ1 = Mid(WrkCode, 1, 1)
            sJ2 = Mid(WrkCode, 2, 1)
            sJ3 = Mid(WrkCode, 3, 1)
            ' Restarts the unencoded-position list: position 5 holds "0" and position 7 holds the
            ' day digit. NoEncNdx ends at 2.
            NoEncNdx = 0

            ReDim NoEncodeOffSetsAR(4)
            ReDim NoEncodeValuesAR(4)
            Mid(sKey62NotCoded, 5, 1) = "0"
            NoEncodeOffSetsAR(NoEncNdx) = 5S
            NoEncodeValuesAR(NoEncNdx) = Mid(sKey62NotCoded, NoEncodeOffSetsAR(NoEncNdx), 1)
            NoEncNdx += 1
            Mid(sKey62NotCoded, 6, 1) = sJ2
            Mid(sKey62NotCoded, 7, 1) = WrkStr

            NoEncodeOffSetsAR(NoEncNdx) = 7S
            NoEncodeValuesAR(NoEncNdx) = Mid(sKey62NotCoded, NoEncodeOffSetsAR(NoEncNdx), 1)
            NoEncNdx += 1

            Mid(sKey62NotCoded, 8, 1) = Mid(pProdID4, 1, 1)
            Mid(sKey62NotCoded, 9, 1) = sJ3
            Mid(sKey62NotCoded, 10, 1) = Mid(pTrialPeriods, 1, 1)
            Mid(sKey62NotCoded, 12, 1) = Mid(pProdID4, 3, 1)
            Mid(sKey62NotCoded, 13, 1) = sY1
            Mid(sKey62NotCoded, 14, 1) = sJ1
            Mid(sKey62NotCoded, 15, 1) = Mid(pProdID4, 2, 1)
            Mid(sKey62NotCoded, 16, 1) = Mid(pProdID4, 4, 1)
            Mid(sKey62NotCoded, 17, 1) = sY2
            Mid(sKey62NotCoded, 18, 1) = Left(pPV, 1)
            Mid(sKey62NotCoded, 19, 1) = Left(pTrial, 1)
            'facetwo18  is Q-Billing
            If pQBOE = False Then
                Mid(sKey62NotCoded, 20, 1) = "0"
            Else
                Mid(sKey62NotCoded, 20, 1) = "1"
            End If
            'can set back to op option 3 when ready
            '* v2
            Mid(sKey62NotCoded, 21, 1) = "0"
            Mid(sKey62NotCoded, 22, 1) = Mid(pProdID4, 5, 1)
            Mid(sKey62NotCoded, 25, 1) = Mid(pProdID4, 6, 1) 'N
            '       N14 -  Back up changes &= OPtions
            Mid(sKey62NotCoded, 23, 2) = pOptionsStr
            '           N13 - AP change 
            Mid(sKey62NotCoded, 27, 1) = CStr(Mid(UseOfSy34, 19, 1) = pMaxUsersDoubled) '17 Mar 2011

            TmpOutKey = sKey62NotCoded
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message()
            pOutReason = "Set Up Key Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            WrkCode = Right(ex.StackTrace, 20)
            If MyTesting Then pOutReason &= " " & ex.StackTrace.ToString : Stop
            fnDebug(pOutReason, 5, False, True, True, False, "")
            MsgBox(pOutReason)
            CloseEnd("")
        End Try
        fnDebug("Set Up Key Exit ", 5, False, True, True, False, "")

        Return TmpOutKey
    End Function

    '01 July 2022

    Public Function DoEncode(ByRef pS As String, ByRef pKey As String, Optional ByRef pType As String = "N", Optional ByRef pSkipBypass As Boolean = False) As String
        ' Type "N" adds Val(pKey) to each character code; example: "A1" with key "2" becomes "C3".
        ' Any other type returns spaces of the same length. pSkipBypass does not change the result
        ' here.
        Dim I As Short
        Dim WrkStr As String
        Dim WrkStr2 As String
        Dim WrkNbr As Integer
        WrkStr = pS
        DoEncode = Space(Len(WrkStr))
        Select Case UCase(pType)
            Case "N"
                For I = 1 To Len(WrkStr)
                    WrkNbr = Asc(Mid(WrkStr, I, 1)) + Val(pKey)
                    Mid(DoEncode, I, 1) = Chr(WrkNbr)
                Next I

            Case "I" '    'All are basically the same
            Case Else
        End Select
    End Function

    Public Function DeCode(ByRef pS As String, ByRef pKey As String, Optional ByRef pType As String = "N", Optional ByRef pSkipBypass As Boolean = False) As String
        Dim I, J, WrkNum As Short
        Dim WrkStr, WrkStr2 As String
        Dim WrkNbr As Integer
        Dim WrkNum2 As Short = CShort(Val(pKey))
        J = 0
        ' A negative key means the shift is read from the string itself: from position 4 for a
        ' 16-character string, otherwise from position 7.
        If WrkNum2 < 0 Then
            If Len(pS) = 16 Then
                WrkNum2 = CShort(Val(Mid(pS, 4))) ' Masked 26 charcaeters (first 4 not En/DeCoded)
            Else
                WrkNum2 = CShort(Val(Mid(pS, 7)))
            End If
        End If
        WrkStr = pS
        DeCode = Space(Len(pS))

        Select Case UCase(pType)
            Case "N"
                For I = 1 To Len(WrkStr)
                    ' Subtracts the shift from each character code; example: "C3" with key "2"
                    ' gives "A1".
                    WrkNbr = CInt(CStr(Asc(Mid(WrkStr, I, 1))) - WrkNum2)
                    Dim retb As Boolean = True
                    ' Without bypass, 16-character strings keep positions 2 and 4 as they are, and
                    ' other lengths keep the NoEncode positions. With bypass, as for the registry
                    ' value, every character is shifted.
                    If Not pSkipBypass Then
                        If Len(pS) = 16 And (I = 2 Or I = 4) Then retb = False
                        If Len(pS) <> 16 Then
                            For J = 0 To NoEncNdx - 1
                                WrkNum = NoEncodeOffSetsAR(J)
                                If I = WrkNum Then
                                    retb = False
                                    Exit For
                                End If
                            Next J
                        End If
                    End If
                    If retb Then
                        Mid(DeCode, I, 1) = Chr(WrkNbr)
                    Else
                        Mid(DeCode, I, 1) = Mid(WrkStr, I, 1)
                    End If

                Next I
                J = J
            Case "I"
        End Select

        Return DeCode
    End Function

    ''' <summary>
    ''' Each line of the file goes into the read-me list, and the form is shown modally. If
    ''' bLicenseAccepted is False afterwards, the user is told to uninstall and the process ends. A
    ''' missing file does nothing, and the result is always Nothing.
    ''' </summary>
    Private Function ReadLicense(ByRef pReadMeFile As Object) As Object
        If My.Computer.FileSystem.FileExists(pReadMeFile) Then
            FileOpen(1, pReadMeFile, OpenMode.Input)
            Do While Not EOF(1)
                Dim ThisLine As Object = LineInput(1)
                My.Forms.frmReadMe.lstReadMe.Items.Add(ThisLine)
            Loop
            FileClose(1)
            My.Forms.frmReadMe.ShowDialog()
            If Not bLicenseAccepted Then
                retB = MyMsgBox("Since you declined the agreement please uninstall this product", MsgBoxStyle.Critical, "", Nothing, Nothing)
                End
            End If
        End If
    End Function

    Public Function EncodeCust(ByRef pS As Object) As String
        Dim Ndx, Pos As Short
        Dim WrkCust As String = New String(" "c, 128)
        EncodeCust = ""
        Dim WrkChar As String
        Dim RndVal As Object
        Dim Src, Dst As Short

        ' Randomize reseeds from the timer inside the loop before each draw of the 128 filler
        ' characters.
        For Pos = 1 To Len(WrkCust)
            Randomize()
            RndVal = Rnd()
            Ndx = Int(Len(CustAlfa) * RndVal + 1)
            WrkChar = Mid(CustAlfa, Ndx, 1)
            Mid(WrkCust, Pos, 1) = WrkChar
        Next Pos
        Dst = 3
        ' Writes pS reversed, each character shifted up by one, starting at position 4. Example:
        ' "AB" puts "C" at position 4 and "B" at position 5. A string longer than 123 characters
        ' stops on the first pass and writes nothing.
        For Src = Len(pS) To 1 Step -1
            Dst = Dst + 1
            If Src > Len(WrkCust) - 5 Then Exit For
            WrkChar = Chr(CShort(Asc(Mid(pS, Src, 1)) + 1))
            Mid(WrkCust, Dst, 1) = WrkChar
        Next Src
        ' The length is stored as two digits at positions 122 and 123, so the round trip holds for
        ' up to 99 characters. Longer strings either overlap that field or get a three-digit
        ' length cut to two.
        Mid(WrkCust, 122, 2) = Microsoft.VisualBasic.Compatibility.VB6.Format(Len(pS), "00")
        EncodeCust = WrkCust
    End Function

    Public Function DeCodeCust(ByRef pS As String) As String
        Dim WrkCust As String = New String(" "c, 128)
        Dim Src, Ndx As Short
        Dim WrkChar As String
        Dim Result As String = ""
        ' Reads the stored length, then walks back from position length + 3 to 4, shifting each
        ' character down by one to restore the original order. Example: "02" with "C" at 4 and "B"
        ' at 5 gives "AB". A length of 0 returns an empty string.
        Dim CustLen As Short = Val(Mid(pS, 122, 2))
        ' One slot more than needed; the last slot stays Nothing and adds nothing to the Join.
        Dim Chars(CustLen) As String

        Ndx = 0
        For Src = CustLen + 3 To 4 Step -1
            Dim ThisChar As String = Mid(pS, Src, 1)
            WrkChar = ""
            WrkChar = Chr(CShort(Asc(ThisChar) - 1))
            If WrkChar = "" Then
                Return Result
            End If
            Chars(Ndx) = WrkChar
            Ndx = Ndx + 1
        Next Src
        Result = Join(Chars, "")
        Return Result
    End Function

    Public Function IsWindowsRegOwnerGood(Optional ByVal pName As Object = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim Ndx As Integer = 0
        Dim OrgName As String = ""
        Dim UOrgName As String = ""

        ' A passed name replaces the Windows registered organization. The result stays False for a
        ' blank name or any listed name and is True only when no list entry matches.
        OrgName = RegisteredOrg
        If pName IsNot Nothing Then
            OrgName = pName
        End If
        UOrgName = UCase(OrgName)
        If OrgName = "" Then
            pOutReason = "Windows Registration Organization Is blank "
        Else
            ' Array.IndexOf is case-sensitive, so it is tried with the name as given and in upper
            ' case. The loop further down also catches mixed-case list entries.
            Ndx = Array.IndexOf(BadRegisteredOrgAR, OrgName)
            If Ndx < 0 Then
                Ndx = Array.IndexOf(BadRegisteredOrgAR, UOrgName)
            End If
            If Ndx >= 0 Then
                pOutReason = "in manufacturers list. Must be unique to your organization " & OrgName
            ElseIf OrgName = "" Then
                pOutReason = "Invalid Windows Register Organization is blank"
            Else
                For Ndx = 0 To UBound(BadRegisteredOrgAR)
                    If UOrgName = UCase(BadRegisteredOrgAR(Ndx)) Then
                        pOutReason = "Invalid Organization=" & OrgName & " must be unique to your organization "
                        Exit Function
                    End If
                Next Ndx
                IsWindowsRegOwnerGood = True
            End If
        End If
    End Function

    Public Function DoSaveRegistrationInfo(ByVal pName As String, ByVal pPhone As String, ByVal pZip As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim EncText As String
        Dim Saved As Boolean
        Try
            retB = 0
            pOutReason = ""
            ' Record layout: "021", zip length as 2 digits, "2", name length as 3 digits, phone
            ' length as 2 digits, name, zip, phone, realm ID length as 3 digits, realm ID, "049".
            ' Example: name "Abc" and zip "12345" start it "021" "05" "2" "003". A length wider
            ' than its digit count takes extra digits and shifts every later field.
            Dim RegData As String = "021" & Format(Len(pZip), "00") & "2" & Format(Len(pName), "000") & Format(Len(pPhone), "00") & pName & pZip & pPhone & QBAPIV3Cl.TheRealmID.Length.ToString("000") & QBAPIV3Cl.TheRealmID & "049"
            TheFFN = CTLPath & ActRegFn
            If MyTesting Then Stop
            ' The record is encrypted with StringCipher and written over any earlier ActReg.dat in
            ' CTLPath.
            EncText = StringCipher.Encrypt(RegData, "YOUR_ENCRYPTION_PASSPHRASE")
            My.Computer.FileSystem.WriteAllText(CTLPath & ActRegFn, EncText, False)
            Saved = True
        Catch ex As Exception
            pOutReason = "Do Save Registration Info Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Stop
        End Try
        fnDebug("Do Save Registration Info exit " & Saved & " " & pOutReason, 5, False, True, True, False, "")
        Return Saved
    End Function

    Private Function GetNewPath(Optional ByRef pOutReason As String = "") As String
        Dim NewPath As String = ""
        pOutReason = ""
        Try
            fnDebug("Get New Path Entered ", 5, False, True, True, False, "")
            ' Example: a profile folder C:\Users\abc loses its last part and becomes
            ' C:\Users\Public\.
            NewPath = Environ("USERPROFILE")
            If NewPath <> "" Then
                Dim PathParts() As String = Split(NewPath, "\")
                PathParts(PathParts.Length - 1) = ""
                NewPath = Join(PathParts, "\") & "Public\"
                ' When that Public folder does not exist, PublicPath is used instead.
                If Not My.Computer.FileSystem.DirectoryExists(NewPath) Then
                    fnDebug("Get New Path - profile user public path not found (" & NewPath & ") setting to " & PublicPath, 5, False, True, True, False, "")
                    NewPath = SlashAdd(PublicPath)
                End If
            Else
                ' No USERPROFILE (Mono): the public path, as when the profile's Public folder is missing.
                NewPath = SlashAdd(PublicPath)
            End If
        Catch ex As Exception
            ' On an exception the error is reported and whatever NewPath held is returned. An
            ' empty result makes DoAntiPiracy stop the program.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Get New Path Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim StackEnd As String = Right(ex.StackTrace, 20)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
        fnDebug("Get New Path Exit " & NewPath, 5, False, True, True, False, "")
        Return NewPath
    End Function

End Module
