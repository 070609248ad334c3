' Normalises date text read from import data. FixDate clears placeholder dates, drops any time
' after a space and rewrites three-part slash dates as year-month-day. Other dates it can parse
' are reformatted by company country. Its choices depend on two form checkboxes (leave dates
' alone, reverse day and month) and on the registry date format. It writes the module-level
' variables sAR, sarCnt and retB, which other code shares. RevDate swaps the first two slash parts
' and is called by FixDate when day and month are assumed reversed, while FixEuroDate hands its
' argument back as a string and logs any error.
Option Strict Off
Option Explicit On

Imports DevDefined.OAuth.Utility
Imports IIFImporter.CommonQbCalc
Imports IIFImporter.ImportGlobalVariables
Imports BRIRORO.EnumsQB
Imports System.Runtime.InteropServices
Imports System.Xml
Imports CustTaxStCodeType = BRIRORO.EnumsQB.CustTaxStCodeType
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.RetryPolicy
Imports Intuit.Ipp.Security
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Converters
Imports System.Management
Imports MisaRel
Imports MiscSupport

Partial Module CommonM




    ''' <summary>
    ''' Counter reported in the tab-separated CRITICAL line that FixDate logs when it catches an
    ''' exception.
    ''' </summary>
    Public InCntWorkingOn%

    ''' <summary>
    ''' Returns True when pTo holds a usable result. pTo starts as a copy of pFrom, so every early
    ''' exit still leaves the caller a value, and pOutReason is filled only when an exception is
    ''' caught.
    ''' </summary>
    Public Function FixDate(ByRef pTo As String, ByVal pFrom As String,
    Optional ByVal pEuro As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean


        Dim s As String : Dim x As String : Dim y As String
        Dim d1 As Date
        Dim wLong As Short : Dim SaveFrom As String
        Dim xT As String = ""
        Dim wIIF As Short
        Dim wLookedUP As Boolean

        FixDate = False
        SaveFrom = ""
        retB = 0
        pOutReason = ""
        pTo = pFrom
        Try
            ' Empty input leaves the result False with pTo empty.
            If pFrom = "" Then
                Exit Try
            End If
            ' Placeholder dates such as 0/0/0 or a bare // (spaces ignored) count as a valid blank
            ' date.
            If pFrom = "0/0/0" _
            OrElse Replace(pFrom, " ", "") = "//" Then
                pTo = ""
                FixDate = True
                Exit Try
            End If
            ' Position of the first space, used below to cut off a time part; 0 means there is no
            ' space.
            wLong = InStr(pFrom, " ")
            xT = pFrom
            pTo = xT
            ' When the user opts out of date fixing, the input passes through unchanged and is
            ' reported valid.
            If FormMain.chkDontFixDates.Checked Then
                FixDate = True
                Exit Try
            End If
            If Len(Trim(xT)) = 0 Then
                Exit Try
            End If
            ' Text containing a hyphen is passed through as already fixed.
            If InStr(xT, "-") > 0 Then
                FixDate = True
                Exit Try
            End If
            ' Keep only the date before the first space, e.g. 3/4/2024 10:15 becomes 3/4/2024.
            If wLong > 0 Then xT = Trim(Left(xT, wLong - 1))
            '==============
            If xT = "00:00.0" OrElse xT = "0/0/0" Then
                pTo = ""
                FixDate = True
                Exit Try
            End If
            ' sAR and sarCnt are module-level, so this split overwrites values other code may
            ' read. sarCnt is the upper bound, so 2 means three parts.
            sAR = Split(xT, "/")
            sarCnt = UBound(sAR)
            ' For day-first formats the parts are joined in the order found unless the reverse
            ' checkbox swaps them. For example, 25/12/24 becomes 2024-25-12 by default and
            ' 2024-12-25 with reverse checked, since a two-digit year takes the first two digits
            ' of the current year.
            If OSCommon.RegistryDateFormat.ToUpper.StartsWith("D") _
            AndAlso (sarCnt >= 2) Then
                SaveFrom = xT
                If sarCnt >= 2 Then
                    If FormMain.chkReverseDates.Checked Then
                        x = sAR(1)
                        y = sAR(0)
                    Else
                        x = sAR(0)
                        y = sAR(1)
                    End If
                    s = sAR(2)
                    If Len(s) = 2 Then
                        s = Left(Today.Year.ToString, 2) & s
                    End If
                    xT = s & "-" & x & "-" & y
                End If
                fnDebug("Fix Date Rev 1 " & CStr(sarCnt) & " " & xT & " was " & SaveFrom & " Reverse=" & FormMain.chkReverseDates.Checked, 5, False, True, True, False, "")
                pTo = xT
                FixDate = True
                Exit Try
            End If

            ' Year-first formats rebuild the text the same way, ignoring the checkbox and adding
            ' no zero padding, e.g. 3/4/2024 gives 2024-3-4.
            If OSCommon.RegistryDateFormat.ToUpper.StartsWith("Y") _
            AndAlso (sarCnt >= 2) Then
                SaveFrom = xT
                If sarCnt >= 2 Then
                    x = sAR(0)
                    y = sAR(1)
                    s = sAR(2)
                    If Len(s) = 2 Then
                        s = Left(Today.Year.ToString, 2) & s
                    End If
                    xT = s & "-" & x & "-" & y
                End If
                fnDebug("Fix Date Rev 2 " & CStr(sarCnt) & " " & xT & " was " & SaveFrom, 5, False, True, True, False, "")
                pTo = xT
                FixDate = True
                Exit Try
            End If
            '==============

            If sarCnt >= 2 Then
                ' Any other format gets the same rebuild, so three-part slash input never reaches
                ' the IsDate branch below.
                SaveFrom = xT
                If sarCnt >= 2 Then
                    x = sAR(0)
                    y = sAR(1)
                    s = sAR(2)
                    If Len(s) = 2 Then
                        s = Left(Today.Year.ToString, 2) & s
                    End If
                    xT = s & "-" & x & "-" & y
                End If
                fnDebug("Fix Date Rev 3 " & CStr(sarCnt) & " " & xT & " was " & SaveFrom, 5, False, True, True, False, "")
                pTo = xT
                FixDate = True
                Exit Try
            End If
            '==============

            If IsDate(xT) Then
                ' Reached only with fewer than three slash parts. When reversal is assumed and a
                ' slash is present, RevDate is applied and wLookedUP makes the output day-first.
                If FormMain.chkReverseDates.Checked _
                OrElse (Not OSCommon.RegistryDateFormat.ToUpper.StartsWith("M")) Then  'assume date is reversed
                    If InStr(xT, "/") > 0 Then
                        SaveFrom = xT
                        xT = RevDate(xT, "")
                        wLookedUP = True
                        fnDebug("Fix Date Rev 2a " & xT & " was " & SaveFrom, 5, False, True, True, False, "")
                    End If
                End If
                ' Australian company files get yyyy-mm-dd, and others get mm/dd/yyyy, or
                ' dd/mm/yyyy when wLookedUP is set, with month and day zero-padded.
                d1 = CDate(xT)
                s = Format(Year(d1), "##00")
                If Len(s) < 4 Then s = New String("0"c, 4 - Len(s))
                x = Format(Month(d1), "00")
                y = Format(d1.Day, "00")
                If qbCommon.qbCountry = AU Then
                    pTo = s & "-" & x & "-" & y
                Else
                    If wLookedUP Then
                        pTo = y & "/" & x & "/" & s
                    Else
                        pTo = x & "/" & y & "/" & s
                    End If
                End If
                FixDate = True
                Exit Try
            End If
            ' Text that IsDate rejects falls through, and the result becomes whatever IsDate says
            ' about the cleaned text.
            xT = Replace(xT, "-", "/")
            pTo = xT

            ' Text still containing a colon exits with False.
            If InStr(pTo, ":") > 0 Then Exit Try
            If wLong > 0 Then
                pTo = Trim(Left(pTo, wLong - 1))
                '** Next Trick dates like '1-12-2006' so we can reverse them later :-)
                wLong = InStr(xT, "-")
                If wLong > 0 AndAlso wLong = 5 Then
                    sAR = Split(xT, "-")
                    wIIF = UBound(sAR)
                    s = Trim(sAR(0))
                    x = Format(Val(sAR(1)), "00")
                    y = Format(Val(sAR(2)), "00")
                    pTo = x & "/" & y & "/" & s
                End If
            End If
            FixDate = IsDate(pTo)

        Catch ex As System.Exception
            ' The reason combines the VB error number, the message and any inner exception
            ' message. It is then shown with a YES/NO prompt and logged as a CRITICAL
            ' tab-separated line.
            pOutReason = "Fix Date Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

        ' Every call, successful or not, ends with this debug trace of input, output and result.
        fnDebug("Fix Date Exit " & CStr(FixDate) & " " & pOutReason & " From=" & pFrom & " to " & pTo &
                       " reverse=" & FormMain.chkReverseDates.Checked, 5, False, True, True, False, "")
    End Function

    ''' <summary>
    ''' Swaps the first two slash-separated parts when there are exactly three, e.g. 12/25/2024
    ''' becomes 25/12/2024. Other non-blank text comes back unchanged, and blank text gives an empty
    ''' string.
    ''' </summary>
    Public Function RevDate(ByVal pS As String, Optional ByRef pOutReason As String = "") As String

        Dim aAR() As String

        RevDate = ""
        If Trim(pS) <> "" Then
            RevDate = pS
            aAR = Split(pS, "/")
            If UBound(aAR) = 2 Then
                RevDate = aAR(1) & "/" & aAR(0) & "/" & aAR(2)
            End If

        End If

    End Function
    ''' <summary>
    ''' Returns its argument converted to String, relying on Option Strict Off. If that conversion
    ''' raises, the handler logs an ERROR line with the current customer and reference number, and
    ''' the function returns the empty string set first.
    ''' </summary>
    Public Function FixEuroDate(ByRef pFrom As Object) As String

        On Error GoTo LocalErr

        FixEuroDate = ""
        Return pFrom

LocalErr:
        Ern = Err.Number : Erd = Err.Description
        QBMsg = "QuickBooks Open XML err=" & Err.Number & " " & Erd & NL & WhereAT
        ' In testing, execution halts and Resume retries the failing line.
        If MyTesting Then
            Stop
            Resume
        End If
        QBAddToErrorAR("ERROR" & vbTab & qbCommon.CustomerNm & vbTab & TheRefNo & vbTab & QBMsg)
        Exit Function

    End Function

End Module
