' Queries every account through the Intuit API wrapper, turns each returned Account into one
' delimited row, and hands all rows to DoExportsM.WriteFile. The exporter shares state through
' module fields: qbCommon.DoingTrns names the record kind, qbCommon.AccountRet holds the account
' being copied, and FieldCopying fills the Flds array that each row is joined from. LabelUpdate
' shows progress on the main form. The shared bStop flag is checked before the query and before
' each account.
Imports Intuit.Ipp.Data
Imports System.Windows.Forms
Partial Module DoQueriesM
    Public pDoDelete As Boolean
    ''' <summary>
    ''' When False, the account loop still runs but builds no rows, so WriteFile receives an empty
    ''' list.
    ''' </summary>
    Public pDoExport As Boolean
    ''' <summary>
    ''' Shows progress text on a label and then either logs it or sends it to debug output. With no
    ''' label given, it falls back to the main form's lblMsg.
    ''' </summary>
    Private Sub LabelUpdate(pText As String, Optional pLabel As Label = Nothing, Optional pDoFNDebug As Boolean = True,
                            Optional pLogIt As Boolean = False, Optional pDebugLevel As Integer = 5)
        If pLabel Is Nothing Then pLabel = FromDeleteDT.FormMainDelExp.lblMsg
        ' Empty text returns before any label change, log line or debug output.
        If pText = "" Then Exit Sub
        pLabel.Text = pText
        pLabel.Refresh()
        ' The main form's label is also set, so it always shows the latest text even when another
        ' label was passed.
        FromDeleteDT.FormMainDelExp.lblMsg.Text = pText
        FromDeleteDT.FormMainDelExp.lblMsg.Refresh()
        ' pLogIt takes priority, so a message goes to the log or to fnDebug, never to both.
        If pLogIt Then
            ErrLogHandling.WriteLog("INFO" & vbTab & vbTab & vbTab & pText)
        ElseIf pDoFNDebug Then
            CommonM.fnDebug(pText, pDebugLevel)
        End If
    End Sub
    ''' <summary>
    ''' Returns the Boolean from WriteFile, boxed as Object, and False when stopped, empty or
    ''' failed. pOutReason is ByRef and gathers each copied field's xWkS text, joined by pReasonDlm.
    ''' </summary>
    Public Function DoQueryAccounts(Optional pDLM As String = ",", Optional pFromCreateDateTime As Date = Nothing, Optional pFromModDate As Date = Nothing,
                                  Optional pDoStartingWith As String = "", Optional pReasonDlm As String = "|", Optional ByRef pOutReason As String = "") As Object
        Dim xReturn As Boolean
        Dim xWkValue As String, xKey As String, xWkS As String
        Dim xOutList As New List(Of String)
        Try
            qbCommon.DoingTrns = "Account"
            ' Resets the field pointer and clears the header names before any Copy2Fld call, so
            ' this run starts from zero.
            FieldCopying.FldPtr = 0
            DoExportsM.HdrUserFldNamesAR = Nothing
            fnDebug("Do Query Payment Methods Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith)
            ' Exit Try skips WriteFile, so a stop before the query returns False.
            If aIIFImporterM.bStop Then
                LabelUpdate(qbCommon.DoingTrns & " Export Stopped")
                Exit Try
            End If
            LabelUpdate(qbCommon.DoingTrns & " Export Started - query " & AccntAP)
            Dim xRetClasses As List(Of Account) = BRIRORO.QBAPIV3Cl.QBAPIAccountQuerySub("", "", Nothing, Nothing, Nothing, Nothing, Nothing, "", "", False, True, Nothing, "true", pOutReason)
            ' pOutReason already holds any text set by the query, and the "No Accountes returned"
            ' prefix goes in front of it.
            If xRetClasses Is Nothing OrElse xRetClasses.Count = 0 Then
                pOutReason = "No Accountes returned " & pOutReason
                Exit Try
            End If
            ' Resizes HdrFlds to 501 slots (indexes 0 to 500).
            ReDim HdrFlds(500)
            LabelUpdate("Process " & qbCommon.DoingTrns & " from " & AccntAP)
            ' The loop variable is the shared qbCommon.AccountRet, so after the loop it still
            ' holds the last account.
            For Each qbCommon.AccountRet In xRetClasses
                If aIIFImporterM.bStop Then
                    LabelUpdate(qbCommon.DoingTrns & " Export Stopped")
                    Exit Try
                End If
                If pDoExport Then
                    ' The first column of every row is the record kind, here "Account".
                    FieldCopying.Copy2Fld(qbCommon.DoingTrns, "ExportType", -3, Nothing, "", True, True, False, xWkS)
                    xWkValue = "ID" : xKey = qbCommon.AccountRet.Id
                    FieldCopying.Copy2Fld(xKey, xWkValue, -3, Nothing, "", True, False, False, xWkS)
                    pOutReason &= xWkS & pReasonDlm
                    xWkValue = "Active" : xKey = qbCommon.AccountRet.Active
                    FieldCopying.Copy2Fld(xKey, xWkValue, -3, Nothing, "", True, False, False, xWkS)
                    pOutReason &= xWkS & pReasonDlm
                    xWkValue = "Name" : xKey = qbCommon.AccountRet.Name
                    FieldCopying.Copy2Fld(xKey, xWkValue, -3, Nothing, "", True, False, False, xWkS)
                    pOutReason &= xWkS & pReasonDlm
                    xWkValue = "AccountAlias"
                    ' A missing optional value still gets copied as an empty string, so later
                    ' columns keep their places. Nothing is added to pOutReason in that case. For
                    ' example, an account without an alias still gets an empty AccountAlias
                    ' column.
                    If qbCommon.AccountRet.AccountAlias Is Nothing Then
                        FieldCopying.Copy2Fld("", xWkValue, -3, Nothing, "", True, False, False, "")
                    Else
                        xKey = qbCommon.AccountRet.AccountAlias
                        FieldCopying.Copy2Fld(xKey, xWkValue, -3, Nothing, "", True, False, False, xWkS)
                        pOutReason &= xWkS & pReasonDlm
                    End If
                    ' ToString writes the enum member's name rather than its number.
                    xWkValue = "AccountType" : xKey = qbCommon.AccountRet.AccountType.ToString
                    FieldCopying.Copy2Fld(xKey, xWkValue, -3, Nothing, "", True, False, False, xWkS)
                    pOutReason &= xWkS & pReasonDlm
                    xWkValue = "AccountSubType" : xKey = qbCommon.AccountRet.AccountSubType
                    FieldCopying.Copy2Fld(xKey, xWkValue, -3, Nothing, "", True, False, False, xWkS)
                    pOutReason &= xWkS & pReasonDlm
                    xWkValue = "AcctNum"
                    If qbCommon.AccountRet.AcctNum Is Nothing Then
                        FieldCopying.Copy2Fld("", xWkValue, -3, Nothing, "", True, False, False, "")
                    Else
                        xKey = qbCommon.AccountRet.AcctNum
                        FieldCopying.Copy2Fld(xKey, xWkValue, -3, Nothing, "", True, False, False, xWkS)
                        pOutReason &= xWkS & pReasonDlm
                    End If
                    xWkValue = "BankNum"
                    If qbCommon.AccountRet.BankNum Is Nothing Then
                        FieldCopying.Copy2Fld("", xWkValue, -3, Nothing, "", True, False, False, "")
                    Else
                        xKey = qbCommon.AccountRet.BankNum
                        FieldCopying.Copy2Fld(xKey, xWkValue, -3, Nothing, "", True, False, False, xWkS)
                        pOutReason &= xWkS & pReasonDlm
                    End If
                    xWkValue = "Classification"
                    ' Classification and CurrentBalance are value types, so their Specified flags
                    ' mark whether a value is present instead of a Nothing test.
                    If qbCommon.AccountRet.ClassificationSpecified = False Then
                        FieldCopying.Copy2Fld("", xWkValue, -3, Nothing, "", True, False, False, "")
                    Else
                        xKey = qbCommon.AccountRet.Classification.ToString
                        FieldCopying.Copy2Fld(xKey, xWkValue, -3, Nothing, "", True, False, False, xWkS)
                        pOutReason &= xWkS & pReasonDlm
                    End If
                    xWkValue = "CurrencyRef"
                    If qbCommon.AccountRet.CurrencyRef Is Nothing Then
                        FieldCopying.Copy2Fld("", xWkValue, -3, Nothing, "", True, False, False, "")
                    Else
                        xKey = qbCommon.AccountRet.CurrencyRef.name
                        FieldCopying.Copy2Fld(xKey, xWkValue, -3, Nothing, "", True, False, False, xWkS)
                        pOutReason &= xWkS & pReasonDlm
                    End If

                    xWkValue = "CurrentBalance"
                    If qbCommon.AccountRet.CurrentBalanceSpecified = False Then
                        FieldCopying.Copy2Fld("", xWkValue, -3, Nothing, "", True, False, False, "")
                    Else
                        xKey = qbCommon.AccountRet.CurrentBalance
                        FieldCopying.Copy2Fld(xKey, xWkValue, -3, Nothing, "", True, False, False, xWkS)
                        pOutReason &= xWkS & pReasonDlm
                    End If
                    xWkValue = "Description"
                    If qbCommon.AccountRet.Description Is Nothing Then
                        FieldCopying.Copy2Fld("", xWkValue, -3, Nothing, "", True, False, False, "")
                    Else
                        xKey = qbCommon.AccountRet.Description.ToString
                        FieldCopying.Copy2Fld(xKey, xWkValue, -3, Nothing, "", True, False, False, xWkS)
                        pOutReason &= xWkS & pReasonDlm
                    End If
                    ' One row per account: the current Flds values joined with pDLM.
                    xOutList.Add(Join(Flds, pDLM))
                End If

            Next
            ' Runs even when xOutList is empty, and its result becomes the function's return
            ' value.
            xReturn = DoExportsM.WriteFile(xOutList, pDLM, False, pOutReason)
        Catch ex As Exception
            ' xReturn stays False on this path. The reason text adds the inner exception message
            ' when there is one.
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Do Query Payment Method Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            ' MyTesting stops in the debugger before the error handler is called.
            If MyTesting Then
                Debugger.Break()
            End If
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & aIIFImporterM.TheName & vbTab & pOutReason,
                             "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
LeaveHere:
        ' The exit debug line reports the row count, reusing xKey as text.
        xKey = "None"
        If xOutList IsNot Nothing Then xKey = xOutList.Count
        fnDebug("Do Query Payment Method Exit " & xReturn & " " & pOutReason & " Count=" & xKey)

        Return xReturn
    End Function

End Module
