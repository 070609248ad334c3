' Holds the process-wide state and helpers that the rest of the program reads and writes between
' calls: the fields of the record being worked on, line lists for Intuit IPP transactions, counter
' indices and scratch variables. fnDebug appends timestamped lines to a log file, keeping its
' writer, file name and timing in Static locals across calls. On an I/O error it retries with
' growing sleeps, and after ten failures it turns logging off. The DoErrors family wraps a message
' with the current record number, name and reference, logs it through fnDebug and answers with a
' fixed result instead of prompting. FixVal and FixAmt turn loosely formatted amount text into
' numbers, EscapeQBOFld and ItemIdListSql build query text, and the remaining helpers count
' substrings, test for emptiness and drop array elements. Option Compare Text makes every = and
' InStr string comparison in this module case-insensitive.
Option Compare Text
Imports System.Web


Public Module CommonStubNew


    ''' <summary>
    ''' Only ever assigned to itself in the Select Case of RemoveFromArray.
    ''' </summary>
    Public iNop As Int32

    Public isSandBoxGbl As Boolean
    ''' <summary>
    ''' When True, fnDebug leaves the timestamp out of the log file name, so runs append to one
    ''' Debug_AQB.Log. The error handlers in fnDebug, FixVal and FixAmt also break into an attached
    ''' debugger and retry.
    ''' </summary>
    Public MyTestingGlobal As Boolean


    ''' <summary>
    ''' Win32 Sleep, which blocks the calling thread for the given milliseconds; fnDebug's handler
    ''' uses it to wait between retries on a locked log file.
    ''' </summary>
    Declare Sub Sleep Lib "Kernel32" Alias "Sleep" (ByVal dwMilliseconds As Integer)

    Public _ippRealmOAuthProfile As IppRealmOAuthProfile

    Private Const Program As String = "abapiV3CL"

    ''' <summary>
    ''' Base endpoints of the QuickBooks Online v3 API for production and sandbox companies; both
    ''' end in a slash.
    ''' </summary>
    Public QBOURL As String = "https://quickbooks.api.intuit.com/v3/"
    Public QBSandBoxURL As String = "https://sandbox-quickbooks.api.intuit.com/v3/"
    Public TheFFn As String = ""

    Public bAnyTransErrs As Boolean

    ''' <summary>
    ''' Fields of the record currently being processed; DoErrorsNoReturnStd and
    ''' DoErrorsNoReturnCancelStop copy TheName and TheRefNo into the error detail line.
    ''' </summary>
    Public TheName As String
    Public TheRefNo As String
    Public TheDate As String
    Public TheAmt As String
    Public TheContact As String
    Public TheContactAlt As String
    Public TheItem As String

    Public ThisCustomerQueriedBol As Boolean
    Public ThisCustomerListID As String
    Public ThisCustomerEditSequence As String

    Public FormMainchkRefNoBlankOKChecked As Boolean

    Public bIsItemGroup As Boolean

    Public formMainlblMsgText As String

    Public SalesCommonLineGroupAdd As Intuit.Ipp.Data.Line
    Public orSalesCommonLineAdd As Intuit.Ipp.Data.Line
    Public SalesCommonLineAdd As Intuit.Ipp.Data.Line
    Public SalesCommonLinesAR As List(Of Intuit.Ipp.Data.Line)

    Public JournalEntryLinesAR As List(Of Intuit.Ipp.Data.Line)

    Public AddrAR() As String
    Public BAddrAR() As String
    Public SAddrAR() As String

    Public ItIsPayment As Boolean
    Public ItIsDiscount As Boolean

    Public ThisTaxNdx As Int32
    Public TotalTaxDblAR() As Double

    Public Const CFCustomersMax As Integer = 30
    Public Const CFItemsMax As Integer = 30
    Public Const CFItemsMaxEn As Integer = CFItemsMax

    Public ParentItemGlobalOrTypeStr As String
    Public ParentItemGlobal As String
    Public ParentItemGlobalListID As String
    Public ParentItemGlobalOrTypeCodeStr As String
    Public ParentItemGlobalOrType As Intuit.Ipp.Data.ItemTypeEnum
    Public ParentItemGlobalItemXPtr As Integer

    Public bClipBoardDisabled As Boolean

    Public SKIPSPLs As Boolean
    Public InCnt As Integer
    ''' <summary>
    ''' Record number written as "Rec#=" in the error detail that the DoErrors helpers build.
    ''' </summary>
    Public InCntWorkingOn As Integer

    Public Row As Integer
    ''' <summary>
    ''' Prompt texts; NextTimePrompt below starts as MsgYesNoCancelStop.
    ''' </summary>
    Public Const MsgYesNo As String = "Hit YES to continue, NO to terminate"
    Public Const MsgYesNoCancelStop As String = "Hit YES to continue, NO to terminate, Cancel to STOP process"
    Public Const MsgYesNoReturn As String = "Hit Yes to Return, No to Terminate"
    Public Const MsgYesToRetry As String = "Hit Yes to Retry, No to TERMINATE"
    Public Const MsgYesToRetryCancel As String = "Hit Yes to Retry, No to TERMINATE, Cancel to cancel QuickBooks connection"

    Public bStop As Boolean
    Public bStopIgnore As Boolean

    Public Const FormatLarge As String = "#,###,##0"
    Public Const FormatTime As String = "HH:mm:ss"
    Public Const FormatDateYYYY As String = "yyyy-MM-dd"
    Public Const FormatDateTimeyyyy As String = "yyyy-MM-dd HH:mm:ss"
    ''' <summary>
    ''' File-name stamp used by fnDebug, digits only apart from one underscore so it is valid in a
    ''' path. The T in the QB format below is not a format letter and is copied literally between
    ''' date and time.
    ''' </summary>
    Public Const FormatDateTimeyyyyForFFN As String = "yyyyMMdd_HHmmss"
    Public Const FormatDateTimeYYYYForQB As String = "yyyy-MM-ddTHH:mm:ss"
    Public Const FormatDateTimeYYYYms As String = "yyyy-MM-dd HH:mm:ss.ffff"

    ''' <summary>
    ''' Last answer recorded: set by DoErrors to its default result and by fnDebug when it shows the
    ''' testing prompt.
    ''' </summary>
    Public RetB As Integer


    Public Const NIL As String = ""
    Public Const NL As String = vbNewLine
    Public Const ErrorC As String = "ERROR"
    Public Const Warning As String = "WARNING"
    Public Const INFO As String = "INFO"
    Public Const Crit As String = "CRITICAL"
    Public D, D1, D2, D3, D4, D5 As Double

    Public Const Sp As String = " "
    Public Const SP2 As String = Sp & Sp
    Public Const SP3 As String = Sp & Sp & Sp
    Public Const SP4 As String = Sp & Sp & Sp & Sp
    Public Const SP5 As String = Sp & Sp & Sp & Sp & Sp

    Public Const t As String = vbTab
    Public Const Ts2 As String = t & t
    Public Const Ts3 As String = t & t & t
    Public Const Ts4 As String = t & t & t & t
    Public Const TS5 As String = t & t & t & t & t
    Public Const TS10 As String = TS5 & TS5

    Public DateNull As Date
    Public DT, DT1, DT2, DT3, DT4, DT5 As Date
    Public L, L1, L2, L3, L4, L5 As Integer
    Public V, V1, V2, V3, V4, V5 As Object
    Public B, B1, B2, B3, B4, B5 As Boolean
    Public sJunk As String

    Public ModName As String

    Public Const DQ As String = """"
    Public Const DDQ As String = DQ & DQ
    Public Const SQ As String = "'"
    Public Const SQ2 As String = SQ & SQ

    Public Const Apostrophe As String = "'"
    Public Const US As String = "US"
    Public Const CA As String = "CA"
    Public Const UK As String = "UK"
    Public Const NZ As String = "NZ"
    Public Const AU As String = "AU"
    Public Const SN As String = "SN"

    Public Const Canadian As String = CA
    Public Const DefaultCountry As String = US

    Public Const SpSQ As String = Sp & SQ
    Public Const SQSp As String = SQ & Sp

    Public Const IndBlankOut As String = "-- Blank --"

    Public Const BrackSQOp As String = "["
    Public Const BrackSQCL As String = "]"

    Public Const BrackCurlyOp As String = "{"
    Public Const BrackCurlyCl As String = "}"

    Public Const ParenOp As String = "("
    Public Const ParenCl As String = ")"
    Public Const Pipe As String = "|"
    Public Const Colon As String = ":"
    Public Const SemiColon As String = ";"
    Public Const DOT As String = "."
    Public Const Comma As String = ","
    Public Const Tilde As String = "~"

    Public Const ExclamationPt As String = "!"
    Public Const Dash As String = "-"
    Public Const Hyphen As String = "-"
    Public Const Slash As String = "\"

    Public Const UnderScore As String = "_"
    Public Const BackSlash As String = "\"
    Public Const rBracket As String = "{"
    Public Const lBracket As String = "}"


    ''TCounts Arr elements. Pgms needing to add to totals can specify these counts
    Public Const ErrCntEn As Short = 0
    ''' <summary>
    ''' Indices 2 to 4 and 8 to 9 have no name here, so those slots are only reached by number.
    ''' </summary>
    Public Const WarnCntEn As Short = 1
    Public Const ItemsAddedEn As Short = 5
    Public Const ItemsModedEn As Short = 6
    Public Const TrnsDelEn As Short = 7
    Public Const CustomersAddedEn As Short = 10
    Public Const CustomersModedEn As Short = 11
    Public Const TrnsAddedEn As Short = 12
    Public Const TrnsInvoiceAddedEn As Short = 13
    Public Const SalesReceiptAddedEn As Short = 14
    Public Const SalesOrderAddedEm As Short = 15
    Public Const EstimatesAddedEn As Short = 16
    Public Const TrnsReceivePaymentAddedEn As Short = 17
    Public Const VendorsAddedEn As Short = 18
    Public Const PurchaseOrdersAddedEn As Short = 19
    Public Const DupItemsEn As Short = 20
    Public Const TermsAddedEn As Short = 21
    Public Const ShipMethodAddedEn As Short = 22
    Public Const PaymentMethodAddedEn As Short = 23
    Public Const BillsAddedEn As Short = 24
    Public Const TCItemsQtyUpdatedEn As Short = 25
    Public Const UpLoadFailsEn As Short = 26
    Public Const TCItemsUploadAddedEn As Short = 27
    Public Const TCUtemsUpLoadFailsEn As Short = 28
    Public Const TCCustUploadAddedEn As Short = 29
    Public Const TCCUSTUpLoadFailsEn As Short = 30
    Public Const TCTransUploadAddedEn As Short = 31
    Public Const TCTransUpLoadFailsEn As Short = 32
    Public Const OtherNamesAddedEn As Short = 33
    ''' <summary>
    ''' Equals OtherNamesAddedEn, the highest index, so an array declared with this upper bound has
    ''' 34 slots, 0 through 33.
    ''' </summary>
    Public Const TCCntMaxEn As Short = 33   'This is the max value of TCounts

    Public sAR() As String
    Public sAR2() As String
    Public sAR3() As String
    Public Sar1() As String
    Public sarCnt, sar2Cnt, sar3Cnt As Short
    Public Sar1Cnt As Short


    ''' <summary>
    ''' Ern and Erd hold the last error number and text caught by the handlers here; CollectionClear
    ''' and aIsNothingOrEmpty reset Ern to 0 on entry so the caller can test it afterwards.
    ''' </summary>
    Public Ern As Int32
    Public Erd As String
    Public Msg As String
    Public ErrorMessage, SkipExit, BuildB, LastEVar, xWhere, Ctl As String

    ''' <summary>
    ''' The choices offered with a DoErrors prompt, and the answer that aborts the operation.
    ''' </summary>
    Public NextTimePrompt As String = MsgYesNoCancelStop
    ''' <summary>
    ''' MsgBoxResult.Cancel stored as Int16; DoErrors returns it only when a caller passes Cancel as
    ''' pRetBDefault, because its default answer is Yes.
    ''' </summary>
    Public Const ENT_USR_RESPONSE_FOR_OPER_ABORT As Int16 = MsgBoxResult.Cancel

    ''' <summary>
    ''' Address slot indices 10 to 16. AddrNoteEn and AddrNotesEn share 11 and AddrStateEn and
    ''' AddrCountrySubDivisionEn share 14, so either name reaches the same slot; AddrMaxEn is the
    ''' country slot, the last one.
    ''' </summary>
    Public Const AddrTypeEn As Short = 10
    Public Const AddrNoteEn As Short = 11
    Public Const AddrNotesEn As Short = 11
    Public Const AddrCountyEn As Short = 12
    Public Const AddrCityEn As Short = 13
    Public Const AddrStateEn As Short = 14
    Public Const AddrCountrySubDivisionEn As Short = 14
    Public Const AddrZipEn As Short = 15
    Public Const AddrCountryEn As Short = 16
    Public Const AddrMaxEn As Short = 16

    Public iAD As Int32

    Public RepCompanyFndAR() As String
    Public RepCompanyAR() As String
    Public RepCompany3AR() As String
    Public RepCompanyNdx As Int32

    ''' <summary>
    ''' Only indices 0 and 1 are named; AmtMaxEn sets the upper bound at 5.
    ''' </summary>
    Public Const AmtSalesEn As Short = 0
    Public Const AmtPurchaseEn As Short = 1
    Public Const AmtMaxEn As Short = 5
    Public TheCountsAR() As Short
    Public TheAmtsAR() As Double


    '-----------------------------------------------
    Public AppVer As String = My.Application.Info.Version.ToString
    Public QBCompanyName As String = ""
    Public AccntAp As String = "QuickBooks Online"
    ''' <summary>
    ''' Evaluates to "QuickBooks Online issue " with a trailing space, ready for more text to
    ''' follow.
    ''' </summary>
    Public AccntApIssue As String = AccntAp & " issue "


    Public OrderIdStr As String = ""


    Public CustPriceLevelName As String = ""

    Public ItemDescSepChar As String = " "
    Public UseItem As String = ""

    Public lblMsg_Text As String = ""
    Public frmMain_lblMsg_Text As String = ""


    Public PriceDecimals As Short = 5


    ''' <summary>
    ''' Set by fnDebug when it first creates the log, as signed hours and minutes without padding:
    ''' an offset of minus five and a half hours gives "-5:-30" and plus one hour gives "1:0".
    ''' </summary>
    Public SysTimeZoneOffset As String = ""

    ''' <summary>
    ''' These are two-character strings, a backslash and a letter, not control characters; Visual
    ''' Basic strings have no escape sequences.
    ''' </summary>
    Public NLc As String = "\n"
    Public Tabc As String = "\t"
    Public LFc As String = "\l"
    Public CRc As String = "\r"

    Public FormatAmt As String = "0.00"
    ''' <summary>
    ''' Prints two to five decimals: 12.3 gives "12.30" and 1.234567 gives "1.23457", which matches
    ''' PriceDecimals of 5.
    ''' </summary>
    Public FormatPrice As String = "0.00###"


    Public NotUsingQB As Boolean = False

    ''' <summary>
    ''' fnDebug joins this directly to the log file name with no separator, so it needs a trailing
    ''' path separator; when empty, the log goes to the current directory.
    ''' </summary>
    Public ProdPathGlobal As String = ""


    ''' <summary>
    ''' Appended to every stamped log line after " ///", so the line shows where the program was.
    ''' </summary>
    Public WhereAt As String = ""
    Public TheDBProductID As String = ""

    '   -------------------------  DATE ----------
    Public Const DateNullCon As Date = #12:00:00 AM#
    Public Const DateNilCon As Date = #12:00:00 AM#

    ''' <summary>
    ''' fnDebug writes only when pLevel is at most this value; the default pLevel is 5, so lowering
    ''' this to 3 drops default calls but keeps those made with levels 1 to 3.
    ''' </summary>
    Public DebugLevel As Integer = 5

    Public AmpXMLStr As String = "&amp;"
    ''' <summary>
    ''' The form "&amp;" takes after being XML-escaped twice.
    ''' </summary>
    Public AmpAmpXMLStr As String = "&amp;amp;"


    ''' <summary>
    ''' Appends one line to the debug log and returns True when it was written. It returns False
    ''' when logging is stopped, a call is already in progress, the level is filtered out, or an I/O
    ''' error occurred. The file name is fixed on the first write and kept in saveFilespec, so later
    ''' calls append to the same file. By default the writer is opened, flushed and closed on each
    ''' call; pOpen and pClose let a caller keep it open across several lines.
    ''' </summary>
    Public Function fnDebug(ByRef pID As String, Optional pLevel As Int16 = 5, Optional pJustData As Boolean = False,
                            Optional pOpen As Boolean = True, Optional pClose As Boolean = True,
                            Optional pMayBeOpened As Boolean = False, Optional pReset As Boolean = False) As Boolean
        Static sTempOutput As String = ""      'This collects all fndebug strings during retry error waits so can be written all out at once     
        Static bDebugStop As Boolean           ' =true once the debug log has been turned off
        Static FileOpenedOk As Boolean
        ' Blocks re-entry: a call made while another is writing returns False without logging. Set
        ' before any file work and cleared on both the normal and the error path.
        Static FNDebugBusyBol As Boolean
        Static bOpenBol As Boolean
        Static bCloseBol As Boolean
        Static sbOpenBol As Boolean             ' =SAVED open status
        ' Timer value, in seconds since midnight, of the previous successful call; zero until the
        ' first one completes.
        Static lastOpenDbTime As Double
        Dim ErrCnt As Integer
        Dim iTempOutputLen As Integer
        Dim Goptions As Int32
        Dim rowCountMax As Integer
        Dim msTimeMax As Integer
        Dim stampStrAdd As String
        Dim tempstr As String
        Dim stampStrStartLen As String
        Dim BackCnt As Short
        Dim StartTimer As Object
        Dim timerVal As Double
        Dim stampStr As String
        Dim fileNameLast10char As String
        Dim ProdPath As String

        ErrCnt = 0
        iTempOutputLen = 0
        Goptions = 0
        rowCountMax = 0
        msTimeMax = 0

        ' bDebugStop is set only after the last retry fails, and this test runs before pReset is
        ' read, so every later call returns here.
        If bDebugStop = True Then
            Return False
        End If
        If FNDebugBusyBol = True Then
            Return False
        End If
        stampStr = pID
        ' From here on, any runtime error jumps to L0, where it may be retried, buffered or used
        ' to stop logging.
        On Error GoTo L0
        Static saveFilespec As String = ""
        Static OutF As System.IO.TextWriter

        fileNameLast10char = "Debug_AQB"
        ProdPath = ProdPathGlobal
        If pReset = True Then
            bDebugStop = False       'Reset so the abort will work
        End If
        ModName = pID
        ' Filtered out before the busy flag is set, so nothing needs undoing on this return.
        If pLevel > DebugLevel Then Return False
        StartTimer = Timer
        timerVal = StartTimer - lastOpenDbTime        'calculate time delta
        ' The first call shows "0000.00". Later calls show the seconds since the previous call
        ' with five decimals, e.g. a 1.5 second gap gives "0001.50000".
        If lastOpenDbTime = 0 Then
            stampStrStartLen = "0000.00"
        Else
            stampStrStartLen = Format(StartTimer - lastOpenDbTime, "0000.00000")
        End If
        FNDebugBusyBol = True

        ' Closes a writer left open by an earlier pClose:=False call, ignoring errors. OutF is not
        ' set to Nothing and FileOpenedOk is unchanged, so below the file is reopened only through
        ' the pOpen branch.
        If pMayBeOpened = True Then
            On Error Resume Next
            If OutF IsNot Nothing Then
                OutF.Close()
                OutF.Dispose()
            End If
            On Error GoTo L0
        End If

        ' Line layout: timestamp to ten-thousandths of a second, elapsed seconds, a dash, pID, "
        ' ///", then WhereAt.
        stampStr = Now.ToString(FormatDateTimeYYYYms) _
                          & " " & stampStrStartLen _
                          & "-" & pID & " ///" & WhereAt

        tempstr = ""
        If FileOpenedOk = False _
            OrElse OutF Is Nothing Then
            ' First open of the run fixes the name. With ProdPathGlobal empty and testing off it
            ' is "Debug_AQB_" plus the yyyyMMdd_HHmmss stamp plus ".Log"; with testing on it is
            ' "Debug_AQB.Log".
            If saveFilespec = "" Then
                SysTimeZoneOffset = System.DateTimeOffset.Now.Offset.Hours & ":" & System.DateTimeOffset.Now.Offset.Minutes
                If MyTestingGlobal = False Then tempstr = "_" & Format(Now, FormatDateTimeyyyyForFFN)
                fileNameLast10char = fileNameLast10char & tempstr & ".Log"
                saveFilespec = ProdPath & fileNameLast10char

                ' The append flag keeps earlier content, and the header line records versions,
                ' assembly, folder and testing mode.
                OutF = New System.IO.StreamWriter(saveFilespec, True)
                OutF.WriteLine(Now.ToString(FormatDateTimeYYYYms) _
                              & " " & "abapiV3CL Debug Log Version " & AppVer & " / " & QBAPIV3AppVer & SP2 & My.Application.Info.AssemblyName & " " & My.Application.Info.DirectoryPath & vbTab & "Testing=" & MyTestingGlobal & vbTab & "PP=" & ProdPathGlobal)
                FileOpenedOk = True
            Else
                ' Reopening the known file after a close; with pOpen False an open failure is
                ' ignored, yet FileOpenedOk is still set True.
                If pOpen = False Then
                    On Error Resume Next
                End If
                OutF = New System.IO.StreamWriter(saveFilespec, True)
                On Error GoTo L0
                FileOpenedOk = True
            End If
        Else
            ' A writer is already open: pOpen True opens a fresh writer on the same file, while
            ' pOpen False keeps writing to the current one.
            If pOpen = True Then
                On Error Resume Next
                OutF = New System.IO.StreamWriter(saveFilespec, True)
                FileOpenedOk = True
            Else
                ErrCnt = ErrCnt
            End If
        End If
        On Error GoTo L0

        ' Lines buffered by the error handler during failed attempts are written ahead of the
        ' current line.
        If sTempOutput <> "" Then
            OutF.WriteLine(sTempOutput)
            sTempOutput = ""
        End If

        ' pJustData writes pID as is, with no timestamp, elapsed time or WhereAt.
        If pJustData = True Then
            OutF.WriteLine(pID)
        Else
            stampStrAdd = ""
            ' BackCnt is a local that only the handler increments, so it is non-zero here only
            ' when this same call was resumed after a failure.
            If BackCnt > 0 Then stampStrAdd = stampStrAdd & " ---DebugRetryCnt=" & BackCnt

            If pReset = True Then stampStrAdd = stampStrAdd & "---DEBUGRESET---"
            OutF.WriteLine(stampStr & stampStrAdd)
        End If

        ' Marks a pause of more than 5 seconds since the previous call; skipped on the very first
        ' call, when lastOpenDbTime is still 0.
        If timerVal > 5 Then
            If lastOpenDbTime > 0 Then      'Not on first time set up
                OutF.WriteLine(">>>>>>>>>>>>>>>>>>>||||||||||<<<<<<<<<<<<<<<<<<<<<<<")
            End If
        End If

        ' Flushed every time, so the file is current even while the writer stays open.
        OutF.Flush()

        ' The default pClose True releases the file after each line, and the next call reopens it
        ' through saveFilespec.
        If pClose = True Then
            If OutF IsNot Nothing Then
                OutF.Close()
                OutF.Dispose()
                OutF = Nothing
            End If
            FileOpenedOk = False
        Else
            ErrCnt = ErrCnt   'Leave the buffer open, as Called with pClose false
        End If
        FNDebugBusyBol = False
        bCloseBol = pClose
        bOpenBol = pOpen
        sbOpenBol = FileOpenedOk
        ' Updated only on this success path, so a failed call does not reset the elapsed-time
        ' base.
        lastOpenDbTime = StartTimer
        Return True

