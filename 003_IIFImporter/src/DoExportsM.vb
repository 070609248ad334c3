' Exports the chart of accounts to a delimited file. DoExportAccounts queries every account
' through the QBAPIV3Cl account query and keeps the list and the current record in the shared
' qbCommon state. For each account it passes the fields to Copy2Fld, joins Flds into one line and
' collects the lines in a list, which WriteFile writes only after the loop ends. LabelUpdate
' reports progress on the main form's message label while the loop runs, and the global bStop flag
' is checked before the query and before each account.
Option Explicit On

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports System.Xml.Serialization
Imports System.Net.Security
Imports System.Math

Imports System.Web.HttpUtility
Partial Module DoExportsM


    ''' <summary>
    ''' Emptied with ReDim to -1 at the start of each export, so header names from an earlier run
    ''' are not carried over.
    ''' </summary>
    Public HdrUserFldNamesAR() As String

    Public RecsAllLO As List(Of String)
    ''' <summary>
    ''' Shows pText on pLabel and always on FormMainDelExp.lblMsg as well. Logged messages skip
    ''' fnDebug.
    ''' </summary>
    Private Sub LabelUpdate(ByVal pText As String, Optional ByVal pLabel As Label = Nothing,
                            Optional ByVal pDoFNDebug As Boolean = True,
                            Optional ByVal pLogIt As Boolean = False, Optional ByVal pDebugLevel As Integer = 5)

        If pLabel Is Nothing Then pLabel = FormMainDelExp.lblMsg
        ' Empty text returns before anything else, so neither label changes and nothing is logged
        ' or traced.
        If pText = "" Then Exit Sub
        pLabel.Text = pText
        ' Refresh repaints the label at once, so progress shows during the long export loop, which
        ' runs on the same thread.
        pLabel.Refresh()
        FormMainDelExp.lblMsg.Text = pText
        FormMainDelExp.lblMsg.Refresh()
        ' Logged messages are written with an INFO prefix and three tabs, then the method returns,
        ' so pDoFNDebug and pDebugLevel have no effect for them.
        If pLogIt Then
            WriteLog("INFO" & vbTab & vbTab & vbTab & pText)
            Exit Sub
        End If
        If Not pDoFNDebug Then Exit Sub
        fnDebug(pText, pDebugLevel)


    End Sub

    Function DoExportAccounts(Optional ByVal pDLM As String = ",", Optional ByVal pFromCreateDateTime As Date = #12:00:00 AM#, Optional ByVal pFromModDate As Date = #12:00:00 AM#,
                              Optional ByVal pDoStartingWith As String = "",
                              Optional ByVal pReasonDlm As String = "|",
                              Optional ByRef pOutReason As String = "") As Object
        Dim lRetc As Boolean
        Dim lLineCount As Long
        Dim lOutStr As String
        Dim lRecsLO As New List(Of String)

        Dim lOldNewId As String
        Dim lFld2 As String
        Dim lFld As String
        Dim lDataFlds As String()

        ' DoingTrns supplies the "Account" wording for the labels and trace lines, and it is also
        ' the value of the ExportType column.
        qbCommon.DoingTrns = "Account"
        Try
            fnDebug("Do Export " & qbCommon.DoingTrns & "s Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith)
            fldptr = 0
            ReDim HdrUserFldNamesAR(-1)
            ' Stopping here or inside the loop jumps to DoExit past WriteFile, so a stopped run
            ' writes no file and returns False.
            If bStop Then
                LabelUpdate(qbCommon.DoingTrns & " Export Stopped")
                GoTo DoExit
            End If
            LabelUpdate(qbCommon.DoingTrns & " Export Started - query " & AccntAP)


            qbCommon.AccountRetList = BRIRORO.QBAPIV3Cl.QBAPIAccountQuerySub("", "", Nothing, Nothing, Nothing, Nothing, Nothing, "", "", False, True, Nothing, "true", pOutReason)
            ' A null or empty result prefixes the reason and returns False without writing a file.
            If qbCommon.AccountRetList Is Nothing OrElse qbCommon.AccountRetList.Count = 0 Then
                pOutReason = "No Accountes returned " & pOutReason
                GoTo DoExit
            End If

            ' HdrFlds is resized to 501 entries, indexes 0 to 500, before any record is copied.
            ReDim HdrFlds(500)

            LabelUpdate("Process " & qbCommon.DoingTrns & " from " & AccntAP)

            Dim lLiEn As List(Of Intuit.Ipp.Data.Account).Enumerator = qbCommon.AccountRetList.GetEnumerator

            While lLiEn.MoveNext = True
                ' The current account is kept in shared qbCommon state rather than a local
                ' variable.
                qbCommon.AccountRet = lLiEn.Current

                If bStop Then
                    LabelUpdate(qbCommon.DoingTrns & " Export Stopped")
                    GoTo DoExit
                End If

                lLineCount = lLineCount + 1
                If pDoExport Then

                    ' The first column of each record is the export type. Its lOutStr is not added
                    ' to pOutReason.
                    Copy2Fld(qbCommon.DoingTrns, "ExportType", -3, lDataFlds, , True, True, , lOutStr)

                    lFld = "ID"
                    lFld2 = qbCommon.AccountRet.Id
                    lOldNewId = lFld2

                    Copy2Fld(lFld2, lFld, -3, lDataFlds, , True, , , lOutStr)
                    pOutReason &= lOutStr & pReasonDlm

                    lFld = "Active"
                    ' Active is turned into a string by implicit conversion, which Option Explicit
                    ' alone allows.
                    lFld2 = qbCommon.AccountRet.Active

                    Copy2Fld(lFld2, lFld, -3, lDataFlds, , True, , , lOutStr)
                    pOutReason &= lOutStr & pReasonDlm

                    lFld = "Name"
                    lFld2 = qbCommon.AccountRet.Name

                    Copy2Fld(lFld2, lFld, -3, lDataFlds, , True, , , lOutStr)
                    pOutReason &= lOutStr & pReasonDlm

                    lFld = "AccountAlias"
                    ' When an optional reference is missing, Copy2Fld still receives an empty
                    ' value, so the column keeps its place in every record, but nothing is added
                    ' to pOutReason. An account with all twelve fields set adds twelve delimited
                    ' segments, and one with no alias and no description adds ten.
                    If qbCommon.AccountRet.AccountAlias Is Nothing Then
                        Copy2Fld("", lFld, -3, lDataFlds, "", True, False, False, lOutStr)
                    Else
                        lFld2 = qbCommon.AccountRet.AccountAlias

                        Copy2Fld(lFld2, lFld, -3, lDataFlds, , True, , , lOutStr)
                        pOutReason &= lOutStr & pReasonDlm
                    End If

                    lFld = "AccountType"
                    ' AccountType is an enum, so ToString writes its member name.
                    lFld2 = qbCommon.AccountRet.AccountType.ToString

                    Copy2Fld(lFld2, lFld, -3, lDataFlds, , True, , , lOutStr)
                    pOutReason &= lOutStr & pReasonDlm

                    lFld = "AccountSubType"
                    lFld2 = qbCommon.AccountRet.AccountSubType

                    Copy2Fld(lFld2, lFld, -3, lDataFlds, , True, , , lOutStr)
                    pOutReason &= lOutStr & pReasonDlm

                    lFld = "AcctNum"
                    If qbCommon.AccountRet.AcctNum Is Nothing Then
                        Copy2Fld("", lFld, -3, lDataFlds, "", True, , , lOutStr)
                    Else
                        lFld2 = qbCommon.AccountRet.AcctNum

                        Copy2Fld(lFld2, lFld, -3, lDataFlds, , True, , , lOutStr)
                        pOutReason &= lOutStr & pReasonDlm
                    End If

                    lFld = "BankNum"
                    If qbCommon.AccountRet.BankNum Is Nothing Then
                        Copy2Fld("", lFld, -3, lDataFlds, "", True, False, False, lOutStr)
                    Else
                        lFld2 = qbCommon.AccountRet.BankNum

                        Copy2Fld(lFld2, lFld, -3, lDataFlds, , True, , , lOutStr)
                        pOutReason &= lOutStr & pReasonDlm
                    End If

                    lFld = "Classification"
                    ' Classification and CurrentBalance are checked through their Specified flags
                    ' rather than against Nothing. An unset flag gives an empty column even if the
                    ' value field holds a default.
                    If Not qbCommon.AccountRet.ClassificationSpecified Then
                        Copy2Fld("", lFld, -3, lDataFlds, "", True, , , lOutStr)
                    Else
                        lFld2 = qbCommon.AccountRet.Classification.ToString

                        Copy2Fld(lFld2, lFld, -3, lDataFlds, , True, , , lOutStr)
                        pOutReason &= lOutStr & pReasonDlm
                    End If

                    lFld = "CurrencyRef"
                    If qbCommon.AccountRet.CurrencyRef Is Nothing Then
                        Copy2Fld("", lFld, -3, lDataFlds, "", True, , , lOutStr)
                    Else
                        ' Only the currency reference's name is exported, not its id.
                        lFld2 = qbCommon.AccountRet.CurrencyRef.name

                        Copy2Fld(lFld2, lFld, -3, lDataFlds, , True, , , lOutStr)
                        pOutReason &= lOutStr & pReasonDlm
                    End If

                    lFld = "CurrentBalance"
                    If Not qbCommon.AccountRet.CurrentBalanceSpecified Then
                        Copy2Fld("", lFld, -3, lDataFlds, "", True, , , lOutStr)
                    Else
                        lFld2 = qbCommon.AccountRet.CurrentBalance

                        Copy2Fld(lFld2, lFld, -3, lDataFlds, , True, , , lOutStr)
                        pOutReason &= lOutStr & pReasonDlm
                    End If

                    lFld = "Description"
                    If qbCommon.AccountRet.Description Is Nothing Then
                        Copy2Fld("", lFld, -3, lDataFlds, "", True, , , lOutStr)
                    Else
                        lFld2 = qbCommon.AccountRet.Description.ToString

                        Copy2Fld(lFld2, lFld, -3, lDataFlds, , True, , , lOutStr)
                        pOutReason &= lOutStr & pReasonDlm
                    End If

                    ' One output line per account, built by joining Flds with pDLM.
                    lRecsLO.Add(Join(Flds, pDLM))
                ElseIf pDoDelete Then

                End If

            End While

            If pDoExport Then
                ' The file's success flag becomes the function's return value, so True means the
                ' records were written.
                lRetc = WriteFile(lRecsLO, ",", False, pOutReason)
            End If


        Catch ex As Exception
            ' The error number and message are kept in the module-level Ern and Erd as well as in
            ' pOutReason.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Do Export Payment Method Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then

                pOutReason &= " " & ex.InnerException.Message

            End If
            Dim lStack As String
            lStack = Right(ex.StackTrace, 10)
            ' When MyTesting is set, execution breaks into the debugger before the error is
            ' reported.
            If MyTesting Then Stop

            ' DoErrorsNoReturn shows the error with a Yes/No prompt to continue or terminate.
            ' Control then falls through to DoExit with lRetc still False.
            Call DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

        End Try




DoExit:

        ' The exit trace reports the outcome, the accumulated reason and how many lines were
        ' built.
        fnDebug("Do Export Payment Method Exit " & lRetc & " " & pOutReason & " Count=" & If(lRecsLO Is Nothing, "None", lRecsLO.Count))
        Return lRetc

    End Function


End Module
