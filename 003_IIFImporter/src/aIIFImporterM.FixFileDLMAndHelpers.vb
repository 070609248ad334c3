' Repairs an IIF import text whose records were broken by line breaks inside fields, and gathers
' small helpers that the importer uses around it: finding the account type of a split line,
' choosing the field that names an inventory item, deleting the settings files, and showing or
' hiding the connect and disconnect controls. The repair and lookup routines report through ByRef
' outputs and a reason string rather than by throwing. Errors are logged through ErrLogHandling,
' and control then jumps to a shared exit label. A second module holds constants and shared values
' that identify the product.
Imports System.IO
Imports BRIRORO

Partial Module aIIFImporterM

    Public Function FixFileDLM(Optional ByRef pRecsAll As String = "",
                                Optional ByRef pOutInRecDLM As String = "",
                                Optional ByRef pOutInFldDLM As String = "",
                                Optional ByRef pOutRecsAllAR() As String = Nothing,
                                Optional ByRef pOutReason As String = "") As Boolean
        'Rejoins records that were split by line breaks embedded in a field

        Dim TrnsTypeNdx As Integer
        Dim Flds() As String
        Dim OneRec As String
        Dim x As Integer
        Dim ResumeHow As Integer
        Dim LastNdx As Integer = 0

        ' Any runtime error jumps to derr, which logs the error and resumes at ExitFunction, so
        ' the function returns whatever FixFileDLM held at that point.
        On Error GoTo derr
        ' pOutRecsAllAR stays Nothing when the fix is not requested or there is no input, so
        ' callers must check it before indexing.
        pOutRecsAllAR = Nothing
        If Not FormSettingsBase.chkFixEmbeddedNL.Checked Then pOutReason = "Not requested" : GoTo ExitFunction
        If pOutInRecDLM = "" Then pOutInRecDLM = vbCrLf

        If pRecsAll = "" Then pOutReason = "No records" : GoTo ExitFunction

        pOutRecsAllAR = Split(pRecsAll, pOutInRecDLM)

        ' The field delimiter is detected from the whole text first, and tab is used only when
        ' detection returns nothing.
        If pOutInFldDLM = "" Then pOutInFldDLM = CommonM.GetDLM(pRecsAll)
        If pOutInFldDLM = "" Then pOutInFldDLM = vbTab
        For x = 0 To pOutRecsAllAR.Length - 1
            OneRec = pOutRecsAllAR(x)
            Flds = Split(OneRec, pOutInFldDLM)
            ' Split on an empty record still yields one empty element, so Flds(0) is safe even for
            ' blank lines.
            TrnsTypeNdx = Array.IndexOf(qbCommon.IIFTrnsTypesAR, Trim(Flds(0)))
            If OneRec <> "" Then
                ' The first record is never joined because there is nothing before it to join it
                ' to.
                If x > 0 Then

                    Flds(0) = Trim(Flds(0))
                    ' A line is kept as its own record when it is a "!" header, TRNS, SPL,
                    ' ENDTRNS, or a first field found in IIFTrnsTypesAR. Anything else is taken to
                    ' be the tail of a field broken by a line break. For example, "TRNS<tab>memo
                    ' first half" followed by "second half<tab>5" becomes "TRNS<tab>memo first
                    ' half second half<tab>5", and the second element is cleared.
                    If OneRec.StartsWith("!") Then
                        'header line
                    ElseIf Flds(0) = "TRNS" Then
                    ElseIf Flds(0) = "SPL" Then
                    ElseIf Flds(0) = "ENDTRNS" Then

                    ElseIf TrnsTypeNdx > -1 Then
                    Else
                        'Broken record: join it to the previous one
                        pOutRecsAllAR(LastNdx) &= " " & pOutRecsAllAR(x)
                        pOutRecsAllAR(x) = ""
                        FixFileDLM = True
                    End If
                End If
                ' Only records that still hold text become the join target, so emptied and blank
                ' entries are skipped over.
                If pOutRecsAllAR(x) <> "" Then LastNdx = x
            Else
                'normal blank
            End If
        Next
ExitFunction:
        Exit Function
