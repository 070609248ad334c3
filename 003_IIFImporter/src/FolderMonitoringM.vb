''' <summary>
''' Switches the active QB company to a named company file after checking it against the companies
''' list, which is loaded on first use. The name is matched case-insensitively against
''' CompaniesQBFFNAR, and the stored spelling is passed to MultipleQBCompaniesB.DoMultiCompaniesSwap
''' only when it differs from QBCompanyName. Every outcome, including the Catch, ends at
''' LeaveFunction, which logs the result and reason.
''' </summary>
Module FolderMonitoringM

    ''' <summary>Sees if the Multi-company file has been defined. If it has, switch QBs to it.</summary>
    ''' <param name="pFn">The 3 character (uppercase) QB Company file name</param>
    ''' <param name="pDoSWAP">Called by Monitoring, can cause errors do not do a restart on this error</param>
    ''' <remarks>copied from beta; have not monitor directories </remarks>
    Public Function DoMonitorMultiCompanies(ByRef pFn As String, Optional pDoSWAP As Boolean = True, Optional ByRef pOutReason As String = "") _
            As Boolean
        DoMonitorMultiCompanies = False
        Dim Fn As String = pFn
        ' The upper-cased copy makes the list search case-insensitive.
        Dim FnUC = UCase(Fn)

        Dim ndx As Integer
        Try
            fnDebug("Do Monitor Multi Companies enter " & QBCompanyName & " Fn=" & pFn)
            If pFn = "" Then
                pOutReason = "No company name to change to (DMMC)" : GoTo LeaveFunction
            End If

            FormMain.lblMsg.Text = "Changing company to " & pFn : FormMain.lblMsg.Refresh()
            retB = 0
            ' The companies file is loaded only while the list is Nothing; a failed load exits
            ' with the loader's reason.
            If CompaniesQBFFNAR Is Nothing Then
                If FileMapLoadCompaniesFile(False, pOutReason) = False Then GoTo LeaveFunction
            End If

            Dim lTheName As String = Fn
            ' The -99 sentinel marks "not found" until the search below sets it.
            ndx = -99
            ' The search needs both a non-empty list and DoingCompanies; otherwise it fails,
            ' prompting only when DoingCompanies is set.
            If CompaniesNdx > 0 AndAlso DoingCompanies Then
                fnDebug("Do Monitor Multi Companies by Code Comp=" & Fn & " my fmndx" & ndx)
                If ndx < 0 Then
                    For CompaniesCntr As Integer = 0 To CompaniesNdx - 1
                        ' Only the first CompaniesNdx entries are searched; for pFn "abc" and an
                        ' entry "ABC", Fn becomes "ABC" and ndx its index.
                        If FnUC = UCase(CompaniesQBFFNAR(CompaniesCntr)) Then
                            Fn = CompaniesQBFFNAR(CompaniesCntr) : ndx = CompaniesCntr : Exit For
                        End If
                    Next
                    fnDebug("Do Monitor Multi Companies by Code looked finished Comp=" & Fn & " my fmndx" & ndx)
                End If
            Else
                pOutReason = "Companies file not setup "
                If DoingCompanies Then DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, True)
                GoTo LeaveFunction
            End If

            fnDebug("Do Monitor Multi Companies by ByFFN Comp=" & Fn & " my fmndx" & ndx)
            If ndx < 0 Then
                pOutReason = "Company not found " & lTheName
                ' The prompt offers Cancel as well, unlike the other error prompts here.
                DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                GoTo LeaveFunction
            End If

            ' Already being on the company, in any case, counts as success with no swap; a failed
            ' swap exits with the swap's reason.
            If pDoSWAP AndAlso UCase(Fn) <> UCase(QBCompanyName) Then
                If MultipleQBCompaniesB.DoMultiCompaniesSwap(Fn, pOutReason) Then
                Else
                    GoTo LeaveFunction
                End If
            ElseIf (Not pDoSWAP) AndAlso UCase(Fn) <> UCase(QBCompanyName) Then
                pOutReason = "Companies file not setup (2)" : GoTo LeaveFunction
            End If
            DoMonitorMultiCompanies = True
        Catch ex As Exception
            pOutReason = "Do Monitor Multi Companies Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim StackTracePart As String = Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

LeaveFunction:
        fnDebug("Do Monitor Multi Companies exit " & DoMonitorMultiCompanies & " " & pOutReason & " Comp=" & QBCompanyName & " count=" & ndx)
    End Function

End Module
