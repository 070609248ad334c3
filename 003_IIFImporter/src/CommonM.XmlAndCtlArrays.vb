Imports System.IO
Imports System.Xml.Serialization

Partial Module CommonM
#Region "Xml"
    Public Function XmlSerializeObj2String(pMyAddObj As Object, Optional pFFn As String = "", Optional ByRef pOutReason As String = "") As String
        Dim itemAddXML As String = "" ' XML
1:      On Error GoTo Err_Renamed

2:      If pMyAddObj IsNot Nothing Then
10:         Dim serMyAddObj As New XmlSerializer(pMyAddObj.GetType())
11:         Dim SW1 As New StringWriter
12:         serMyAddObj.Serialize(SW1, pMyAddObj)
13:         itemAddXML = SW1.ToString()
14:         If pFFn = "" Then pOutReason = "File name is blank" : Return itemAddXML
15:         If pFFn = "" Then pFFn = OSCommon.DebugPath & "XML.XML"
16:         Dim writer As New StreamWriter(pFFn)
17:         Dim serializer As New XmlSerializer(pMyAddObj.GetType)
18:         serializer.Serialize(writer, pMyAddObj)
19:         writer.Close()
21:     Else : pOutReason = "Object is nothing "
22:     End If
23:     Return itemAddXML
Err_Renamed:
52:     Ern = Err.Number : Erd = Err.Description : pOutReason = "QBAP Employee Mod Commaon Sub Err=" & Ern & " " & Erd
53:     If MyTesting Then
            L = 0 : Stop
            Select Case L
                Case 0 : Resume
                Case 1 : Return False
                Case 2 : Resume Next
            End Select
        End If
        Return itemAddXML
54: End Function
#End Region

#Region "NameReverse"
    Function RepWNL(pStr As String) As String
1:      Return Replace(pStr, ">", ">" & vbCrLf)
10: End Function
    Function NameReverse(ByVal pS As String, Optional ByRef pTo As String = "", Optional ByRef pOutReason As String = "") As String
        Dim m As Integer
        Dim s1 As String, s2 As String
        '      1         2         3         4         5         6         7         8
        'NameReverse: L, James; F, Last; James Last
4:      NameReverse = Trim(pS)
5:      pOutReason = ""
6:      If NameReverse = "" Then GoTo 27
7:      s2 = Trim(pS).Replace(SP3, " ").Replace(SP2, " ")
8:      If s2.Contains(":") Then pOutReason = "has colon" : GoTo 27
10:     m = InStr(s2, ",") 'Last, First
12:     If m > 0 Then
13:         If pTo = "L" Then   'Replace , with " "
14:         Else
15:             s1 = Trim(Left(s2, m - 1)) 'last
16:             s2 = Trim(Mid(s2, m + 1)) 'first
17:             NameReverse = s2 & " " & s1  'reverse Last with first
18:         End If
        Else
           If pTo = "F" Then
           Else
              m = InStr(s2, " ") 'Last, First
              If m Then
                 s1 = Trim(Left(s2, m - 1)) 'last
                 s2 = Trim(Mid(s2, m + 1)) 'first
19:              If s2 <> "" Then
20:                 NameReverse = s2 & ", " & s1  'reverse Last with first
21:              Else
22:                 NameReverse = s1 'only a last name with no space in middle.
23:              End If
24:           End If
25:        End If
26:    End If
27:    fnDebug("Name Reverse Exit " & NameReverse & ReasonCon & pOutReason & " In=" & pS, 5, False, True, True, False, "")
62: End Function
#End Region
    Public Sub RemoveTabPages(pTabControl As TabControl, Optional pDoTabCnt As Boolean = False)
        Dim cnt As Int16 = 0
1:      On Error GoTo Err_Renamed
138:    If MyTesting Then Exit Sub
        ' Over a copy: Mono's tab collection moves on past the tab after one removed.
2:      For Each TabPage In New ArrayList(pTabControl.TabPages)
3:          If TabPage.Text.StartsWith("Tab ") Then pTabControl.TabPages.Remove(TabPage) : Continue For 'flag message test.
5:          If TabPage.Text.StartsWith("Internal") Then pTabControl.TabPages.Remove(TabPage) : Continue For 'flag message test.
6:          If TabPage.Text.StartsWith("TabPage") Then pTabControl.TabPages.Remove(TabPage) : Continue For 'flag message test.
16:         cnt = cnt + 1
17:     Next
        ' Mono shows no page once the selected tab is removed (and may keep an index past the last tab): select it again.
        cnt = Math.Max(0, Math.Min(pTabControl.SelectedIndex, pTabControl.TabCount - 1)) : pTabControl.SelectedIndex = -1 : If pTabControl.TabCount > 0 Then pTabControl.SelectedIndex = cnt
