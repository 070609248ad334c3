''' <summary>
''' Switches the active online company: to a company named by the caller, to the next one of the
''' companies file or of the connected list, or to the one picked in cboCompanyCurr.
''' </summary>
Module MultipleQBCompaniesB

    ''' <summary>
    ''' Changes the active company. The target is pCompanyName (or the company of pRealmID) when
    ''' given; else, with pNext, the next row of the companies file while one is being run, or the
    ''' company after the open one in cboCompanyCurr; else the company picked in cboCompanyCurr.
    ''' The open company is closed and, with pOpen, the target is connected. With pRestart the
    ''' program starts again for the target company (the same command line and /Company=) and this
    ''' copy ends. Returns True when the target company is open (or was already), False with
    ''' pOutReason otherwise.
    ''' </summary>
    Public Function DoChangeCompany(Optional ByVal pNext As Boolean = False, Optional ByVal pDataFn As String = "",
                                    Optional ByVal pOpen As Boolean = True, Optional ByVal pRestart As Boolean = False,
                                    Optional ByVal pCompanyName As String = "", Optional ByVal pRealmID As String = "",
                                    Optional ByRef pOutReason As String = "") As Boolean
        Dim Target As String = Trim(pCompanyName)
        Dim TargetRealm As String = Trim(pRealmID)
        Dim i As Integer
        pOutReason = ""
        Try
            fnDebug("Do Change Company Entered Next=" & pNext & " Co=" & pCompanyName & " Realm=" & pRealmID & " Restart=" & pRestart & " Open=" & QBOpened & " Curr=" & QBCompanyName, 5, False, True, True, False, "")

            If Target = "" AndAlso TargetRealm <> "" AndAlso CompaniesQBCodeAR IsNot Nothing Then
                i = Array.IndexOf(CompaniesQBCodeAR, TargetRealm)
                If i >= 0 Then Target = CompaniesQBFFNAR(i)
            End If
            If Target = "" AndAlso TargetRealm <> "" AndAlso Oauth2Profiles IsNot Nothing Then
                For Each pf As Oauth2Profile In Oauth2Profiles
                    If pf.Realmid = TargetRealm Then Target = pf.CompanyName : Exit For
                Next
            End If

            If Target = "" AndAlso pNext Then
                If (DoingCompanies OrElse CompaniesNdx > 0) AndAlso CompaniesQBFFNAR IsNot Nothing Then
                    ' The next row of the companies file; the blank rows and the trailing slot are
                    ' passed over.
                    i = Math.Max(ThisCompaniesNdx + 1, 0)
                    Do While i < CompaniesNdx AndAlso CompaniesQBFFNAR(i) = ""
                        i += 1
                    Loop
                    If i >= CompaniesNdx Then
                        pOutReason = "No more companies in the companies file"
                        GoTo ExitFunction
                    End If
                    ThisCompaniesNdx = i
                    Target = CompaniesQBFFNAR(i)
                    If CompaniesQBCodeAR IsNot Nothing AndAlso i < CompaniesQBCodeAR.Length Then TargetRealm = CompaniesQBCodeAR(i)
                Else
                    With FormMain.cboCompanyCurr
                        If .Items.Count < 2 Then
                            pOutReason = "Only one company is connected"
                            GoTo ExitFunction
                        End If
                        For i = 0 To .Items.Count - 1
                            If UCase(.Items(i).ToString) = UCase(QBCompanyName) Then Exit For
                        Next
                        ' From the open company to the one after it, back to the first after the last.
                        If i >= .Items.Count Then i = -1
                        Target = .Items((i + 1) Mod .Items.Count).ToString
                    End With
                End If
            End If

            If Target = "" Then Target = Trim(FormMain.cboCompanyCurr.Text)
            If Target = "" Then
                pOutReason = "No company to change to"
                GoTo ExitFunction
            End If

            If QBOpened AndAlso UCase(Target) = UCase(QBCompanyName) Then
                DoChangeCompany = True
                pOutReason = "Company " & Target & " already open"
                GoTo ExitFunction
            End If

            WriteLog("INFO" & vbTab & vbTab & vbTab & "Changing company from " & QBCompanyName & " to " & Target)
            FormMain.lblMsg.Text = "Changing company to " & Target : FormMain.lblMsg.Refresh()

            If pRestart Then
                ' The new copy gets this run's command line without its own company or realm,
                ' and the target company, unquoted: Mono's Command() gives a quoted argument back
                ' wrapped whole in quotes, which no longer reads as a switch.
                Dim Args As New List(Of String)
                For Each a As String In Split(Trim(Command()), "/")
                    Dim au As String = UCase(Trim(a))
                    If au = "" OrElse au.StartsWith("COMPANY=") OrElse au.StartsWith("REALMID=") Then Continue For
                    Args.Add(Trim(a))
                Next
                Args.Add("Company=" & Target)
                Dim ExeFFn As String = IO.Path.Combine(My.Application.Info.DirectoryPath, My.Application.Info.AssemblyName & ".exe")
                Dim ShellCmd As String = """" & ExeFFn & """ /" & Join(Args.ToArray, " /")
                fnDebug("Do Change Company restarting " & ShellCmd, 5, False, True, True, False, "")
                QBClose(False, "", "")
                Shell(ShellCmd, AppWinStyle.NormalFocus, False, -1)
                CloseEnd("")
                DoChangeCompany = True
                GoTo ExitFunction
            End If

            If QBOpened Then QBClose(False, "", pOutReason)
            ' The profile choice (manageProfile) picks the company by these.
            QBCompanySelectedFromForm = Target
            DoThisQBCompanyName = Target
            DoThisRealmID = TargetRealm
            MainComplete = False
            FormMain.cboCompanyCurr.Text = Target
            MainComplete = True

            If Not pOpen Then
                DoChangeCompany = True
                GoTo ExitFunction
            End If

            If Not QBOpenIt(False, False, False, False, pOutReason) Then
                pOutReason = "Unable to open company " & Target & " " & pOutReason
                GoTo ExitFunction
            End If
            If UCase(QBCompanyName) <> UCase(Target) AndAlso QBCompanyName <> "" Then
                pOutReason = "Opened company " & QBCompanyName & " is not " & Target
            End If
            FormMain.Text = OrigCaption & " " & pvLevelsAR(Math.Max(thisPV, 0)) & " Edition " & QBCompanyName
            FormMain.cboCompanyCurr.Text = QBCompanyName
            DoChangeCompany = QBOpened

        Catch ex As Exception
            pOutReason = "Do Change Company Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
ExitFunction:
        fnDebug("Do Change Company Exit " & DoChangeCompany & " " & pOutReason & " Comp=" & QBCompanyName, 5, False, True, True, False, "")
    End Function

    ''' <summary>
    ''' Swaps to the company pFn of the companies file for folder monitoring, without a restart.
    ''' Returns True when that company is open.
    ''' </summary>
    Public Function DoMultiCompaniesSwap(ByVal pFn As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim Ndx As Integer = -1
        Dim Realm As String = ""
        If CompaniesQBFFNAR IsNot Nothing Then
            For i As Integer = 0 To CompaniesNdx - 1
                If UCase(CompaniesQBFFNAR(i)) = UCase(pFn) Then Ndx = i : Exit For
            Next
        End If
        If Ndx >= 0 Then
            ThisCompaniesNdx = Ndx
            If CompaniesQBCodeAR IsNot Nothing AndAlso Ndx < CompaniesQBCodeAR.Length Then Realm = CompaniesQBCodeAR(Ndx)
        End If
        DoMultiCompaniesSwap = DoChangeCompany(False, "", True, False, pFn, Realm, pOutReason)
        fnDebug("Do Multi Companies Swap Exit " & DoMultiCompaniesSwap & " " & pFn & " " & pOutReason, 5, False, True, True, False, "")
    End Function

End Module
