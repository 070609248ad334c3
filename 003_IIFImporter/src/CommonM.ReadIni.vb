' Loads saved settings from the program's ini file into the controls of one form, then reports
' keywords and values it could not apply. On first use, or when pNew is set, the file is read line
' by line into the shared array IniAR and the line count into iniNdx; later calls reuse those
' cached lines. Each line in the form's own [section] is split into a keyword, an optional [name]
' or (index) part, and a value. The keyword is matched against the Tag of each control in
' CtlCollectionAR at the form's position in FormsAR, and the matched control's type decides how
' the value is applied. Problems are collected into message strings and, once the section is done,
' either shown or handed back through pOutReason.
Imports System.Data.OleDb
Imports System.Reflection
Imports Microsoft
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Module CommonM

    ''' <summary>
    ''' Returns True once the section has been processed, even when some entries could not be
    ''' applied. Returns False when the form is not in FormsAR, when the file and its backup are
    ''' missing, or when an error stops the read. pOnlyKW limits the work to the keywords it lists;
    ''' its entries may be Like patterns, and plain entries are changed in place when found.
    ''' pReportErr chooses between showing the messages and returning their text in pOutReason.
    ''' </summary>
    Public Function ReadIni(Optional ByRef pForm As System.Windows.Forms.Form = Nothing, Optional ByRef pReportErr As Boolean = True, Optional ByRef pReportIniValErr As Boolean = True, Optional ByRef pOnlyKW() As String = Nothing, Optional ByVal pNew As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        Dim k, n, x1, ii, jj, iz, C As Short
        Dim IgnKW As String = "", PKW As String = ""
        Dim T, Tu, PKWU As String
        Dim IsStart As Boolean, A1 As String
        Dim FRMT, FRMNT As String
        Dim FRMTU As String
        Dim FX, keySubName As String, FRMN As String, S10 As String, X As String, Frm0 As String = ""
        Dim SFN1 As String, SFN2 As String, Fn3 As String, XPet As String, SFT As String
        Dim FAttr As String = "", KeySubNameU As String
        Dim SubFN, SavFFN, OnlyTab As String
        Dim FAttr2 As String, JS As String = "", XS As String = ""
        Dim KW2 As String, CMP As String, SavFN As String = ""
        Dim oKW As String = "", TKeyVal As String = "", TKeyWord As String = "", SavForm As String = "", SaveFormT As String = ""
        Dim SaveFrm As String = "", CurForm As String, FormT As String, sFormU As String = "", SaveForm2 As String = ""
        Dim FG, FgT As String, SaveForm As String = ""
        Dim TheFrm As System.Windows.Forms.Form
        Dim ErrMsg As String, chdir As String, S As String = "", S1 As String, P1 As String
        Dim ExitPgm As Boolean, Continu As Boolean
        Dim spc As Short
        ' Kept negative until a file number is assigned, so the error handler closes nothing
        ' before the file has been opened.
        Dim IniI As Short = -3
        Dim SFT1 As String = 0
        Dim SFN As Short = 0
        Dim SFN3 As Short = -3
        Dim ix As Short, jx As Integer = 0
        Dim kx As Integer = 0, HasOnlyPrt As String = "", HasOnlyWord As String = ""
        Dim SaveOptT As Integer
        Dim Emsg As String = ""
        Dim jO As Short = 0
        Dim RecNo As Short, TagU As String, TxtU As String, TTx As String
        Dim TS As String = "", keyLine As String = "", J1 As String, NoTabIni As String
        Dim CTLTag As String = "", CTLName As String = "", CtlTxt As String = "", CTLIndx As Short
        Dim jx1 As Integer = 0, k1 As Integer = 0, ErrCnt As Short = 0
        Dim NUP As NumericUpDown
        Dim DL1 As DirListBox
        Dim DT1 As DateTimePicker
        Dim FileNo As Double
        ' Static, so it keeps its value between calls: the txtDBNameDateTime warning below is
        ' shown at most once per run of the program.
        Static q As Boolean

        On Error GoTo Rerr2
        ' Cleared first so a caller does not see a reason left over from an earlier call; it is
        ' only set again when pReportErr is False.
        pOutReason = ""

        Dim iMsgLine2 As String = "Read Ini Entered FFn=" & iniFFn
        fnDebug(iMsgLine2, 5, False, True, True, False, "")

        kx = 0
        ' SFT1 collects lines whose DirListBox path does not exist. It is cleared here, after its
        ' "0" initial value, so the later non-empty test reports only those lines.
        SFT1 = ""
        HasOnlyPrt = ""
        ' A pending replacement file in ProdPath takes over the ini name. When an ini already
        ' exists, it is first kept as IIFImporter.ini.BAK1, replacing any older .BAK1.
        If My.Computer.FileSystem.FileExists(ProdPath & IniFNTxtNew) Then
            If My.Computer.FileSystem.FileExists(iniFFn) Then
                fnDebug("Read Ini both Ini and txt.ini found - renaming to " & iniFFn & ".BAK1", 5, False, True, True, False, "")
                If My.Computer.FileSystem.FileExists(iniFFn & ".BAK1") Then Kill(iniFFn & ".BAK1")
                My.Computer.FileSystem.RenameFile(iniFFn, "IIFImporter.ini.BAK1")
                My.Computer.FileSystem.RenameFile(ProdPath & IniFNTxtNew, IniFN)
                fnDebug("Read Ini.txt renamed to ini ", 5, False, True, True, False, "")
            Else
                fnDebug("Read ini rename old ini to new IIFImporter.ini", 5, False, True, True, False, "")
                My.Computer.FileSystem.RenameFile(ProdPath & IniFNTxtNew, IniFN)
                fnDebug("Read Ini.txt renamed to new ini ", 5, False, True, True, False, "")
            End If
        End If

        ' TheFFN is the file name that the locked-file message in the error handler shows.
        TheFFN = iniFFn
        ' jO counts the pOnlyKW entries still to be found, and -9 means there is no filter. For an
        ' array with UBound 2, jO starts at 3.
        jO = -9
        If Not IsNothing(pOnlyKW) Then
            jO = UBound(pOnlyKW) + 1
        End If

        On Error GoTo Rerr2
        ' With no form given, the settings for FormMain are read.
        If Not pForm Is Nothing Then
            TheFrm = pForm
        Else
            TheFrm = FormMain
        End If

        FormT = TheFrm.Name
        fnDebug("Read Ini form=" & FormT, 5, False, True, True, False, "")
        ' Any negative value means the form was not found; the loop below replaces it with the
        ' form's position.
        SFN3 = -9390

        ' SFN counts only the non-Nothing entries of FormsAR, and that count is the index used
        ' into CtlCollectionAR, so both arrays must line up this way. Example: FormsAR =
        ' {FormMain, Nothing, FormX} gives FormX index 1.
        SFN = 0
        For Each FRM In FormsAR

            If FRM IsNot Nothing Then
                If TheFrm.Name = FRM.Name Then
                    SFN3 = SFN
                    Exit For
                End If
                SFN = SFN + 1
            End If
        Next
        ' Without a control collection for the form nothing can be assigned, so the call fails
        ' before the file is touched.
        If SFN3 < 0 Then
            retB = 0
            ReadIni = False
            GoTo Xit4
        End If

        ReDoIniSwt = False

        ' The file is only read when nothing is cached (iniNdx = 0) or when pNew forces it.
        ' Otherwise the lines already in IniAR are processed again for this form, so changes made
        ' to the file after the first read are not seen until pNew is passed.
        If iniNdx = 0 Or pNew = True Then
            ReDim IniAR(500)
            NoTabIni = ""
        Else
            GoTo Read
        End If

' Target of Resume in the error handler: after a locked-file retry, the read restarts here by
' checking that the file exists and reopening it.
Again:
        If Not My.Computer.FileSystem.FileExists(iniFFn) Then
            fnDebug("Read Ini not found FFn=" & iniFFn, 5, False, True, True, False, "")

            ' The emergency backup has the same name with a trailing ~. Choosing Yes copies it
            ' over the missing ini and also refreshes a second copy ending in ~~. No returns
            ' False, and Cancel ends the program through CloseEnd.
            ErrMsg = iniFFn & "~"
            If My.Computer.FileSystem.FileExists(ErrMsg) Then
                Msg = ("Normal Ini file " & vbCrLf & iniFFn & " was not found but emergency backup file was found. " + _
                                     "Do you want to use it?. Cancel to terminate program.")
                retB = MsgBox(Msg, MsgBoxStyle.YesNoCancel)
                If retB = MsgBoxResult.Cancel Then
                    fnDebug("Read ini canceled by user", 5, False, True, True, False, "")
                    CloseEnd("")
                ElseIf retB = MsgBoxResult.Yes Then
                    My.Computer.FileSystem.CopyFile(ErrMsg, iniFFn)
                    SFT = ErrMsg & "~~"
                    If My.Computer.FileSystem.FileExists(SFT) Then Kill(SFT)
                    My.Computer.FileSystem.CopyFile(ErrMsg, SFT)
                Else
                    ReadIni = False
                    GoTo Xit4
                End If
            Else
                ReadIni = False
                GoTo Xit4
            End If
        End If

        IniI = IniFileNo
        ' IniFileNo supplies the file number. The file stays open until the read loop ends, and
        ' the error handler closes it if an error breaks in.
        FileOpen(IniI, iniFFn, OpenMode.Input)
        fnDebug("Read Ini - file opened", 5, False, True, False, False, "")

        ' Each kept line is stored at IniAR(ix - 1), so slot n holds line n + 1 of the file.
        ' Comment lines starting with ; leave their slot empty, except the version line, which is
        ' stored.
        Do While Not EOF(IniI)
            S = LineInput(IniI)  ' read line in the ini file
            ix = ix + 1
            If Left(S, 1) = ";" Then
                ' The version line starts with IniVerCon, and its text from column 6 up to the
                ' first tab becomes INIVer. IndexOf gives a 0-based tab position, so for a tab at
                ' index 12, Mid takes columns 6 to 12, which end just before the tab. With no tab,
                ' n becomes 999 and the rest of the line is taken.
                If Left(S, 5) = IniVerCon Then
                    n = S.IndexOf(vbTab)
                    If n <= 0 Then n = 999
                    INIVer = Trim(Mid(S, 6, n - 5))
                    ' IniVerNo is built from ThisVer, not from the ini line: the first four dotted
                    ' parts are each padded with Format and joined. With two parts or fewer,
                    ' IniVerNo becomes empty.
                    SAR = Split(ThisVer, ".")
                    k = UBound(SAR)
                    S1 = ""
                    If k > 1 Then S1 = Format(Val(SAR(0)), "0000.") & "." & Format(Val(SAR(1)), "0000.") & "." & Format(Val(SAR(2)), "0000.") & "." & Format(Val(SAR(3)), "0000")
                    IniVerNo = S1
                    IniAR(ix - 1) = S    ' was k.   KLUDGE    - this makes this record self contained and retrievable later
                End If
                GoTo NxtLine
            End If
            n = InStr(S, "=")  ' find first equal sign
            ' store all lines in array for later processing
            If ix >= UBound(IniAR) Then ReDim Preserve IniAR(ix + 100)

            ' The array grows to 100 slots past the current line whenever the line number reaches
            ' its upper bound, starting from the 501 slots allocated above.
            IniAR(ix - 1) = S

NxtLine:
            fnDebug(S, 5, True, False, False, False, "")

        Loop   ' reading the ini file
        fnDebug("Read Ini File Read", 5, True, False, False, False, "")
        ' iniNdx keeps the line count for later calls that skip reading, and the array is trimmed
        ' to that count plus one.
        iniNdx = ix
        FileClose(IniI)    ' 12/11/07
        ReDim Preserve IniAR(ix)
Read:

        fnDebug("Read Ini, Processing", 5, False, True, True, False, "")
        Dim iz3 As Short

        ' Second pass over the cached lines in order. FRMN is the current section name, and a line
        ' is only applied while FRMN is this form's name or empty. IsStart becomes True at the
        ' first such line, so meeting another form's section after that ends the loop.
        For iz3 = 0 To iniNdx - 1
            S = IniAR(iz3)
            ' ix becomes the 1-based record number used in the messages.
            ix = iz3 + 1
            TS = S
            T = Trim(TS)
            Tu = UCase(Trim(TS))
            iz = InStr(TS, "=")
            If iz > 0 Then
                XS = Trim(Left(TS, iz - 1))
            End If

            ' A line starting with [ opens a section. An empty [] clears the section name, so the
            ' lines that follow belong to no form. Otherwise the name between the brackets, in its
            ' own case, becomes FRMN through keySubName at NxtRec1.
            If Left(Tu, 1) = "[" Then
                If FRMN <> FormT And FRMN <> "" Then
                    If Tu = "[]" Then
                        If IsStart Then
                            Exit For
                        End If
                    End If
                End If
                If Mid(Tu, 2) = "]" Then
                    FRMN = ""
                    keySubName = FRMN
                    GoTo NxtRec1
                End If
                FRMNT = Mid(Tu, 2, Len(Tu) - 2)
                FRMN = Mid(S, 2, Len(Tu) - 2)
                keySubName = FRMN
            Else
                ' FRMTU and S10 drop the first three characters of the section and form names for
                ' use in messages, with Settings shown as Xtra Settings.
                FRMTU = Mid(FRMN, 4)
                S10 = Mid(TheFrm.Name, 4)
                If FRMTU = "Settings" Then FRMTU = "Xtra Settings"
                If S10 = "Settings" Then S10 = "Xtra Settings"

                ' Sections for other forms may come before this form's section. They are skipped
                ' until this form's lines have started; after that, the first line of another
                ' section ends the loop.
                If FRMN <> FormT And FRMN <> "" Then
                    If IsStart Then Exit For
                    GoTo NxtRec   ' can have other forms keywords ahead of our form's keywords
                End If

                ' Empty lines and lines starting with *, #, ! or ; are treated as comments and
                ' skipped.
                C = Len(Tu)  ' check for a non empty record
                If C < 1 Then GoTo NxtRec Else J1 = Left(Tu, 1)

                If J1 = "*" Then
                    GoTo NxtRec
                End If
                If J1 = "#" Then  '10/06/07
                    GoTo NxtRec
                End If

                If J1 = "!" Then
                    GoTo NxtRec
                End If
                If J1 = ";" Then
                    GoTo NxtRec
                End If

                ' A line with no = is a broken record, and CloseWmsg is given its number and text.
                ii = InStr(Tu, "=")  ' get first = sign
                If ii = 0 Then
                    Emsg = "IIFImporter invalid ini record #=" & ix & NL & TS
                    CloseWmsg(Emsg)
                End If

                ' The keyword is the text before the first =, kept upper-cased in SFN1 and in its
                ' own case in KeyWord. KeyVal is the trimmed value, while keyLine is cut from the
                ' untrimmed record so trailing spaces survive. Example: "txtNote=abc  " gives
                ' KeyVal "abc" and keyLine "abc  ".
                SFN1 = Left(Tu, ii - 1)  ' adjust kw to begining of = (if = was at the end of the kw item
                KeyWord = Left(T, ii - 1)  ' adjust kw to begining of = (if = was at the end of the kw item
                KeyVal = Mid(T, ii + 1)           ' the value of keySubName
                TKeyVal = UCase(KeyVal)
                keyLine = Mid(TS, ii + 1)
                KeySubNameU = ""
                FAttr = ""          ' name like [combo11](1)
                FX = KeyWord
                ' A keyword such as lstItems[Open] splits into the control keyword lstItems and
                ' FAttr "Open", which names an item in a list control. A missing ] skips the line.
                k = InStr(KeyWord, "[")   'find keySubName Name
                If k > 0 Then
                    k1 = InStr(k + 1, KeyWord, "]")
                    If k1 = 0 Then
                        Msg = "Invalid Control KeySubName Ini=" & S & ", rec#=" & ix
                        GoTo NxtRec
                    End If
                    FAttr = Trim(Mid(KeyWord, k + 1, k1 - k - 1))  'name () keySubName
                    KeyWord = Left(KeyWord, k - 1)        ' keySubName name
                    SFN1 = UCase(KeyWord)  'PKW                 ' normalize kw name
                    k = k
                End If

                ' A keyword such as cbo(12) splits into cbo and KeySubNameU "12", the index a
                ' control must report through GetCTLIndex to take the value. A missing ) skips the
                ' line.
                k = InStr(KeyWord, "(")
                If k > 0 Then    ' look for an contained ctl array ()(  i.e. cbo(12)
                    k1 = InStr(k + 1, KeyWord, ")")  ' get final )
                    Jx = k1
                    If k1 = 0 Then
                        Msg = "Invalid Control Array Ini=" & S & ", rec#=" & ix
                        GoTo NxtRec
                    End If
                    KeySubNameU = Mid(SFN1, k + 1, k1 - k - 1)  'name () keySubName
                    KeyWord = Left(KeyWord, k - 1)        ' keySubName name
                    SFN1 = UCase(KeyWord)  'PKW                 ' normalize kw name
                    k = k    ' extract name not what is within the ( ) in the kw.
                End If

                SFN1 = UCase(KeyWord)   ' make PKW upper case for compare

                ' we have processed the S (the ini record being tested) and got the kw to compare

Xit:
                If FRMN <> FormT And FRMN <> "" Then  ' keyword in form not our form get next keyword
                    GoTo NxtRec
                End If
                IsStart = True

                ' With pOnlyKW, a line is applied only if its keyword matches an entry through
                ' Like, ignoring case, and an empty entry ends the list. An entry without * is
                ' counted off once and prefixed with ~, so it stops matching ordinary keywords.
                ' Wildcard entries match any number of times and are never counted off.
                If Not IsNothing(pOnlyKW) Then
                    If jO > 0 Then
                        For jx = 0 To UBound(pOnlyKW) ' Check for found /resolved keywords " KW* probably does not work
                            If UCase(pOnlyKW(jx)) = "" Then Exit For
                            If (SFN1 Like UCase(pOnlyKW(jx))) = True Then '    * works  KW* only works for one KW  at this time
                                If InStr(pOnlyKW(jx), "*") = 0 Then
                                    jO = jO - 1
                                    pOnlyKW(jx) = "~" & pOnlyKW(jx)
                                    GoTo Xit2
                                Else
                                    GoTo Xit2
                                End If
                            End If
                        Next
                        GoTo NxtRec ' KW not found
                    End If

                    ' Once jO is 0, no plain entry is left unfound. The line is still applied, jO
                    ' drops below zero, and the read ends at the next pass through Nxtjx or
                    ' NxtRec1. An empty array starts jO at 0, so the filter takes this path at its
                    ' first line.
                    jO = jO - 1
                End If
Xit2:

                ' The first txtDBNameDateTime line of the run only raises the warning and is not
                ' applied. Because q is Static, later ones go through the control search like any
                ' other keyword.
                If KeyWord = "txtDBNameDateTime" And q = False Then
                    q = True
                    '  DB name came from a checkbox until late 2024 when it was taken out and this line was added to warn.
                    MyMsgBox("txtDBNameDateTime has been replaced with map setting dbdatetimeNm, please check the map files", MsgBoxStyle.OkOnly, "", Nothing, Nothing)
                Else

                    ' Scans the form's control collection, which is 1-based, hence Item(jx + 1);
                    ' jx1 stays 0, so the scan starts at the first control. Each branch that
                    ' applies a value jumps to NxtRec, so falling out of the loop means no control
                    ' took the line.
                    k1 = (CtlCollectionAR(SFN3).Count - 1)
                    For jx = jx1 To k1 ' kw assignments
                        CTL = CtlCollectionAR(SFN3).Item(jx + 1)  ' +1 because index base 1
                        CTLTag = ""
                        CTLName = ""
                        CtlTxt = ""
                        CTLIndx = -3
                        CTLTag = CTL.Tag
                        CTLName = CTL.Name
                        ' Text and index are read under Resume Next, so a control that throws does
                        ' not stop the read. Ern and Erd keep the last error, and a control with
                        ' empty Text falls back to ToString.
                        On Error Resume Next     ' added 12/11/18  was added in CTL l=lookup when invalid tag entered
                        Err.Clear()
                        CtlTxt = CTL.Text
                        CtlTxt = CTL.Text ' hold = on lookup error of tag
                        If FormT = "frmWebDownLoad" Then
                            If InStr(CTLName, "chkSQLFileOK") > 0 Then k = k
                        End If
                        CTLIndx = GetCTLIndex(CTL)
                        Ern = Err.Number
                        Erd = Err.Description
                        If Len(CtlTxt) = 0 Then
                            CtlTxt = CTL.ToString  'to string is name
                        End If

                        On Error GoTo Rerr2
                        If CTLIndx > -1 Then
                            k = k  ' casues a debug stop - do not remove

                        End If
                        ' Only the part of the Tag before a backslash is the keyword, and controls
                        ' with no Tag are never matched.
                        k = InStr(CTLTag, "\")
                        If k > 0 Then CTLTag = Trim(Left(CTLTag, k - 1))
                        If Len(CTLTag) = 0 Then GoTo Nxtjx ' 1/31/10 continue
                        Tu = UCase(CTLTag)
                        If CTLTag = "txtPromoCode" Then
                            If Left(TS, 8) = "txtPromo" Then k = k
                        End If
                        If SFN1 = UCase(CTLTag) Then  ' was in loop but for checklistbox 2/2/06
                            ' With an (index) on the keyword, only the control whose GetCTLIndex
                            ' result equals it takes the value; for cbo(12), Val gives 12, which
                            ' must equal CTLIndx.
                            If Len(KeySubNameU) > 0 Then
                                If TypeOf CTL Is ComboBox Then
                                    If CTLIndx <> Val(KeySubNameU) Then GoTo Nxtjx
                                Else
                                    If CTLIndx <> Val(KeySubNameU) Then GoTo Nxtjx
                                End If
                                k = k
                            End If
                            If CTLTag = "lstOptsAddtlSettings" Then k = k
                            ' A check box accepts a non-empty value whose Val is at most 1;
                            ' anything else is an error, listed in HasOnlyPrt only while the
                            ' shared ErrCnt stays under 20. The string converts to Boolean on
                            ' assignment, so "1" or "True" checks the box and "0" clears it.
                            If TypeOf CTL Is CheckBox Then
                                CHK = CTL
                                If CTLName = "chkUseCartsOrderNo" Then k = k
                                If KeyVal = "" Or Val(KeyVal) > 1 Then
                                    ErrCnt = ErrCnt + 1
                                    If ErrCnt < 20 Then HasOnlyPrt = HasOnlyPrt & KeyVal & ", on form [" & S10 & "] " & CTL.Text & " #" & iz3 & " " & Mid(CBO.Text, 4) & TS & " rec#=" & InCnt & NL
                                    GoTo NxtRec
                                End If
                                CHK.Checked = KeyVal
                                GoTo NxtRec
                            ElseIf TypeOf CTL Is TextBox Then
                                txt = CTL
                                If CTLName = "_txtAttributeFieldNo_0" Then k = k
                                txt.Text = keyLine
                                GoTo NxtRec
                            ElseIf TypeOf CTL Is Label Then
                                CTL.Text = KeyVal
                                GoTo NxtRec
                            ElseIf TypeOf CTL Is RadioButton Then
                                OPT = CTL
                                If TKeyVal = "TRUE" Or TKeyVal = "FALSE" Or TKeyVal = "0" Or TKeyVal = "1" Then
                                    OPT.Checked = KeyVal
                                End If
                                GoTo NxtRec
                            ElseIf TypeOf CTL Is NumericUpDown Then
                                NUP = CTL
                                If Not IsNumeric(KeyVal) Then
                                    HasOnlyPrt = HasOnlyPrt & KeyVal & ", screen=" & S10 & " Record#=" & iz3 & " " & KeyVal & " record=" & TS & " Invalid numeric" & vbCrLf
                                    GoTo NxtRec
                                End If
                                On Error Resume Next
                                NUP.Value = KeyVal
                                Ern = Err.Number
                                Erd = Err.Description
                                On Error GoTo Rerr2
                                If Ern <> 0 Then
                                    If MyTesting Then Stop
                                    XS = "Readini invalid Nup Logoff " & Ern & " " & Erd
                                    fnDebug(XS, 5, False, True, True, False, "")
                                    GoTo NxtRec
                                Else
                                    GoTo NxtRec
                                End If
                            ElseIf TypeOf CTL Is ComboBox Then

                                ' An empty value leaves the combo as it is.
                                CBO = CTL
                                If Len(KeyVal) > 0 Then
                                    k = CBO.Items.Count
                                    Dim IsAccountFld3 As Boolean
                                    ' An account combo (its name contains ACCNT) that has no items
                                    ' yet takes the value as its only item when
                                    ' bAccountPermissionsErr is set.
                                    If CBO.Items.Count = 0 Then
                                        IsAccountFld3 = (InStr(UCase(CTLName), "ACCNT") > 0)
                                        If IsAccountFld3 Then

                                            If bAccountPermissionsErr Then
                                                CBO.Items.Add(KeyVal)
                                                CBO.SelectedIndex = CBO.Items.Count - 1
                                                GoTo NxtRec
                                            End If
                                            ' Stop: not programmed to handle if account permission openeing screen = false
                                        End If
                                    End If


                                    ' Otherwise the value is looked up among the items, ignoring
                                    ' case, and selected when found.
                                    C = CBO.Items.Count
                                    TagU = UCase(KeyVal)
                                    For k = 0 To CBO.Items.Count - 1
                                        TxtU = UCase(CBO.Items(k).ToString)
                                        If TxtU = TagU Then
                                            CBO.SelectedIndex = k
                                            GoTo NxtRec
                                        End If
                                    Next
                                    ' Not found: an item combo that is not DropDown style has the
                                    ' value reported while the item cache is on and the item query
                                    ' is not bypassed. Other Simple or DropDown combos take the
                                    ' value as a new item, and a DropDownList combo has it
                                    ' reported.
                                    If chkBypassItemQueryLogical = False AndAlso _
                                       FormSettingsBase.chkCacheEnabled.Checked AndAlso _
                                       InStr(UCase(CTLName), "ITEM") > 0 AndAlso _
                                       CBO.DropDownStyle <> ComboBoxStyle.DropDown Then

                                        ErrCnt = ErrCnt + 1
                                        If ErrCnt < 20 Then
                                            HasOnlyPrt = HasOnlyPrt & KeyVal & ", [" & TheFrm.Name & "]  " & CTL.Text & " #=" & iz3 & " " & Mid(CBO.Text, 4) & TS & NL
                                        End If
                                    Else

                                        If CBO.DropDownStyle = ComboBoxStyle.Simple OrElse _
                                           CBO.DropDownStyle = ComboBoxStyle.DropDown Then

                                            CBO.Items.Add(KeyVal)
                                            CBO.SelectedIndex = CBO.Items.Count - 1
                                        Else
                                            ErrCnt = ErrCnt + 1
                                            If ErrCnt < 20 Then
                                                HasOnlyPrt = HasOnlyPrt & KeyVal & ", [" & TheFrm.Name & "] " & CTL.Text & " #=" & iz3 & " " & Mid(CBO.Text, 4) & TS & NL
                                            End If
                                        End If
                                    End If
                                    ' Combos left with fewer than two items, and every DropDown
                                    ' combo, then get one more item, which is selected: keyLine
                                    ' for DropDown, KeyVal otherwise. Example: a DropDownList
                                    ' combo holding only "A", given the value "B", reports B and
                                    ' still ends with "B" added and selected.
                                    If CBO.Items.Count < 2 OrElse CBO.DropDownStyle = ComboBoxStyle.DropDown Then  ' add item
                                        If CBO.DropDownStyle = ComboBoxStyle.DropDown Then   '123
                                            CBO.Items.Add(keyLine)
                                        Else
                                            CBO.Items.Add(KeyVal)
                                        End If
                                        CBO.SelectedIndex = CBO.Items.Count - 1
                                    End If

                                    GoTo NxtRec
                                Else
                                    GoTo NxtRec
                                End If

                            ElseIf TypeOf CTL Is DirListBox Then
                                ' A directory list box only takes a path that exists; any other
                                ' line is gathered in SFT1 for the Config Settings warning.
                                DL1 = CTL
                                If My.Computer.FileSystem.DirectoryExists(KeyVal) Then
                                    DL1.Path = KeyVal
                                    GoTo NxtRec
                                End If
                                SFT1 = SFT1 & S & NL

                                GoTo NxtRec
                            ElseIf TypeOf CTL Is FileListBox Then
                                ' The value may name a folder or a file. A trailing backslash, or
                                ' a last part without a dot, is used as the folder as it stands.
                                ' Otherwise the last part is blanked, so C:\data\in\file.iif gives
                                ' C:\data\in\. A folder that does not exist is reported.
                                FIL = CTL
                                If KeyVal <> "" Then
                                    SFT = ""
                                    SAR = Split(KeyVal, "\")
                                    If KeyVal.EndsWith("\") Then
                                        SFT = KeyVal
                                    ElseIf Not SAR.Last().Contains(".") Then
                                        SFT = KeyVal
                                    ElseIf SAR.Last().Contains(".") Then
                                        X = SAR.Last()
                                        SAR(SAR.Length - 1) = ""
                                        SFT = Join(SAR, "\")
                                    End If

                                    If My.Computer.FileSystem.DirectoryExists(SFT) Then
                                        FIL.Path = SFT
                                    Else
                                        HasOnlyPrt = HasOnlyPrt & "Path not found (" & SFT & ") using (" & ProdPath & "), on form [" & S10 & "] " & "Record#=" & iz3 & " " & Mid(CBO.Text, 4) & TS & " rec#=" & InCnt & NL
                                        SFT = ""
                                    End If
                                    If SFT <> "" Then
                                        FIL.Path = SFT
                                        GoTo NxtRec
                                    End If
                                    GoTo NxtRec
                                Else
                                    GoTo NxtRec
                                End If
                            ElseIf TypeOf CTL Is CheckedListBox Then
                                ' With bracket text that is not a number, the item whose trimmed
                                ' text equals it, ignoring case, is checked or cleared from
                                ' KeyVal; an unmatched name or a numeric bracket is ignored.
                                ' Without bracket text, Val gives 0, so the value goes to the
                                ' first item, and an error, such as on an empty list, is only
                                ' logged.
                                CLST = CTL
                                X = CLST.Name

                                If KeyVal = "" Then GoTo NxtRec    'then return
                                If FAttr <> "" Then
                                    If Not IsNumeric(FAttr) Then
                                        TS = UCase(FAttr)
                                        For k = 0 To CLST.Items.Count - 1
                                            S1 = UCase(Trim(CLST.Items(k)))
                                            If TS = S1 Then
                                                CLST.SetItemChecked(k, KeyVal)
                                                GoTo NxtRec
                                            End If
                                            k = k
                                        Next
                                        GoTo NxtRec
                                    Else
                                        GoTo NxtRec
                                    End If
                                Else
                                    k = Val(FAttr)
                                    On Error Resume Next
                                    CLST.SetItemChecked(k, KeyVal)
                                    Ern = Err.Number
                                    Erd = Err.Description
                                    On Error GoTo Rerr2
                                    If Ern <> 0 Then
                                        S1 = "Readini Error " & TheFrm.Name & " Err=" & Ern & " " & Erd & " " & CTLName & " " & S
                                        fnDebug(S1, 5, False, True, True, False, "")
                                        GoTo NxtRec
                                    Else
                                        GoTo NxtRec
                                    End If
                                End If

                            ElseIf TypeOf CTL Is ListBox Then
                                ' Only MultiExtended list boxes are handled; other list boxes
                                ' ignore the line.
                                LST = CTL
                                X = LST.Name
                                If LST.SelectionMode = SelectionMode.MultiExtended Then      '6/28/05 was strCmp
                                    ' A name in brackets selects or deselects the matching item
                                    ' from KeyVal. When no item matches, the loop leaves k at the
                                    ' item count, which is the index the name takes when it is
                                    ' added below with KeyVal as its selection.
                                    If FAttr <> "" Then
                                        If Not IsNumeric(FAttr) Then
                                            For k = 0 To LST.Items.Count - 1
                                                S1 = UCase(Trim(LST.Items(k).ToString))
                                                If UCase(FAttr) = S1 Then
                                                    LST.SetSelected(k, KeyVal)
                                                    GoTo NxtRec
                                                End If
                                            Next
                                        End If

                                    Else
                                        ' With no bracket name the value is added as a new item
                                        ' below, and k is the index that item takes.
                                        k = LST.Items.Count
                                        If LST.Items.Count > k Then
                                            LST.SetSelected(k, True)
                                        End If
                                    End If
                                    ' B is the selection state: True for a plain value, or the
                                    ' Boolean of KeyVal when a bracket name is added.
                                    B = True
                                    If FAttr <> "" Then
                                        B = KeyVal
                                        LST.Items.Add(FAttr)
                                    Else
                                        LST.Items.Add(KeyVal)
                                    End If
                                    If LST.Items.Count > k Then
                                        LST.SetSelected(k, B)
                                        GoTo NxtRec
                                    Else
                                        GoTo NxtRec
                                    End If
                                Else
                                    GoTo NxtRec
                                End If
                            ElseIf TypeOf CTL Is DateTimePicker Then
                                Dim dt As DateTime
                                DT1 = CTL
                                ' For a time-only picker, a value holding both a date (/) and a
                                ' time (:) keeps only the text after its first space. A value with
                                ' a date but no time is ignored.
                                If DT1.Format = DateTimePickerFormat.Time Then
                                    k = InStr(KeyVal, "/")
                                    k1 = InStr(KeyVal, ":")
                                    If k > 0 AndAlso k1 > 0 Then
                                        k = InStr(KeyVal, " ")
                                        KeyVal = Trim(Mid(KeyVal, k + 1))
                                    ElseIf k > 0 AndAlso k1 = 0 Then
                                        GoTo NxtRec
                                    End If
                                ElseIf DT1.Format = DateTimePickerFormat.Time Then
                                    k = k
                                End If
                                ' An empty value leaves the picker unchanged, and a value that
                                ' IsDate rejects is reported through DoErrorsNoReturn and skipped.
                                If KeyVal <> "" Then
                                    If IsDate(KeyVal) = False Then
                                        Msg = "invalid date/time (" & KeyVal & ") in " & TS
                                        DoErrorsNoReturn(Msg, "WARNING" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                        GoTo NxtRec
                                    Else
                                        ' An AM suffix is dropped, 12 AM becoming hour 0. A PM suffix
                                        ' is dropped and 12 hours added but to 12 PM, e.g. "3:00 PM"
                                        ' becomes 15:00 before the value is parsed again. A time
                                        ' alone is taken on today's date.
                                        If KeyVal.EndsWith("AM") Then
                                            KeyVal = Trim(Left(KeyVal, KeyVal.Length - 2))
                                            dt = Date.Parse(KeyVal)
                                            If dt.Hour = 12 Then KeyVal = DateAdd(DateInterval.Hour, -12, dt).ToString(FormatDateTimeYYYY)
                                        ElseIf KeyVal.EndsWith("PM") Then
                                            KeyVal = Trim(Left(KeyVal, KeyVal.Length - 2))
                                            dt = Date.Parse(KeyVal)
                                            If dt.Hour < 12 Then dt = DateAdd(DateInterval.Hour, 12, dt)
                                            KeyVal = dt.ToString(FormatDateTimeYYYY)
                                        End If
                                        ' The cleaned text is parsed again, and a failure is
                                        ' reported the same way before the line is skipped.
                                        If Not DateTime.TryParse(KeyVal, dt) Then
                                            Msg = "invalid date/time (" & KeyVal & ") in " & TS
                                            DoErrorsNoReturn(Msg, "WARNING" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                            GoTo NxtRec
                                        End If
                                        ' Value alone: the Text set that followed only parsed the same value
                                        ' again, which Mono's picker refuses in any but its display format.
                                        DT1.Value = dt
                                        GoTo NxtRec
                                    End If
                                Else
                                    GoTo NxtRec
                                End If
                            ElseIf TypeOf CTL Is Button Then
                                ' Buttons take the value as their caption.
                                CMD = CTL
                                X = CMD.Name
                                CMD.Text = KeyVal
                                GoTo NxtRec
                            End If
                        End If

' Nxtjx moves on to the next control. kx records the index of the last control tried, and with a
' keyword filter a negative jO ends the read here.
Nxtjx:
                        If kx > -1 Then kx = jx
                        If Not IsNothing(pOnlyKW) Then
                            If jO < 0 Then GoTo Xit3 ' go return
                        End If
                    Next  'CTL
                    ' No control took the line, so its record number, section and text are listed
                    ' as an unknown keyword, within the same under-20 ErrCnt limit.
                    ErrCnt = ErrCnt + 1
                    If ErrCnt < 20 Then
                        HasOnlyWord = HasOnlyWord & "Rec#=" & ix & " [" & FRMTU & "]" & TS & " " & vbCrLf
                    End If
                End If
                GoTo NxtRec1
NxtRec:
            End If
' Every line ends here. For a section header this makes its name current, and a finished keyword
' filter ends the loop.
NxtRec1:
            FRMN = keySubName

            If Not IsNothing(pOnlyKW) Then
                If jO < 0 Then
                    fnDebug("Read ini Exit Ini ", 5, False, False, True, False, "")
                    GoTo Xit3
                End If

            End If
        Next iz3   '
        fnDebug("Read ini ending ", 5, False, True, True, False, "")
' The section is done or the keyword filter is satisfied, so the result is True whatever was
' reported.
Xit3:
        ReadIni = True

        ' When pReportErr is True, each collected list is shown in turn, and FormMain.Timer1 is
        ' stopped first if there is anything to show. Unknown keywords are only logged for
        ' FormInternal, and value errors are shown only when pReportIniValErr is set.
        If pReportErr = True Then
            If HasOnlyPrt <> "" OrElse HasOnlyWord <> "" Then

                FormMain.Timer1.Enabled = False
            End If
            If HasOnlyWord <> "" Then
                Msg = ("The following ini KeyWords were not found. Usaully occurs when updating a version of this program and the settings have changed - YOU SHOULD CHECK YOUR SETTINGS. Continue?" & vbCrLf & vbCrLf & "Normal response is YES then after the ready appears to do a Save Settings (button on the right)." & vbCrLf & vbCrLf & HasOnlyWord)
                If TheFrm.Name <> FormInternal.Name Then
                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                Else
                    fnDebug(Msg, 5, False, True, True, False, "")
                End If
            End If

            If HasOnlyPrt <> "" Then

                If pReportIniValErr = True Then
                    Msg = ("The following ini Values were not found in QuickBooks but where in the config FileObj. Usaully occurs when something in QuickBooks or your system changed and do not match settings in this program YOU SHOULD CHECK YOUR SETTINGS. Continue?" & vbCrLf & vbCrLf & HasOnlyPrt & vbCrLf & vbCrLf & "Normal response is YES then correct what has changed in the settings and do a Save Settings (button on the right)" & vbCrLf & vbCrLf)
                    If ErrCnt >= 20 Then Msg = Msg & vbCrLf & "Only the first " & ErrCnt & " were shown"
                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                End If
            End If

            If SFT1 <> "" Then
                Msg = ("Config Settings (Read Ini): The Following values were not found  " & vbCrLf & vbCrLf & SFT1)
                DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                If ErrCnt >= 20 Then
                    Msg = Msg & vbCrLf & "Only the first " & ErrCnt & " were shown"
                End If
            End If
        Else
            ' Without reporting, a single reason is returned: each later list replaces the earlier
            ' one, so missing directories win over value errors, which win over unknown keywords.
            If HasOnlyWord <> "" Then
                pOutReason = ("The following ini KeyWords were not found. Usaully occurs when updating a version of this program and the settings have changed - YOU SHOULD CHECK YOUR SETTINGS. Continue?" & vbCrLf & vbCrLf & "Normal response is YES." & vbCrLf & "This message will not appear again if you do a Save Settings" & vbCrLf & vbCrLf & HasOnlyWord)
            End If
            If HasOnlyPrt <> "" Then
                If pReportIniValErr = True Then
                    pOutReason = ("The following ini Values were not found in QuickBooks but where in the config file. Usaully occurs when something in QuickBooks changes and do not settings in this program YOU SHOULD CHECK YOUR SETTINGS. Continue?" & vbCrLf & vbCrLf & HasOnlyPrt)
                End If
            End If
            If SFT1 <> "" Then
                pOutReason = ("Config Settings (Read Ini): The Following values were not found  " & vbCrLf & vbCrLf & SFT1)
            End If
        End If
' Xit4 is also the exit for failures before Xit3, which leave ReadIni False.
Xit4:
        fnDebug("Read ini Exit " & ReadIni & " " & pOutReason, 5, False, True, True, False, "")
        Exit Function

' Error handler. A locked file (ErrFileLockedEn) asks whether to retry: Yes resumes at Again to
' reopen the file, and No ends the program.
Rerr2:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Read ini Err=" & Ern & " " & Erd
        If Ern = ErrFileLockedEn Then
            Msg = TheFFN & " is held by another process, retry?"
            retB = MyMsgBox(Msg, MsgBoxStyle.YesNo, "IIFImporter", Nothing, Nothing)
            If retB = MsgBoxResult.No Then
                CloseEnd("")
            End If
            Resume Again
        Else
            ' When MyTesting is set, the debugger stops; error 53 (file not found) returns False,
            ' and any other error retries the failing statement with Resume.
            If MyTesting Then
                Stop
                If Ern = 53 Then
                    Return False
                End If
                Resume
            End If

            ' Otherwise the file is closed if a number was assigned, and a missing file returns
            ' False quietly. Other errors are shown through DoErrorsNoReturn before returning
            ' False.
            If IniI > 0 Then
                FileClose(IniI)
            End If

            If Ern = 53 Then
                Return False
            End If

            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End If
        Return False


    End Function

End Module
