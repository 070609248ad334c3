' Builds in-memory lookups for an importer of QuickBooks interchange files and tidies name text.
' GetAccounts reads Chart.iif into the parallel qbCommon.AccntAR and AccntNumAR arrays, using the
' shared aNdx as the next free slot. GetItemFromAR resolves an item name against the cached
' QBAPIV3Cl item arrays, querying QuickBooks through qbCommon.aQBCom when asked. NameConform and
' RemoveExtraWhiteSpaces are standalone string helpers, and RemoveExtraWhiteSpaces overwrites the
' shared CommonM.iFlds that GetAccounts reads.
Imports System.Data.SqlClient
Imports DevDefined.OAuth.Storage.Basic
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Newtonsoft.Json
Imports BRIRORO

Partial Module aIIFImporterM

    Sub GetAccounts()
        Dim fldNdx, LineOfText, ChartFFn As Object
        Dim iRowCnt As Integer
        Dim acctNumNdx As Integer

        CommonM.fnDebug("Get Accounts Entered ", 5, False, True, True, False, "")

        ' Both arrays are sized to aNdx plus ten slots, and without Preserve any earlier contents
        ' are cleared; new accounts are written starting at the current aNdx.
        ReDim qbCommon.AccntAR(aNdx + 10)
        ReDim qbCommon.AccntNumAR(aNdx + 10)
        ChartFFn = qbPth & "Chart.iif"
        ' A missing folder or a missing file both show the same critical message, and End stops
        ' the whole application rather than just this routine.
        If Not My.Computer.FileSystem.DirectoryExists(qbPth) Then
            CommonM.Msg = "Account iif file " & ChartFFn & " not found"
            CommonM.fnDebug(CommonM.Msg, 5, False, True, True, False, "")
            CommonM.retB = MsgBox(CommonM.Msg, MsgBoxStyle.Critical, "IIFImporter")
            End
        End If
        If Not My.Computer.FileSystem.FileExists(ChartFFn) Then
            CommonM.Msg = "Account iif file " & ChartFFn & " not found"
            CommonM.fnDebug(CommonM.Msg, 5, False, True, True, False, "")
            CommonM.retB = MsgBox(CommonM.Msg, MsgBoxStyle.Critical, "IIFImporter")
            End
        End If
        FileOpen(7, qbPth & "Chart.iif", OpenMode.Input, OpenAccess.Default)
        Do While Not EOF(7)
            If sRecordHasNoCR Then

            End If
            LineOfText = LineInput(7)
            iRowCnt = iRowCnt + 1
            ' A line still holding line feeds had no carriage return and is split on line feeds. The
            ' user is asked whether to continue, and the routine stops reading the file.
            If InStr(LineOfText, vbLf) <> 0 Then
                sRecordHasNoCR = True
                sRecordAR = Split(LineOfText, vbLf)
                iRecMax = UBound(sRecordAR)
                ' iRecNdx is shared state that wraps back to the first piece once it passes the
                ' last one.
                If iRecNdx > iRecMax Then
                    iRecNdx = 0
                End If
                LineOfText = sRecordAR(iRecNdx)
                iRecNdx = iRecNdx + 1
                CommonM.Msg = "There is no cr (chr(13)) in the record"
                ' Whatever the user answers, the file is then closed and the routine returns,
                ' keeping only the accounts read before this line.
                ErrLogHandling.DoErrorsNoReturnStd(CommonM.Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
                FileClose(7)
                Exit Sub
            End If
            CommonM.ParseIt(LineOfText, CommonM.Flds, vbTab, True, 30, True, 0, "")
            ' The "!ACCNT" header row names the columns, and the position of ACCNUM is kept for
            ' the data rows; for example, a header of !ACCNT, NAME, ACCNTTYPE, ACCNUM gives
            ' acctNumNdx 3. The scan starts at 1 because field 0 is the row tag.
            If CommonM.Flds(0) = "!ACCNT" Then
                For fldNdx = 1 To CommonM.iFlds
                    If CommonM.Flds(fldNdx) = "ACCNUM" Then
                        acctNumNdx = fldNdx
                        Exit For
                    End If
                Next
            ElseIf CommonM.Flds(0) = "ACCNT" Then
                ' With no ACCNUM header seen, acctNumNdx is still 0, so the first ACCNT row ends
                ' the program.
                If acctNumNdx = 0 Then
                    CommonM.Msg = "ACCNUM column not found in " & ChartFFn
                    CommonM.fnDebug(CommonM.Msg, 5, False, True, True, False, "")
                    CommonM.retB = MsgBox(CommonM.Msg, MsgBoxStyle.Critical, "IIFImporter")
                    End
                End If
                ' The name array grows by ten once the index reaches its upper bound; for example,
                ' aNdx 10 with UBound 10 resizes it to 20.
                If aNdx >= UBound(qbCommon.AccntAR) Then
                    ReDim Preserve qbCommon.AccntAR(aNdx + 10)
                End If
                ' The number array is resized on every row to aNdx plus ten, so it is never
                ' smaller than the name array and the same index addresses both.
                ReDim Preserve qbCommon.AccntNumAR(aNdx + 10)
                ' Field 1 holds the account name, which is stored in upper case, while the account
                ' number is stored as read.
                qbCommon.AccntAR(aNdx) = UCase(CommonM.Flds(1))
                qbCommon.AccntNumAR(aNdx) = CommonM.Flds(acctNumNdx)
                aNdx = aNdx + 1
            End If
        Loop
        FileClose(7)
    End Sub
    Function ItemDiscountAddSubIIF(ByRef pNdxAR As Short(),
                                   ByRef pFlds As Object,
                                   Optional ByRef pName As Object = "",
                                   Optional ByRef pParent As Object = "",
                                   Optional ByRef pp As Object = "",
                                   Optional ByRef pDesc As Object = "",
                                   Optional ByRef pPrice As Object = "",
                                   Optional ByRef pAccnt As Object = "") As Boolean
    End Function
    Function ItemDiscountModSubIIF(ByRef pNdxAR As Short(), ByRef pFlds As Object, ByRef pListID As Object, ByRef pEditSequence As Object) As Boolean
        Dim retBool As Boolean = False

        Return retBool
    End Function
    ''' <summary>
    ''' Returns True when the name resolves to an item, with pRetNdxOut set to its index in the
    ''' cached arrays and pItemObjOut set by the QuickBooks query. It returns False for a blank
    ''' name, a failed query, a name not cached when pDoQueryIfNotFound is off, or a runtime error,
    ''' and it reports a reason through pOutReason.
    ''' </summary>
    Function GetItemFromAR(ByRef pName As String,
                           ByRef pItemObjOut As Object,
                           Optional ByRef pRetNdxOut As Object = Nothing,
                           Optional ByRef pDoSubs As Boolean = False,
                           Optional ByRef pDoQueryIfNotFound As Boolean = True,
                           Optional ByRef pDoQueryIfFound As Boolean = True,
                           Optional ByRef pOutReason As String = "") As Boolean

        Dim iX As Integer
        Dim aItemIn As Intuit.Ipp.Data.Item
        Dim tItemType As Object
        Dim retBool As Boolean
        Dim nameX As String = pName
        Dim findMe As String
        Dim ItemListID() As String
        Dim ItemNdxOut As Integer
        ' Short item names are matched only when the caller asks for it or the main form's
        ' sub-items box is checked.
        Dim pConSubs As Boolean = (pDoSubs) OrElse FormMain.chkUseSubItems.Checked

        On Error GoTo Err_GetItemAction
        ' Outputs are reset first so that a False return never leaves a previous item's index,
        ' object or ListID behind.
        pRetNdxOut = -1
        ReDim ItemListID(1)
        qbCommon.ListID = ""
        pItemObjOut = Nothing
        ItemNdxOut = -33
        findMe = UCase(pName)
        CommonM.fnDebug("Get Item From AR Entered " & pName &
            " Do Query If Not Found" & CStr(pDoQueryIfNotFound), 5, False, True, True, False, "")
        If Trim(pName) = "" Then
            pOutReason = "Name is blank  on row=" & CommonM.InCntWorkingOn
            GoTo ErrorReturn
        End If

        ' Matching is case-insensitive against the full name and, with subs on, the short name.
        ' The first hit wins, and its ListID goes into qbCommon.ListID for later calls.
        For iX = 0 To QBAPIV3Cl.ItemXndx - 1
            If findMe = UCase(QBAPIV3Cl.ItemXFNAR(iX)) OrElse
                   (pConSubs AndAlso findMe = UCase(QBAPIV3Cl.ItemXNameAR(iX))) Then
                ItemNdxOut = iX
                ItemListID(0) = QBAPIV3Cl.ItemXIDAR(iX)
                qbCommon.ListID = ItemListID(0)
                If pDoQueryIfFound Then
                    With qbCommon.aQBCom
                        ' A found item is re-read from QuickBooks by its ListID rather than by its
                        ' name, filling pItemObjOut.
                        If Not .ItemQuerySub("", QBCommonCL.ENActiveStatus.asAll, "", "", "", "",
                                             CType(-9, ItemTypeEnum), "", ItemListID, "", False, True, 100, "",
                                             Nothing, Nothing, pItemObjOut, False, "", "", Nothing, True, "", "",
                                             CType(-4, QBCommonCL.ENMatchCriterion), True, CType(-5, ItemTypeEnum),
                                             "", "", Nothing, Nothing, Nothing, -33, Nothing, Nothing, False, 0,
                                             False, False, "", True, False, False, Nothing, False, False, "") Then
                            CommonM.Msg = "Get Item From AR Item Not found in QuickBooks item=" & nameX & " on row=" & CommonM.InCntWorkingOn & " aQB.ItemXndx=" & CStr(QBAPIV3Cl.ItemXndx)
                            ErrLogHandling.DoErrorsNoReturn(CommonM.Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & CommonM.Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                            ' ERRCANCEL is left in CommonM.retB for the caller, and the function
                            ' returns False.
                            CommonM.retB = ERRCANCEL
                            GoTo ExitGFIAR
                        End If
                    End With
                    GoTo QueryItem
                End If
                GoTo FoundItem
            End If
        Next
        ' A name not in the cache is queried from QuickBooks by name. On success it is added to
        ' the cached arrays and collection, and the index comes from QBAPIV3Cl.ThisItemNdx.
        If pDoQueryIfNotFound Then
            With qbCommon.aQBCom
                If Not .ItemQuerySub(pName, QBCommonCL.ENActiveStatus.asAll, "", "", "", "",
                                     CType(-9, ItemTypeEnum), "", Nothing, "", False, True, 100, "",
                                     Nothing, aItemIn, tItemType, False, "", "", Nothing, True, "", "",
                                     CType(-4, QBCommonCL.ENMatchCriterion), True, pItemObjOut,
                                     "", "", Nothing, Nothing, Nothing, -33, Nothing, Nothing, False, 0,
                                     False, False, "", True, False, False, Nothing, False, False, pOutReason) Then
                    CommonM.Msg = "Get Item From AR Item  Not found in QuickBooks item=" & nameX & " row=" & CommonM.InCntWorkingOn & vbNewLine & pOutReason
                    ErrLogHandling.DoErrorsNoReturn(CommonM.Msg, "ERROR" & vbTab & CommonM.Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                    CommonM.retB = ERRCANCEL
                    GoTo ExitGFIAR
                Else
                    If Not QBAPIV3Cl.AddItemToARandCollection(pName, aItemIn, CType(8, ItemTypeEnum), pItemObjOut, -9999, False, Nothing, False, pOutReason) Then
                        iX = iX
                    End If
                End If
            End With
            ItemNdxOut = QBAPIV3Cl.ThisItemNdx
        Else
            ' Without a query, a name not in the cache returns False with no error message.
            GoTo ExitGFIAR
        End If
' The found and queried paths share this success exit, and the failure paths jump past it with
' retBool still False.
QueryItem:
FoundItem:
        retBool = True
        pRetNdxOut = ItemNdxOut
ExitGFIAR:
ErrorReturn:
ExitGFIARDebug:
        CommonM.fnDebug("Get Item From AR exit " & CStr(retBool) & " " & pOutReason, 5, False, True, True, False, "")
        Return retBool
' The handler is reached only through On Error, because the normal path returns just above.
Err_GetItemAction:
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        CommonM.Msg = "Get Item From AR Err=" & CStr(CommonM.Ern) & " " & CommonM.Erd
        ' In testing mode the debugger halts, and Resume retries the line that failed.
        If CommonM.MyTesting Then
            Stop
            Resume
        End If
        pOutReason = CommonM.Msg
        ErrLogHandling.DoErrorsNoReturn(CommonM.Msg, "CRITICAL " & CommonM.Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        ' The function's own return variable is never assigned in this routine, so an error
        ' returns False.
        Return GetItemFromAR

    End Function
    ''' <summary>
    ''' Capitalizes the first letter after any run of space, period, hyphen, apostrophe or comma and
    ''' lowercases every other letter. For example, "o'BRIEN-smith jr." becomes "O'Brien-Smith Jr.",
    ''' and an empty name is returned unchanged.
    ''' </summary>
    Function NameConform(ByRef pName As Object) As String

        Dim forX As Integer
        Dim newName As Object
        Dim goodChar As Boolean
        Dim outNameTmp As String

        NameConform = pName

        CommonM.fnDebug("Name Conform function entered ", 5, False, True, True, False, "")

        newName = pName

        If Len(newName) <> 0 Then
            ' goodChar starts True, so leading separators are skipped and the first real character
            ' is uppercased.
            goodChar = True
            For forX = 1 To Len(newName)
                If goodChar Then
                    If Mid(newName, forX, 1) <> " " AndAlso
                       Mid(newName, forX, 1) <> "." AndAlso
                       Mid(newName, forX, 1) <> "-" AndAlso
                       Mid(newName, forX, 1) <> "'" AndAlso
                       Mid(newName, forX, 1) <> "," Then
                        goodChar = False
                        outNameTmp = newName
                        Mid(outNameTmp, forX, 1) = UCase(Mid(newName, forX, 1))
                        newName = outNameTmp
                    End If
                Else
                    If Mid(newName, forX, 1) = " " OrElse
                       Mid(newName, forX, 1) = "." OrElse
                       Mid(newName, forX, 1) = "-" OrElse
                       Mid(newName, forX, 1) = "'" OrElse
                       Mid(newName, forX, 1) = "," Then
                        goodChar = True
                    Else
                        goodChar = False
                        outNameTmp = newName
                        Mid(outNameTmp, forX, 1) = LCase(Mid(newName, forX, 1))
                        newName = outNameTmp
                    End If
                End If
            Next
            NameConform = newName
        End If

    End Function
    ''' <summary>
    ''' Tabs, carriage returns and line feeds become spaces, and the text is split on spaces with
    ''' the empty pieces dropped. Any run of whitespace therefore ends as one space; for example, "
    ''' A&lt;tab&gt;B   C " gives the pieces "", A, B, C, "" and returns "A B C".
    ''' </summary>
    Function RemoveExtraWhiteSpaces(ByRef pName As Object) As String
        Dim small As Object
        Dim forX As Integer
        Dim theBigName As String
        RemoveExtraWhiteSpaces = pName
        small = Split(Replace(Replace(Replace(Replace(Replace(pName, vbTab, " "), vbCr, " "), vbLf, " "), Space(3), Space(1)), Space(2), Space(1)), " ")
        ' This assignment overwrites the shared CommonM.iFlds, which GetAccounts uses as its field
        ' count, so it must not be called between parsing a line and reading its fields.
        CommonM.iFlds = UBound(small)
        theBigName = ""
        For forX = 0 To CommonM.iFlds
            If Len(small(forX)) > 0 Then
                theBigName = theBigName & small(forX) & " "
            End If
        Next
        theBigName = Trim(theBigName)
        RemoveExtraWhiteSpaces = theBigName
    End Function
End Module