18:     Exit Sub
Err_Renamed:
48:     Ern = Err.Number : Erd = Err.Description : Msg = "Remove Tab Pages Err=" & Ern & " " & Erd
49:     If MyTesting Then Stop : Resume
50:     fnDebug(Msg, 5, False, True, True, False, "")
51: End Sub

    Public Sub AddHandlers(pControlAR As Object, pType As String, Optional pCtlNameStr As String = "", Optional pAddrOf As EventHandler = Nothing)
        Dim I As Integer = 0 : Dim name As String
        For I = 0 To pControlAR.Count - 1
74:         Dim thisCtl As Control = pControlAR(I)
            name = thisCtl.Name
75:         If pCtlNameStr <> name Then name = pCtlNameStr
84:         If pType = "IC" Then
85:             CLST = thisCtl
            ElseIf pType = "CMDCLICK" Then
                AddHandler thisCtl.Click, pAddrOf
            End If
        Next
92: End Sub

    Public Function DecodePSWD(pPSWD As String, Optional ByRef pOutReason As String = "") As String
1:      Dim out As String = pPSWD : pOutReason = ""
11:     DecodePSWD = pPSWD
20:     Exit Function
End Function
    Function ReplaceEach(ByVal pS As String, ByVal pFrom As String, ByVal pTo As String) As String
        Dim I As Integer
        For I = 1 To Len(pFrom)
            If I > Len(pTo) Then Exit For
            pS = Replace(pS, Mid(pFrom, I, 1), Mid(pTo, I, 1))
61:     Next
62:     ReplaceEach = pS
63: End Function
    Function GetQBFC(Optional ByRef pOutReason As String = "") As Boolean
        Dim qbfc As String = "" : Dim qbfcFFN As String = ""
1:      On Error GoTo Err_Renamed

8:      Msg = "Error " & Erd & vbCrLf & "It looks like qbFC" & 11 & " was not installed." & vbCrLf & "Install it now?"
9:      retB = MsgBox(Msg, vbYesNo, "IIFImporter")
10:     If retB = vbYes Then
11:         qbfc = "qbFC" & 11 & "_" & 0 & "Installer.exe"
12:         qbfcFFN = OSCommon.AaaTeXEXEPath & qbfc
13:         If My.Computer.FileSystem.FileExists(qbfcFFN) Then
24:             fnDebug("QuickBooks Open Shelling QBFC " & qbfcFFN, 5, False, True, True, False, "") : Shell(qbfcFFN, AppWinStyle.MinimizedFocus)
25:         Else
26:             Msg = qbfcFFN & " was not found in " & OSCommon.AaaTeXEXEPath & ". Do you want to download it from our web site?"
                ErrLogHandling.DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, True)
27:             retB = ShellExecute(0, Nothing, "https://www.vendor.example/" & "downloads/" & qbfc, Nothing, OSCommon.AaaTeXEXEPath, SW_SHOWNORMAL)
30:         End If
32:         Sleep(30000)
33:         retB = MsgBox("Hit Yes AFTER qbFC has been installed or No to terminate. You will have to restart this program.")
41:         CloseEnd("")
34:         GetQBFC = True
42:     Else
43:         Msg = "Error " & Erd & vbCrLf & "It looks like qbFC" & 11 & " was not installed and download/install was refused."
51:     End If
58:     Exit Function
Err_Renamed:
59:     Ern = Err.Number : Erd = Err.Description : Msg = "Get QBFC err=" & Ern & " " & Erd & ", rec#=" & InCnt
60:     If MyTesting Then Stop : Resume
71:     pOutReason = Msg
72:     MsgBox(Msg)
73:     Resume 58
74: End Function

    Public Sub MakeFrameSameAs0(ByVal pFraBase As List(Of GroupBox), Optional ByRef pOutReason As String = "")
1:      On Error GoTo Err_Renamed
2:      retB = 0 : pOutReason = ""
3:      For Each FRA As GroupBox In pFraBase
4:          Dim hold As Int16 = GetIndexFromEventSender(FRA) : If hold = 0 Then Continue For
5:          FRA.Top = pFraBase(0).Top
6:          FRA.Left = pFraBase(0).Left
7:          FRA.Width = pFraBase(0).Width
8:          FRA.Height = pFraBase(0).Height
10:     Next
11:     Exit Sub
Err_Renamed:
26:     Ern = Err.Number : Erd = Err.Description : Msg = "Make Frame Same as 0 List Of Err=" & Ern & " " & Erd
27:     If MyTesting Then Stop : Resume
28:     pOutReason = Msg
29:     fnDebug(Msg, 5, False, True, True, False, "")
30: End Sub

    Public Function GetIndexFromEventSender(ByVal EventSender As Object, Optional ByRef pOutReason As String = "") As Int16
        Return GetIndexFromCtlName(EventSender, pOutReason)