derr:
        pOutReason = "Fix File DLM err=" & Err.Number & " " & Err.Description
        If MyTesting Then
            Stop
            If ResumeHow = 0 Then Resume
            If ResumeHow = 1 Then Resume Next
            If ResumeHow = 2 Then Resume ExitFunction
            If ResumeHow = 3 Then Exit Function
            If ResumeHow = 4 Then Return True
            If ResumeHow = 5 Then Return False
        End If
        ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Resume ExitFunction
    End Function

    Public Function WebMsgBox(Prompt As Object, Optional Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional Title As Object = Nothing) As MsgBoxResult
        Return MsgBox(Prompt, Buttons, Title)
    End Function

    Public Enum TrnsTypeEn
        JE
        max = JE
    End Enum

    ''' <summary>
    ''' Gives the account type name for the account on the current SPL line, or an empty string when
    ''' there is no line to read or the account is not found. -19 in pOutAccntType marks "not
    ''' found".
    ''' </summary>
    Public Function Get1StSPLAccntType(Optional ByRef pOutAccntType As Intuit.Ipp.Data.AccountTypeEnum = -9,
                                               Optional ByRef pOutAccntFN As String = "",
                                               Optional ByRef pOutReason As String = "") As String
        Dim myAccountNdx As Integer
        Dim sFld As String = ""
        Dim strType As String = ""
        pOutReason = ""
        pOutAccntType = -19
        pOutAccntFN = ""

        Try
            ' These guards read shared module state. TrnsRecsAR must hold more than five records
            ' and more than InCnt records, and the current Flds must be an SPL line.
            If TrnsRecsAR Is Nothing Then Exit Try

            If TrnsRecsAR.Count <= 5 Then Exit Try
            If TrnsRecsAR.Count <= InCnt Then Exit Try
            If Flds(0) <> "SPL" Then Exit Try

            Dim IsDefined As Boolean
            Dim SNDX() As String
            GetFldSNdxIfThere(sFld, pgmfACCNT, False, IsDefined, SNDX) 'Works for impF.acct and acct 1,2,3...SPL
            Dim myAccountName As String = sFld
            myAccountNdx = QBAPIV3Cl.GetAccountNdx(myAccountName,
                                                     True, "", True, "", -3, False, 0, True,
                                                     "", "", qbCommon.AccountRet, "true", False, False, False, False, False, pOutReason)
            ' GetAccountNdx fills qbCommon.AccountRet, and the type and full name are read from
            ' that object only when an index was found.
            If myAccountNdx > -1 Then
                If qbCommon.AccountRet Is Nothing Then
                    pOutReason = "Account found but Account Ret is nothing " & myAccountNdx
                    GoTo ExitFunction
                Else
                    pOutAccntType = qbCommon.AccountRet.AccountType
                    pOutAccntFN = qbCommon.AccountRet.FullyQualifiedName
                    strType = qbCommon.AccountRet.AccountType.ToString
                End If
            End If
        Catch ex As Exception
            pOutReason = "Get 1st SPL Accnt Type Err=" & Err.Number & " " & ex.Message
            ' The inner exception message is appended because it often carries the real cause of a
            ' failed lookup.
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Stop
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
ExitFunction:
        ' Success and failure paths both pass through this debug line, so each call leaves one
        ' trace entry.
        fnDebug("Get 1st SPL Accnt Type Exit " & strType & " " & pOutReason, 5, False, True, True, False, "")
        Return strType
    End Function

    ''' <summary>
    ''' Returns the item name from the split fields. When chkUseAccntForInvItem is checked, the
    ''' account field is used instead, except for lines whose EXTRA field is AUTOSTAX, which keep
    ''' the item field.
    ''' </summary>
    Public Function GetInvItem(pFlds() As String, pNdxAR() As Short, Optional pUCase As Boolean = False, Optional ByRef pOutIsDefined As Boolean = False, Optional ByRef pOutReason As String = "") As String
        Dim tItmName As String = ""
        Dim pgmItem As Short = pgmfInvItem
        pOutIsDefined = False
        pOutReason = ""
        Dim FldMX1 As Short = pgmfEXTRA
        Dim tempEXTRA As String = ""
        ' EXTRA is read in upper case so that the AUTOSTAX comparison below does not depend on the
        ' case of the input.
        GetFldIfThere(tempEXTRA, FldMX1, pFlds, pNdxAR, True, 0, B4, 1, " ", True, False, "")
        If tempEXTRA <> "AUTOSTAX" AndAlso FormMain.chkUseAccntForInvItem.Checked Then pgmItem = pgmfACCNT
        GetFldIfThere(tItmName, pgmItem, pFlds, pNdxAR, pUCase, 0,
                      pOutIsDefined, 1, " ", True, False, pOutReason)

        Return tItmName

    End Function

    Public Function doDeleteINI(Optional pAskFor As Boolean = True, Optional pClose As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        If pAskFor Then
            FormMain.lblMsg.Text = "Config deleting all of the settings." & vbCrLf & "This will require closing of the app" & vbCrLf & vbCrLf & "DELETE THE SETTINGS AND CLOSE?"
            fnDebug(FormMain.lblMsg.Text, 5, False, True, True, False, "")
            ' Any answer other than Yes skips both the deletion and the close, and the function
            ' returns False.
            retB = MsgBox(FormMain.lblMsg.Text, vbYesNo)
            If retB <> vbYes Then GoTo ExitFunction
        End If
        fnDebug("Deleting Settings", 5, False, True, True, False, "")
        ' The trailing wildcard removes every file in ProdPath whose name starts with
        ' IIFImporter.ini, not only the exact file.
        For Each foundFile As String In Directory.GetFiles(OSCommon.ProdPath, "IIFImporter.ini*")
            TheFFN = foundFile
            fnDebug("Deleting " & TheFFN, 5, False, True, True, False, "")
            Kill(TheFFN)
        Next
        If pClose Then CloseEnd("")
        doDeleteINI = True
ExitFunction:
        fnDebug("do Delete INI Exit " & doDeleteINI & " " & pOutReason, 5, False, True, True, False, "")
        Return doDeleteINI
    End Function

    ''' <summary>
    ''' Exactly one set of controls is visible at a time. The connect menu and manage button show
    ''' while disconnected, and the disconnect menu shows while connected.
    ''' </summary>
    Public Sub QBSetConnDiscButtons(pConnected As Boolean)
        FormMain.mnuConnectToQB.Visible = Not (pConnected) 'True works
        FormMain.cmdManageConnection.Visible = Not (pConnected) 'True works
        FormMain.mnuDisconnectFromQB.Visible = pConnected 'True works
    End Sub

End Module

    'IIF Importer as of 20200316
    Module aaaUnique

        Public ProductDBEndDate As DateTime
        Public ProductDBPhoneEndDate As DateTime
        Public ProductDBUpdatesEndDate As DateTime

        Public ProductDBStatus As String = ""

        Public Const ProgramBase As String = "IIFImporter"
        Public Const ProgramSuffix As String = ""
        ''' <summary>
        ''' Program is ProgramBase followed by ProgramSuffix, so with the empty suffix it equals
        ''' ProgramBase.
        ''' </summary>
        Public Const Program As String = ProgramBase & ProgramSuffix
        Public Const TheProgram As String = "IIFImporter"
        Public Const Product As String = "IIFImporter"
        Public Const TheProduct As String = "IIFImporter"
        ' product info (the ProductID number is passed in the URL)
        Public LorveTorProductID As String = "260"
        Public AaaTeXSSLURL As String = "https://www.lorvetor.com/ZenCart/"
        Public Const GrandFatherDate As DateTime = #9/1/1990#
        Public Const GuidGen As String = "{8EEBAAE8-9CF5-435a-BC1F-221E62938AAB}"
        Public Const ProdID As String = "IIFOE1"  'QB version 100% must exactly match same as on Server OE
        Public Const ProdRenewalNo As Integer = 276
        Public Const LorveTorProductIdOE As String = "280" 'product listing ID, same as OE product key
        Public Const LorveTorProductIdDT As String = "260" 'product listing ID
        Public Const OAuth2AppNo As Short = 1
        Public Const TheAppNo As Short = 1

    End Module
