' Shared helpers for a WinForms importer: proportional rescaling of a form's controls after the
' form is resized, font stepping, locking the main form's buttons during work, and small string,
' file-list and parsing utilities. DoFormScreenChanged measures the form's change against a size
' kept by the caller and passes the ratios to the recursive DoChangeSize, then stores the new size
' so the next call measures from it. Most routines trap errors with On Error handlers that log
' through fnDebug and, when MyTesting is set, stop in the debugger and retry the failing line.
' Several helpers report problems through a ByRef pOutReason text.
Imports System.IO

Partial Module CommonM


    ''' <summary>
    ''' pForm is late bound, so the runtime form must expose ScreenWidthChange, ScreenWidthRatio,
    ''' ScreenHeightChange and ScreenHeightRatio. Example: LastSize 800x600 and form now 880x600
    ''' gives width change 80 and ratio 0.1, so every descendant control is widened by 10%.
    ''' </summary>
    Public Sub DoFormScreenChanged(ByRef pForm As Object, ByRef LastSize As Size)

        Dim frmIn As String = ""
        ' Nothing is rescaled until MainComplete has been set.
        If MainComplete = False Then Exit Sub
        On Error GoTo Err_Handler
        ' Skipping while minimized leaves LastSize at the pre-minimize size, so restoring compares
        ' against that size.
        If pForm.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
        frmIn = pForm.name
        ' A zero size would divide by zero below; because LastSize is only written after a resize,
        ' the caller must seed it with the form's size or this routine never acts.
        If LastSize.Width <= 0 Then Exit Sub
        If LastSize.Height <= 0 Then Exit Sub
        pForm.ScreenWidthChange = pForm.Width - LastSize.Width
        pForm.ScreenWidthRatio = pForm.ScreenWidthChange / LastSize.Width
        pForm.ScreenHeightChange = pForm.Height - LastSize.Height
        pForm.ScreenHeightRatio = pForm.ScreenHeightChange / LastSize.Height
        ' Continues only when either ratio exceeds 1%; LastSize is not updated on an early exit,
        ' so several small drags add up until they pass the threshold.
        If Math.Abs(pForm.ScreenWidthRatio) > 0.01 Then
        ElseIf Math.Abs(pForm.ScreenHeightRatio) > 0.01 Then
        Else
            Exit Sub
        End If
        DoChangeSize(pForm, pForm.ScreenHeightChange, pForm.ScreenHeightRatio, pForm.ScreenWidthChange, pForm.ScreenWidthRatio, pForm, "")
        ' LastSize is ByRef, so the caller's stored size becomes the new baseline.
        LastSize = pForm.Size
Err_Renamed:
        Exit Sub
' Outside testing, the handler logs and exits without touching LastSize.
Err_Handler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Form Screen Changed Err=" & Ern & " " & Erd & " form=" & frmIn
        fnDebug(Msg, 5, False, True, True, False, "")
        If MyTesting = True Then
            Stop
            Resume
        End If

        Resume Err_Renamed
    End Sub
    ''' <summary>
    ''' Walks the control tree depth first, scaling children before their parent; the Form itself is
    ''' never moved or resized, only its descendants. Height and Top use the same factor so
    ''' positions stay proportional: Height 100 and Top 50 with ratio 0.1 become 110 and 55, the
    ''' Double result being rounded on assignment. Returns False if this control or any descendant
    ''' failed.
    ''' </summary>
    Public Function DoChangeSize(pCTL As System.Windows.Forms.Control, pScreenHeightChange As Integer, pScreenHeightRatio As Double, pScreenWidthChange As Integer, pScreenWidthRatio As Double, Optional ByRef pForm As System.Windows.Forms.Form = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer
        Dim FoundB As Boolean
        On Error GoTo Err_Handler
        retB = 0
        pOutReason = ""
        If pCTL.HasChildren Then
            For Each CTL In pCTL.Controls
                ' Children get pForm Nothing, so only the top-level call appends the form name.
                ' pOutReason is shared ByRef, so a child's error text reaches the caller, and the
                ' first failing child ends the loop before its later siblings are visited.
                If DoChangeSize(CTL, pScreenHeightChange, pScreenHeightRatio, pScreenWidthChange, pScreenWidthRatio, Nothing, pOutReason) = False Then GoTo Err_Renamed
            Next CTL
        End If
        If Not TypeOf pCTL Is System.Windows.Forms.Form Then
            If pScreenHeightChange <> 0 Then
                With pCTL
                    .Height = .Height * (1 + pScreenHeightRatio)
                    .Top = .Top * (1 + pScreenHeightRatio)
                    If pCTL.Font Is Nothing Then
                        i = i
                    End If
                End With
            End If
            If pScreenWidthChange <> 0 Then
                With pCTL
                    .Width = .Width * (1 + pScreenWidthRatio)
                    .Left = .Left * (1 + pScreenWidthRatio)
                End With
            End If
        End If
        FoundB = True
Err_Renamed:
        ' Logs only on failure or when some call below left a reason.
        If FoundB = False OrElse pOutReason <> "" Then
            If pForm IsNot Nothing Then pOutReason = pOutReason & " form=" & pForm.Name
            fnDebug("Do Change Size Exit " & CStr(FoundB) & " " & pOutReason, 5, False, True, True, False, "")
        End If

        Return FoundB

' FoundB is still False here, so resuming at Err_Renamed makes the function return False.
Err_Handler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Do Change Size  Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        fnDebug(pOutReason, 5, False, True, True, False, "")

        Resume Err_Renamed
    End Function

    ''' <summary>
    ''' Adds pMult points to every descendant's font size. The limit is checked before the change,
    ''' so a 21-point font with pMult 3 becomes 24, and a 7-point font with pMult -2 becomes 5.
    ''' </summary>
    Public Sub DoFontSize(pCTL As System.Windows.Forms.Control, pMult As Short)
        Dim i As Integer
        If pCTL.HasChildren Then
            For Each CTL In pCTL.Controls
                DoFontSize(CTL, pMult)
            Next CTL
        End If
        ' The recursion above has already handled the children, so only the Form's own font is
        ' left alone.
        If TypeOf pCTL Is System.Windows.Forms.Form Then Exit Sub
        If pMult = 0 Then Exit Sub
        If pCTL.Font Is Nothing Then
            i = i
        Else
            'Size Type, Single, Structure Restrictions: 0.1875<= x<=1638.0  
            If pMult < 0 AndAlso pCTL.Font.Size <= 6 Then Exit Sub
            If pMult > 0 AndAlso pCTL.Font.Size >= 22 Then Exit Sub
            ' A new Font keeps the old name and style and only changes the size.
            Dim fn As New Font(pCTL.Font.Name, pCTL.Font.Size + pMult, pCTL.Font.Style)
            With pCTL
                .Font = fn
            End With
        End If
    End Sub
    Public Sub DoSetResize(pCTL As System.Windows.Forms.Control)
        If pCTL.HasChildren Then
            For Each CTL In pCTL.Controls
                DoSetResize(CTL)
            Next CTL
        End If
    End Sub

    ''' <summary>
    ''' The form is hidden, not closed, so it keeps its state for the next Show.
    ''' </summary>
    Public Sub DoReturn(ByRef pForm As Object)
        Dim frmIn As String = ""
        On Error GoTo Err_Handler
        frmIn = pForm.name
        pForm.Hide()
        aIIFImporterM.FormMain.BringToFront()

Err_Renamed:
        Exit Sub
Err_Handler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Return Err=" & Ern & " " & Erd & " form=" & frmIn
        fnDebug(Msg, 5, False, True, True, False, "")
        If MyTesting = True Then
            Stop
            Resume
        End If

        Resume Err_Renamed
    End Sub
    ''' <summary>
    ''' Main-form buttons are disabled and the wait cursor shown while settings are saved, then
    ''' restored. iniChanged is set first so SaveSettings sees the settings as changed.
    ''' </summary>
    Public Sub DoCloseSaveSettings(ByRef pForm As Object)
        Dim frmIn As String = ""

        On Error GoTo Err_Handler
        frmIn = pForm.name
        SetCtls(False)
        iniChanged = True
        SaveSettings(Nothing, False, "", "", True, True, "")
        SetCtls(True)
        pForm.Hide()

Err_Renamed:
        Exit Sub
Err_Handler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Close Save Setttings Err=" & Ern & " " & Erd & " form=" & frmIn
        fnDebug(Msg, 5, False, True, True, False, "")
        If MyTesting = True Then
            Stop
            Resume
        End If

        Resume Err_Renamed
    End Sub
    ''' <summary>
    ''' pTF True enables the buttons and restores the default cursor; False disables them and shows
    ''' the wait cursor. filIIF is only touched while visible. On Error Resume Next lets a failing
    ''' control step be skipped without stopping the rest, and the function returns True in every
    ''' case.
    ''' </summary>
    Public Function SetCtls(ByRef pTF As Boolean, Optional ByRef pForm As System.Windows.Forms.Form = Nothing) As Boolean

        With aIIFImporterM.FormMain
            If pForm Is Nothing Then
            End If
            On Error Resume Next
            If pTF Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

                If .filIIF.Visible Then .filIIF.Enabled = True
            Else
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                If .filIIF.Visible Then .filIIF.Enabled = False
            End If
            aIIFImporterM.FormMain.cmdGO.Enabled = pTF
            aIIFImporterM.FormMain.cmdSaveSettings.Enabled = pTF
            aIIFImporterM.FormMain.cmdClose.Enabled = pTF
        End With
        Return True
    End Function 'SetCtls
    Function IsNil(pS As String) As Boolean
        ' In VB a Nothing string equals "", so Nothing also gives True.
        IsNil = pS = ""
    End Function
    Function ReplDoReplaces(pS As String, Optional ByRef pOutReason As String = "") As String
        ReplDoReplaces = pS
    End Function



    ''' <summary>
    ''' Returns full paths of matching files. When qbCommon.OAuthProfileFn is set, pOutFNAR holds
    ''' each file name shortened by the length of "_" plus that value, e.g. profile "abc" turns
    ''' "Sales_abc" into "Sales"; the cut is by length only and does not check the ending. A blank
    ''' or missing path returns Nothing with the reason in pOutReason.
    ''' </summary>
    Public Function GetFilesFromDirectory(pPath As String, Optional pPattern As String = "*.*", Optional pSearchOpts As System.IO.SearchOption = SearchOption.TopDirectoryOnly, Optional ByRef pOutFNAR() As String = Nothing, Optional ByRef pOutReason As String = "") As String()
        ' Returns and array of the files having pattern (default = all *.*) in pPath
        Dim i As Integer
        Dim j As Integer
        Dim IX As Integer
        Dim xi As String = ""
        Dim cmpr As String = ""
        Dim AR() As String = Nothing
        On Error GoTo Err_Handler

        pOutFNAR = Nothing
        pPath = Trim(pPath)
        If pPath = "" Then
            pOutReason = "No Path"
            GoTo Err_Renamed
        End If
        If Not My.Computer.FileSystem.DirectoryExists(pPath) Then
            pOutReason = "Path does not exist " & pPath
            GoTo Err_Renamed
        End If

        Dim I1 As New System.IO.DirectoryInfo(pPath)
        Dim F() As String
        Dim FI As System.IO.FileInfo()
        Dim Fi1 As System.IO.FileInfo
        FI = I1.GetFiles(pPattern, pSearchOpts)
        Msg = "Get Files From Directory Entry Pattern=" & pPattern & " opts=" & CStr(pSearchOpts)
        fnDebug(Msg, 5, False, True, True, False, "")
        i = FI.Length
        If i = 0 Then
            Msg = "Get Files From Directory Info len = 0"
            fnDebug(Msg, 5, False, True, True, False, "")
        End If
        ' With no files i is 0, so ReDim to -1 yields empty arrays rather than Nothing.
        ReDim AR(i - 1)
        ReDim pOutFNAR(i - 1)
        j = 0
        cmpr = "_" & qbCommon.OAuthProfileFn
        For Each Fi1 In FI
            AR(j) = Fi1.FullName
            j = j + 1
            ' Without a profile value, pOutFNAR entries stay Nothing while AR is still filled.
            If qbCommon.OAuthProfileFn = "" Then GoTo Skip_Renamed
            F = Split(AR(j - 1), "\")
            If AR(j - 1) = "" Then GoTo Skip_Renamed
            F = Split(AR(j - 1), "\")
            xi = F.Last
            If True Then
                IX = Math.Max(0, xi.Length - cmpr.Length)
                pOutFNAR(j - 1) = Trim(Left(xi, IX))
            End If
Skip_Renamed:
        Next Fi1

Err_Renamed:
        xi = " none "
        If AR IsNot Nothing Then xi = " cnt=" & CStr(AR.Length)
        Msg = "Get Files From Directory Entry Exit " & xi & " " & pOutReason
        fnDebug(Msg, 5, False, True, True, False, "")
        Return AR
Err_Handler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Files From Directory err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        ' After the error dialog, the function resumes to the exit and returns whatever AR holds
        ' at that point.
        ErrLogHandling.DoErrorsNoReturn(Msg, "CRITICAL" & t & t & t & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

        Resume Err_Renamed
    End Function
    ''' <summary>
    ''' Replaces each character of pSpecChar with pReplaceChr; the default set holds characters that
    ''' Windows does not allow in file names, so "a/b:c" becomes "a_b_c".
    ''' </summary>
    Public Function MakeCleanFileName(ByVal pFn As String, Optional ByVal pSpecChar As String = "\/:*?""<>|", Optional pReplaceChr As String = "_") As String
        Dim i As Integer
        Dim IX As Integer
        Dim S As String = pFn
        IX = Len(pSpecChar)
        For i = 1 To IX
            S = Replace(S, Mid(pSpecChar, i, 1), pReplaceChr)
        Next i
        MakeCleanFileName = S
    End Function
    Public Function DecryptFileNotUSed(pFFN As String, Optional ByRef pOutReason As String = "") As String
        pOutReason = "File does not exist " & pFFN
        Return ""
    End Function
    Public Function isEmailValid(pEmail As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim IX As Integer
        Dim IX2 As Integer

        If pEmail = "" Then
            pOutReason = "Is Blank"
        Else
            IX = pEmail.IndexOf("@")
            IX2 = pEmail.IndexOf(".", IX + 1)
            Select Case True
                Case IX <= 0
                Case IX2 <= 0
                Case IX > IX2

                Case Else
                    isEmailValid = True
                    Exit Function
            End Select
            pOutReason = "Is Blank"
        End If
    End Function

    ''' <summary>
    ''' Counts overlapping matches by restarting one character past each hit: "aaa" with "aa" gives
    ''' 2 and pWhere "1,2,". Positions are 1-based and comma-terminated, and pCaps makes the search
    ''' case-insensitive by upper-casing both strings.
    ''' </summary>
    Function HowMany(pS As String, pFnd As String, Optional ByRef pWhere As String = "", Optional pCaps As Boolean = True) As Integer
        Dim i As Integer = 1
        Dim iRet As Integer = 0
        Dim S As String
        Dim SFind As String
        pWhere = ""
        S = pS
        SFind = pFnd

        If pCaps Then
            S = UCase(S)
            SFind = UCase(SFind)
        End If
        Do While i <> 0
            i = InStr(i, S, SFind, CompareMethod.Binary)
            If i > 0 Then
                pWhere = pWhere & i & ","
                iRet = iRet + 1
                i = i + 1
            End If
        Loop
        HowMany = iRet

    End Function
    Function escapeURLFld(pS As String) As String
        ' Percent-encodes the text for use as one URI data component.
        escapeURLFld = Uri.EscapeDataString(pS)
    End Function
    Public Function MathRoundCorrect(ByVal pVal As Object, Optional pPlaces As Integer = 2) As Object
        ' Returns a formatted string rather than a number; pPlaces 2 builds the pattern "0.00",
        ' and the current culture's decimal separator applies.
        MathRoundCorrect = Format(pVal, "0." & New String("0"c, pPlaces))
    End Function
    Function VB6CopyArray(pAR As Array) As Array
        If pAR Is Nothing Then Return Nothing
        ' Clone makes a shallow copy, so reference elements are shared with the source.
        Return CType(pAR.Clone(), Array)
    End Function
    ''' <summary>
    ''' ReadFields reads only the first record of pS, so any text after the first line break is
    ''' ignored. Empty input returns Nothing with reason "blank", and a parse error is logged and
    ''' also returns Nothing.
    ''' </summary>
    Public Function Parser2StringArray(ByRef pS As String, Optional pDLM As String = ",", Optional pInQuotes As Boolean = True, Optional ByRef pOutReason As String = "") As String()

        pOutReason = ""
        Dim retAR() As String = Nothing
        Dim myparser As Microsoft.VisualBasic.FileIO.TextFieldParser = Nothing

        Try
            If pS = "" Then
                pOutReason = "blank"
                Parser2StringArray = Nothing
                Exit Function
            End If
            ' When the delimiter equals t, quoted-field handling is turned off.
            If pDLM = t Then pInQuotes = False
            myparser = New Microsoft.VisualBasic.FileIO.TextFieldParser(New IO.StringReader(pS))
            myparser.HasFieldsEnclosedInQuotes = pInQuotes
            myparser.Delimiters = New String() {pDLM}
            retAR = myparser.ReadFields()
            myparser.Close()
            myparser.Dispose()
            ' Setting myparser to Nothing keeps the cleanup after the Try from closing it a second
            ' time; that cleanup covers the error path.
            myparser = Nothing
        Catch ex As Exception
            pOutReason = "Parser 2 String Array Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            If ex.StackTrace IsNot Nothing Then pOutReason = pOutReason & " " & ex.StackTrace.ToString
            If MyTesting Then Stop
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & t & CStr(InCntWorkingOn) & t & aIIFImporterM.TheName & t & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
        If myparser IsNot Nothing Then
            myparser.Close()
            myparser.Dispose()
        End If
        Return retAR
    End Function
    ''' <summary>
    ''' Refresh repaints at once, so the text shows even while long work keeps the UI thread busy.
    ''' pLogIt takes priority over pDoFNDebug, so at most one of them writes.
    ''' </summary>
    Public Sub LabelUpdate(ByRef pLabel As Label, pText As String, _
        Optional pDoFNDebug As Boolean = True, Optional pLogIt As Boolean = False, _
        Optional pDebugLevel As Integer = 5, _
        Optional pDoMain As Boolean = True)
        If pText = "" Then L = L
        pLabel.Text = pText
        pLabel.Refresh()
        If pDoMain Then
            aIIFImporterM.FormMain.lblMsg.Text = pText
            aIIFImporterM.FormMain.lblMsg.Refresh()
        End If
        If pLogIt Then
            ErrLogHandling.WriteLog(Info & t & t & t & pText, False, False, "", "", "", "", "", "", "")
        ElseIf pDoFNDebug Then
            fnDebug(pText, pDebugLevel, False, True, True, False, "")
        End If
    End Sub
    Public Function UnAccent(ByVal aString As String) As String
        ' The two strings are paired by position, so they must stay the same length and order:
        ' "Café" becomes "Cafe".
        Dim WithAccent() As Char = "àèìòùÀÈÌÒÙäëïöüÄËÏÖÜâêîôûÂÊÎÔÛáéíóúÁÉÍÓÚðÐýÝãñõÃÑÕšŠžŽçÇåÅøØ".ToCharArray
        Dim WOAccent() As Char = "aeiouAEIOUaeiouAEIOUaeiouAEIOUaeiouAEIOUdDyYanoANOsSzZcCaAoO".ToCharArray
        Dim x As Integer
        For x = 0 To WithAccent.GetUpperBound(0)
            aString = aString.Replace(WithAccent(x), WOAccent(x))
        Next
        UnAccent = aString
    End Function
End Module