215: End Function

    Public Function GetIndexFromCtlName(ByVal pCtl As System.Windows.Forms.Control, Optional ByRef pOutReason As String = "") As Int16
        Dim retS As String = ""
        'This subroutine will extract the digits at the end of a ctl name '0-0, 0-1, 0-2, 10-0, 10-1, 1-0-0
        'Label8
        'cmdCatBill_1_0-0, 0-1, 0-2
        'Label91_0:  txtCatBill_1_6_0-0,0
        'Zero Based
        pOutReason = ""
7:      retS = pCtl.Name
9:      If retS <> "" AndAlso retS.StartsWith("_") Then
19:         sAR = Split(retS, "_")
20:         sarCnt = sAR.GetUpperBound(0)
23:         If IsNumeric(sAR(sarCnt)) = True Then
                GetIndexFromCtlName = CInt(sAR(sarCnt))
25:         Else : pOutReason = "No _ number" : GetIndexFromCtlName = -3
30:         End If
28:     Else : pOutReason = "No _" : GetIndexFromCtlName = -1 'Does not end with _digit
44:     End If
55: End Function

Sub MakeCtlArray(ByRef pCtl As ToolStripMenuItem, ByRef pListOf As List(Of ToolStripMenuItem), pNo As Integer, pMainControl As Control)
    On Error GoTo Err_Renamed
    Dim sarB() As String = Split(pCtl.Name, "_") : Dim tabNo As String = sarB(1)
    pListOf = New List(Of ToolStripMenuItem)
    Exit Sub
Err_Renamed:
    Ern = Err.Number : Erd = Err.Description : Msg = "Make Ctl Arry (2) Err=" & Ern & " " & Erd
    If MyTesting Then Stop : Resume
    fnDebug(Msg, 5, False, True, True, False, "")
    Resume Next
End Sub
    Public Sub MakeCtlArray(ByRef pCtl As Control, ByRef pListOf As Object, Optional pNo As Integer = -1, Optional pMainControl As Control = Nothing)
59:     ' This will load A list of controls for that Table for that Control type
60:     Dim J As Integer = 0 : Dim ctlName As String = "" : Dim tabNo As String = ""
61:     On Error GoTo Err_Renamed
62:     Dim sarB() As String = Split(pCtl.Name, "_")
63:     tabNo = sarB(1)
64:     If TypeOf pCtl Is ComboBox Then
65:         pListOf = New List(Of ComboBox)
66:     ElseIf TypeOf pCtl Is TextBox Then : pListOf = New List(Of TextBox)
67:     ElseIf TypeOf pCtl Is CheckBox Then : pListOf = New List(Of CheckBox)
68:     ElseIf TypeOf pCtl Is RadioButton Then : pListOf = New List(Of RadioButton)
69:     ElseIf TypeOf pCtl Is Label Then : pListOf = New List(Of Label)
70:     ElseIf TypeOf pCtl Is CheckedListBox Then : pListOf = New List(Of CheckedListBox)
71:     ElseIf TypeOf pCtl Is Button Then : pListOf = New List(Of Button)
72:     ElseIf TypeOf pCtl Is GroupBox Then : pListOf = New List(Of GroupBox)
73:     ElseIf TypeOf pCtl Is ListBox Then : pListOf = New List(Of ListBox)
74:     ElseIf TypeOf pCtl Is DateTimePicker Then : pListOf = New List(Of DateTimePicker)
75:     ElseIf TypeOf pCtl Is NumericUpDown Then : pListOf = New List(Of NumericUpDown)
77:     Else : MsgBox("Unknown control type for " & pCtl.Name) : J = J : Exit Sub
82:     End If
        ' Called with the first control and the list alone: the others are the controls of its form
        ' named like it, counted up from 0 until a number is missing.
        If pMainControl Is Nothing Then pMainControl = pCtl.FindForm()
        If pNo < 0 Then
            pNo = 0
            Do While pMainControl.Controls.Find("_" & tabNo & "_" & (pNo + 1), True).Length > 0 : pNo += 1 : Loop
        End If
83:     For J = 0 To pNo
91:         ctlName = "_" & tabNo & "_" & J
92:         Dim foundCtls() As Control = pMainControl.Controls.Find(ctlName, True)
96:         If foundCtls IsNot Nothing Then If foundCtls.Length > 0 Then CTL = foundCtls(0) : pListOf.Add(CTL)
        Next