' Error path: records the error and counts the attempt. Error 56 writes a note and continues, and
' a locked file (75) sleeps and retries. Other errors are buffered and returned as False, and
' logging stops after the last allowed retry.
L0:
        Ern = Err.Number
        Erd = Err.Description
        BackCnt = BackCnt + 1
        Const MaxRetry As Short = 10
        Const SLTimeout As Integer = 2000
        Msg = "Fndebug Err=" & Ern & " " & Erd & " File#=" & 122 & " name=" & saveFilespec
        ' Option Compare Text makes this match "Testing" in any letter case; answering No calls
        ' CloseEnd.
        If Left(QBCompanyName, 7) = "Testing" Then
            RetB = MsgBox("FindMeTesting " & Msg, MsgBoxStyle.YesNo)
            If RetB = vbNo Then
                CloseEnd()
            End If
        End If

        ' MaxRetry 10 stays under the cap of 30, but SLTimeout 2000 is clamped to 10. Each
        ' locked-file retry therefore sleeps 10 seconds times BackCnt: 10 s, 20 s and so on, 450 s
        ' in all over BackCnt 1 to 9.
        Dim iMax As Integer = MaxRetry
        Dim SLTimeOutmax As Integer = SLTimeout
        If iMax > 30 Then iMax = 30
        If SLTimeOutmax > 10 Then SLTimeOutmax = 10
        If SLTimeOutmax < 0 Then SLTimeOutmax = 1
        Select Case Ern
            Case 56  ' Already open
                OutF.WriteLine(Now.ToString(FormatDateTimeYYYYms) _
                          & " " & stampStrStartLen _
                          & "-" & "**********Debug already opened*****************" _
                          & " " & WhereAt)
                Resume Next
            Case 76
                If ProdPath <> "" Then
                End If
            Case 75
                If BackCnt < iMax Then
                    Msg = "Debug File is locked " & Msg
                    Sleep(SLTimeOutmax * 1000 * BackCnt)
                    ' Resume re-executes the statement that failed, usually the StreamWriter open,
                    ' still within this same call.
                    Resume
                End If
        End Select
        Msg = Msg & vbNewLine & vbNewLine & "Debug log tracing turned off"
        FNDebugBusyBol = False
        ' In testing the debugger stops here with L set to 0. Changing L while stopped chooses
        ' what happens: 0 retries the failed statement, 1 returns False, and 2 skips it.
        If MyTestingGlobal = True Then
            L = 0
            System.Diagnostics.Debugger.Break()
            If L = 0 Then
                Resume
            End If
            If L = 1 Then
                Return False
            End If
            If L = 2 Then
                Resume Next
            End If
        End If

        ' The error text waits in sTempOutput and is written at the top of the next call that
        ' opens the file.
        sTempOutput = sTempOutput & stampStr & "===" & Msg & NL

        ' Below the retry limit logging stays on and the caller sees False; once BackCnt reaches
        ' 10, logging is stopped and a single message box is shown.
        If BackCnt < iMax Then
            Return False 'Let caller handle the error too
        End If

        'Write Out the error msg only after the max disk I/O error retries 
        bDebugStop = True

        MsgBox(Msg, MsgBoxStyle.Critical)
        Return False
    End Function


    ''' <summary>
    ''' Empties the caller's collection and then points the caller's variable at a new empty
    ''' Collection, since it is ByRef; this works even when pCol is Nothing. An error from Clear is
    ''' kept in Ern and Erd and skipped.
    ''' </summary>
    Public Sub CollectionClear(ByRef pCol As Microsoft.VisualBasic.Collection)
        Ern = 0
        On Error GoTo L0
        If pCol IsNot Nothing Then pCol.Clear()
        On Error GoTo 0
        pCol = New Microsoft.VisualBasic.Collection
        Return
L0:
        Ern = Err.Number
        Erd = Err.Description
        Resume Next
    End Sub

    ''' <summary>
    ''' Builds a tab-separated detail line of error code, record number, name, reference and
    ''' message, then hands both texts to DoErrorsNoReturn and returns its result. An empty pErrCode
    ''' becomes "ERROR", which also changes the caller's variable because it is ByRef.
    ''' </summary>
    Public Function DoErrorsNoReturnCancelStop(ByRef pMsg As String, ByRef pErrCode As String,
                               Optional ByRef pMsgYesNo As String = MsgYesNoCancelStop,
      Optional ByRef pVbYesNo As Int16 = MsgBoxStyle.YesNoCancel,
       Optional ByRef pTermOn As Int16 = MsgBoxResult.Yes Or MsgBoxResult.No Or MsgBoxResult.Cancel,
                               Optional ByRef pForce As Boolean = False,
                               Optional ByRef pUseMyBox As Boolean = False,
                               Optional ByRef pDoDontAsk As Boolean = True,
                               Optional ByRef pRetBDefault As Int16 = 1,
                                           Optional ByRef pSetSkip As Boolean = True,
                                           Optional ByRef pForm As Object = Nothing) As Boolean
        RetB = 0               'Default to Yes
        Dim sDet As String
        sDet = pMsg & NL & "Rec#=" & InCntWorkingOn & ", Name=" & TheName & " "
        If pErrCode = "" Then pErrCode = ErrorC
        sDet = pErrCode & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & TheRefNo & vbTab & sDet
        Return DoErrorsNoReturn(pMsg, sDet, pMsgYesNo, pVbYesNo, pTermOn, pForce, pUseMyBox, pDoDontAsk, pRetBDefault, pSetSkip, pForm)
    End Function

    ''' <summary>
    ''' Writes pMsg1 to the debug log at the default level and returns True without showing any
    ''' prompt, so each wrapper that returns its result also yields True.
    ''' </summary>
    Public Function DoErrorsNoReturn(ByRef pMsg1 As String, ByRef pMsg2 As String,
                               Optional ByRef pMsgYesNo As String = MsgYesNo,
      Optional ByRef pVbYesNo As Int16 = MsgBoxStyle.YesNo,
       Optional ByRef pTermOn As Int16 = MsgBoxResult.Yes Or MsgBoxResult.No,
                               Optional ByRef pForce As Boolean = False,
                               Optional ByRef pUseMyBox As Boolean = False,
                               Optional ByRef pDoDontAsk As Boolean = True,
                               Optional ByRef pRetBDefault As Object = 1,
                                           Optional ByRef pSetSkip As Boolean = True,
                                           Optional ByRef pForm As Object = Nothing) As Boolean
        fnDebug(pMsg1)
        Return True
    End Function

    Public Function DoErrorsNoReturnStdCancel(ByRef pMsg As String, ByRef pErrCode As String,
                               Optional ByRef pMsgYesNo As String = MsgYesNoCancelStop,
      Optional ByRef pVbYesNo As Int16 = MsgBoxStyle.YesNoCancel,
       Optional ByRef pTermOn As Int16 = MsgBoxResult.Yes Or MsgBoxResult.No Or MsgBoxResult.Cancel,
                               Optional ByRef pForce As Boolean = False,
                               Optional ByRef pUseMyBox As Boolean = False,
                               Optional ByRef pDoDontAsk As Boolean = True,
                               Optional ByRef pRetBDefault As Object = 1,
                                           Optional ByRef pSetSkip As Boolean = True,
                                           Optional ByRef pForm As Object = Nothing) As Boolean

        ' Same as DoErrorsNoReturn: logs pMsg and returns True without prompting.
        fnDebug(pMsg)
        Return True

    End Function

    Public Function DoErrorsNoReturnStd(ByRef pMsg As String, ByRef pErrCode As String,
                               Optional ByRef pMsgYesNo As String = MsgYesNo,
      Optional ByRef pVbYesNo As Int16 = MsgBoxStyle.YesNo,
       Optional ByRef pTermOn As Int16 = MsgBoxResult.Yes Or MsgBoxResult.No,
                               Optional ByRef pForce As Boolean = False,
                               Optional ByRef pUseMyBox As Boolean = False,
                               Optional ByRef pDoDontAsk As Boolean = True,
                               Optional ByRef pRetBDefault As Int16 = 1,
                                           Optional ByRef pSetSkip As Boolean = True,
                                           Optional ByRef pForm As Object = Nothing) As Boolean
        RetB = 0               'Default to Yes
        Dim sDet As String
        sDet = pMsg & NL & "Rec#=" & InCntWorkingOn & ", Name=" & TheName & " "
        If pErrCode = "" Then pErrCode = ErrorC
        ' E.g. code "", record 7, name N, reference R and message M give "ERROR", 7, N, R and M
        ' joined by tabs, then a new line and "Rec#=7, Name=N ".
        sDet = pErrCode & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & TheRefNo & vbTab & sDet
        Return DoErrorsNoReturn(pMsg, sDet, pMsgYesNo, pVbYesNo, pTermOn, pForce, pUseMyBox, pDoDontAsk, pRetBDefault, pSetSkip, pForm)
    End Function

    ''' <summary>
    ''' Logs the message like the other DoErrors calls and answers with pRetBDefault, which is
    ''' also left in RetB.
    ''' </summary>
    Public Function DoErrors(ByRef pMsg As String, ByRef pErrCode As String,
                               Optional ByRef pMsgYesNo As String = MsgYesNo,
      Optional ByRef pVbYesNo As Int16 = MsgBoxStyle.YesNo,
                               Optional ByRef pRetBDefault As Int16 = MsgBoxResult.Yes) As MsgBoxResult
        ' With the defaults the caller always receives MsgBoxResult.Yes; a check against
        ' ENT_USR_RESPONSE_FOR_OPER_ABORT is met only when Cancel is passed in.
        DoErrorsNoReturnStd(pMsg, pErrCode, pMsgYesNo, pVbYesNo)
        RetB = pRetBDefault
        Return pRetBDefault
    End Function

    Public Sub CloseWMsg(pMsg As String)

        CloseEnd()                 'SHow they quit then close it
    End Sub


    Public Sub CloseEnd()

    End Sub

    ''' <summary>
    ''' Function to fix value amts that can vary in format and be null so default to zero. All else should return a value
    ''' </summary>
    ''' <param name="pAmt">Value of amount in string form usually. Can be blank or null</param>
    ''' <param name="pbGood">Bol flag true if value passed was fine, false if it had to be set to 0.00 from an invalid input value</param>
    ''' <param name="pBlankIsErr">Defaults true, if passed false this will allow a blank to be accepted as good.
    ''' Amt should always be passed though as string
    ''' so it can be parsed OK with possible $ and , delim chars and considered "Good" and accepted if so represented.</param>
    ''' <returns>Double value of amt. Zero if pAmt would not parse into a number </returns>
    ''' <remarks>pAmt string is possibly modified upon return depending what the input values look like.</remarks>
    Public Function FixVal(ByRef pAmt As Object, Optional ByRef pbGood As Boolean = False, Optional ByRef pBlankIsErr As Object = True) As Double
        On Error GoTo L0
        ' Val reads the text FixAmt returns, which is "0", a string IsNumeric accepted, or empty
        ' after an error. For example "(1,234.50)" becomes "-1234.50" and then -1234.5, and an
        ' empty result gives 0.
        FixVal = Val(FixAmt(pAmt, pbGood, pBlankIsErr))
        Exit Function
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Fix Val err=" & Ern & " " & Erd
        If MyTestingGlobal = True Then
            System.Diagnostics.Debugger.Break()
            Resume
        End If
    End Function

    ''' <summary>
    ''' Cleans amount text in place. A leading "(" becomes "-", and every ")", "," and "$" is
    ''' removed, then bold and line-break tags are stripped, so "&lt;b&gt;5&lt;/b&gt;" gives "5".
    ''' The result is the cleaned text if IsNumeric accepts it, otherwise "0" with pbGood False.
    ''' </summary>
    Public Function FixAmt(ByRef pAmt As String, Optional ByRef pbGood As Boolean = False, Optional ByRef pBlankIsErr As Boolean = True) As String
        On Error GoTo L0
        Dim FixedAmt As String = "0"
        ' Blank input returns "0". With pBlankIsErr True, pbGood keeps whatever value the caller
        ' passed in; with False, a blank counts as good.
        If Len(pAmt) = 0 Then
            If pBlankIsErr = True Then
            Else
                pbGood = True
            End If
        Else
            If Left(pAmt, 1) = "(" Then
                pAmt = "-" & Mid(pAmt, 2)
            End If
            pAmt = Replace(pAmt, ")", "")
            pAmt = Replace(pAmt, ",", "")
            pAmt = Replace(pAmt, "$", "")

            'handles </b> at end of cell 
            pAmt = Replace(pAmt, "</b>", "", 1, -1, CompareMethod.Text)
            pAmt = Replace(pAmt, "</B>", "", 1, -1, CompareMethod.Text)

            pAmt = Replace(pAmt, "</br>", "", 1, -1, CompareMethod.Text)
            pAmt = Replace(pAmt, "<br />", "", 1, -1, CompareMethod.Text)
            pAmt = Replace(pAmt, "</BR>", "", 1, -1, CompareMethod.Text)

            pAmt = Replace(pAmt, "<b>", "", 1, -1, CompareMethod.Text)
            pAmt = Replace(pAmt, "<B>", "", 1, -1, CompareMethod.Text)
            pAmt = Replace(pAmt, "<br>", "", 1, -1, CompareMethod.Text)
            pAmt = Replace(pAmt, "<BR>", "", 1, -1, CompareMethod.Text)

            If IsNumeric(pAmt) = False Then
                pbGood = False
                FixedAmt = "0"
            Else
                pbGood = True
                FixedAmt = pAmt
            End If
        End If
        Return (FixedAmt)
' Reached only on a runtime error. Outside testing the function ends without a Return, so it
' yields Nothing, which FixVal turns into 0.
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Fix Amt err=" & Ern & " " & Erd
        If MyTestingGlobal = True Then
            System.Diagnostics.Debugger.Break()
            Resume
        End If
    End Function

    ''' <summary>
    ''' Returns pS unchanged and leaves pOutReason as passed.
    ''' </summary>
    Public Function DoReplace(ByRef pS As String, Optional ByRef pOutReason As String = "") As String
        Return pS
    End Function

    ''' <summary>
    ''' Puts a backslash before every single quote so the value can sit inside a quoted QuickBooks
    ''' Online query literal, e.g. O'Neil becomes O\'Neil.
    ''' </summary>
    Public Function EscapeQBOFld(ByVal pS As String) As String
        Dim i As Integer

        Dim Temp As String = ""
        Dim ToReplace As String
        Dim pFndL As Int32

        EscapeQBOFld = pS
        ToReplace = "'"
        pFndL = Len(ToReplace)
        For i = 1 To pFndL
            EscapeQBOFld = Replace(pS, Mid(ToReplace, i, 1), "\" & Mid(ToReplace, i, 1), 1, -1, CompareMethod.Text)
        Next i


    End Function

    ''' <summary>
    ''' The item query for a list of ids, each escaped, e.g. SELECT * FROM Item WHERE Id IN ('4','7').
    ''' </summary>
    Public Function ItemIdListSql(ByVal pIDAR As Object) As String
        Dim Ids As New List(Of String)
        For Each Id As Object In pIDAR
            Ids.Add("'" & EscapeQBOFld(CStr(Id)) & "'")
        Next
        Return "SELECT * FROM Item WHERE Id IN (" & String.Join(",", Ids) & ")"
    End Function

    'arr error so pass the object
    Public Function aIsNothingOrEmpty(ByVal pListOf As Object, Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        Ern = 0
        ' Nothing counts as empty. An exact vbArray match is tested with Length, and anything else
        ' with a late-bound Count.
        If pListOf Is Nothing Then
            aIsNothingOrEmpty = True
        Else
            If VarType(pListOf) = vbArray Then
                aIsNothingOrEmpty = (pListOf.length = 0)       'Bombs when passed wrong caller val to check for
            Else
                ' If Count raises, Length is tried with errors still suppressed. An object with
                ' neither member leaves the result at its default False, and Ern keeps the Count
                ' error.
                On Error Resume Next
                aIsNothingOrEmpty = pListOf.count = 0
                Ern = Err.Number
                Erd = Err.Description
                If Ern <> 0 Then
                    aIsNothingOrEmpty = pListOf.length = 0       'Bombs when passed wrong caller val to check for
                End If
            End If

        End If
        Exit Function

L0:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "a Is Nothing or Empty Err=" & Ern & " " & Erd & " type=" & VarType(pListOf)
        fnDebug(pOutReason)
        Resume L0
    End Function

    ''' <summary>
    ''' Return a text version of what is where and how many find s's
    ''' </summary>
    ''' <param name="pS">The string to look in</param>
    ''' <param name="pFnd">The string to look for</param>
    ''' <param name="pWhere">Returns a text version of what found where</param>
    ''' <param name="pCaps">Default true so Capitalizes both strings and searches. Upper cASE</param>
    ''' <returns>Short The amt of finds</returns>
    Public Function HowMany(ByVal pS As String, ByVal pFnd As String, Optional ByRef pWhere As String = "", Optional ByVal pCaps As Boolean = True) As Short
        Dim i, I1 As Int32
        i = 1
        I1 = 0
        pWhere = ""
        Dim iii As String
        Dim sS, sF As String
        sS = pS : sF = pFnd
        If pCaps = True Then sS = UCase(sS) : sF = UCase(sF)
        While i <> 0
            'Long form so I know what the variables are doing
            i = InStr(i, sS, sF, CompareMethod.Text)
            If i > 0 Then
                pWhere = pWhere & i & ","
                I1 = I1 + 1
                i = i + 1
            End If
        End While
        HowMany = I1
    End Function

    Public Function RemoveFromArray(ByVal pX As Object, pNdx As Int32, Optional pOutReason As String = "") As String()
        Dim temptype As String = VarType(pX).ToString
        Select Case VarType(pX)
            Case VariantType.String
                iNop = iNop
            Case VariantType.Integer
                iNop = iNop
            Case VariantType.Object
                iNop = iNop
        End Select

    End Function

    ''' <summary>
    ''' Remove an item from an array and return the new array
    ''' </summary>
    ''' <param name="pAr">Array to work on</param>
    ''' <param name="pNdx">Index(start at 0)/element to remove</param>
    ''' <param name="pOutReason">If by chance have an error in this OK</param>
    ''' <returns>The new array</returns>
    Public Function RemoveFromSTRArray(ByVal pAr() As String, pNdx As Int32, Optional ByRef pOutReason As String = "") As String()
        pOutReason = ""
        If pNdx >= pAr.Length Then pOutReason = "Index too hi " & pNdx & " " & pAr.Length

        Dim lst As List(Of String) = pAr.ToList
        lst.RemoveAt(pNdx)
        Return lst.ToArray
    End Function

    ''' <summary>
    ''' Same list-copy approach for Int32 arrays; the input array is not altered.
    ''' </summary>
    Public Function RemoveFromINTArray(ByVal pAr() As Int32, pNdx As Int32, Optional pOutReason As String = "") As Int32()
        pOutReason = ""
        If pNdx > pAr.Length Then pOutReason = "Index too hi " & pNdx & " " & pAr.Length

        Dim lst As List(Of Int32) = pAr.ToList
        lst.RemoveAt(pNdx)
        Return lst.ToArray
    End Function

    ''' <summary>
    ''' Same list-copy approach for Object arrays; the input array is not altered.
    ''' </summary>
    Public Function RemoveFromOBJArray(ByVal pAr() As Object, pNdx As Int32, Optional pOutReason As String = "") As Object()
        pOutReason = ""
        If pNdx > pAr.Length Then pOutReason = "Index too hi " & pNdx & " " & pAr.Length

        Dim lst As List(Of Object) = pAr.ToList
        lst.RemoveAt(pNdx)
        Return lst.ToArray
    End Function

    ''' <summary>
    ''' Same list-copy approach for Boolean arrays; the input array is not altered.
    ''' </summary>
    Public Function RemoveFromBolArray(ByVal pAr() As Boolean, pNdx As Int32, Optional pOutReason As String = "") As Boolean()
        pOutReason = ""
        If pNdx > pAr.Length Then pOutReason = "Index too hi " & pNdx & " " & pAr.Length

        Dim lst As List(Of Boolean) = pAr.ToList
        lst.RemoveAt(pNdx)
        Return lst.ToArray
    End Function


End Module

''' <summary>
''' Slot numbers the transaction builders take from the product header: one linked transaction
''' per line (LinkedTxn upper bound 0), and the placeholder passed for a vendor lookup's unused
''' sync-token output.
''' </summary>
Friend Module ProductCommonHdr
    ''' <summary>
    ''' Friend module, so these constants are visible only inside this assembly.
    ''' </summary>
    Public Const pgmFAddToEachPrice10 As Short = 0
    Public Const pgmFCCRAVSStreet As String = ""
End Module