98:     Exit Sub
Err_Renamed:
99:      Ern = Err.Number : Erd = Err.Description : Msg = "Make Ctl Arry (2) Err=" & Ern & " " & Erd
100:    If MyTesting Then Stop : Resume
101:    fnDebug(Msg, 5, False, True, True, False, "")
102:    Resume Next
103: End Sub

Public Sub MakeCtlArray(pName As String, ByRef pListOf As Object, pNo As Integer, pControl As Control)
        Dim J As Integer = 0 : Dim ctlName As String = "" : Dim tabNo As String = ""
5:      On Error GoTo Err_Renamed
6:      tabNo = pName
    Dim foundCtls() As Control
        For J = 0 To pNo
12:         ctlName = "_" & tabNo & "_" & J
13:         foundCtls = pControl.Controls.Find(ctlName, True)
29:         If foundCtls IsNot Nothing Then If foundCtls.Length > 0 Then CTL = foundCtls(0) : pListOf.Add(CTL)
        Next
51:     Exit Sub
Err_Renamed:
52:      Ern = Err.Number : Erd = Err.Description : Msg = "Make Ctl Arry Err=" & Ern & " " & Erd
53:     If MyTesting Then Stop : Resume
54:     fnDebug(Msg, 5, False, True, True, False, "")
55:     Resume Next
56:  End Sub
    Function DownloadNewModNewWay(ByVal pMod As String, Optional pDoMsg As Boolean = True, Optional ByVal pRename As Boolean = True, Optional pSubFolder As String = "downloads", Optional pMsg As String = "", Optional pSavePath As String = "",
            Optional pURL As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim RESTStatusCode As Integer
        Dim exePath As String = OSCommon.LorveTorProdExePath
        If pURL = "" Then pURL = "https://www.vendor.example/" & pSubFolder

        If pSavePath <> "" Then exePath = pSavePath
        Dim logFFN As String = "" : Dim RESTErrorMessage As String = ""
        DownloadNewModNewWay = WebCommon.GetWebFile(pURL & pMod, exePath & pMod, logFFN, RESTErrorMessage, False, True, False, "", pOutReason)
        RESTStatusCode = RESTStatusCode
        Exit Function
61: End Function
    Public Sub SetWindowAlwaysOnTop(ByRef pForm As Form)
        Dim w, h, tp, lf As Integer
        With pForm
            w = .Width
            h = .Height
            tp = .Top
            lf = .Left
            SetWindowPos(.Handle.ToInt32, HWND_TOPMOST, .Top, .Left, 0, 0, 0)
            .Height = h
            .Width = w
            .Top = tp
            .Left = lf
        End With
        Return
    End Sub
    Public Sub SetWindowNormal(ByRef pForm As Form)
    Dim w As Integer, h As Integer, tp As Integer, lf As Integer

    With pForm
        w = .Width
        h = .Height
        tp = .Top
        lf = .Left

        Call SetWindowPos(.Handle.ToInt32, HWND_NORMAL, .Top, .Left, 0, 0, 0)
        .Height = h
        .Width = w
        .Top = tp
        .Left = lf
    End With
    Return
End Sub


    Public Sub DoPayForRenewal(Optional ByRef pOutReason As String = "")
2:      Dim idx As Integer = thisPV : Dim url As String = ""
3:      If idx < 1 Then idx = ProductDBPV
4:      If idx < 0 Then idx = 0
5:      url = "https://www.vendor.example/ZenCart/index.php?main_page=product_info&cPath=77&products_id=" & 276 & "&opt=" & pvLevelsAR(idx)
6:      retB = ShellExecute(0, vbNullString, url, vbNullString, OSCommon.AaaTeXEXEPath, 1)
13: End Sub
    Public Sub DoSaveSettings(ByRef pForm As Object)
9:      Dim pFormS As String = ""
10:      On Error GoTo Err_Renamed
11:      pFormS = pForm.name
12:      SetCtls(False, Nothing)
43:      iniChanged = True
44:     SaveSettings(Nothing, False, "", "", True, True, "")
54:     SetCtls(True, Nothing)
56:     Exit Sub
Err_Renamed:
57:     Ern = Err.Number : Erd = Err.Description : Msg = "Do Save Settings Err=" & Ern & " " & Erd & " form=" & pFormS
58:     If MyTesting Then Stop : Resume
59:     fnDebug(Msg, 5, False, True, True, False, "")
        Resume 56
60: End Sub

End Module
