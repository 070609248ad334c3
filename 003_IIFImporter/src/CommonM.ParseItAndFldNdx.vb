Partial Module CommonM

    Public Sub RestartMe()
        Dim ipath As String
        ipath = My.Application.Info.DirectoryPath & IO.Path.DirectorySeparatorChar & My.Application.Info.AssemblyName & ".exe"
        fnDebug("Restart Me " & ipath, 5, False, True, True, False, "")
        If Right(LCase(ipath), 4) <> ".exe" Then
            ipath = ipath & ".exe"
        End If
        ' The new copy is started before CloseEnd is called.
        Shell(ipath, vbMinimizedFocus)
        CloseEnd("")
    End Sub


    ''' <summary>
    ''' Purpose is to Parse the string into array
    ''' </summary>
    ''' <param name="pS">String to be parsed</param>
    ''' <param name="pFlds">String Array to be returned</param>
    ''' <param name="pDLM">Delimiter to be used</param>
    ''' <param name="pStartNo">Start to place in Array (default = 0)</param>
    ''' <param name="pOkToRedim">Redim the Array if too small (default = true)</param>
    ''' <param name="pOutIFlds">(Optional) value only matters if OkToRedim = False, how many flds were found if Array not large enough</param>
    ''' <returns>True - Was able to parse into Array </returns>
    ''' <remarks></remarks> Extremely Fast and Efficient No Bells or Whistles
    Public Function ParseItPrev(pS As String, ByRef pFlds() As String, pDLM As String, Optional pStartNo As Integer = 0, Optional pOkToRedim As Boolean = True, Optional ByRef pOutIFlds As Short = 0) As Boolean
        ParseItPrev = False
        Dim ix As Integer
        Dim ixl As Integer
        Dim lRedimed As Boolean = False
        On Error GoTo ErrPoint
        WhereAT = "TestFld"
        ' If UBound raises error 13 while WhereAT is "TestFld", the handler sizes pFlds to 101
        ' slots and carries on at the next line.
        ix = UBound(pFlds)
        WhereAT = "Not TestFld"
        Dim iLast = UBound(pFlds)
        ' Every slot is cleared, even those before pStartNo, so no text from an earlier line is
        ' left behind.
        For ix = 0 To iLast
            pFlds(ix) = ""
        Next
        ix = 1
        ixl = 1
        iFlds = pStartNo
        Do Until ix = 0
            ' InStr is 1-based and returns 0 when no delimiter is left. For "a,b,c" this yields
            ' "a", "b", "c" in slots 0 to 2, and iFlds ends at 2, the index of the last field
            ' rather than a count.
            ix = InStr(ix, pS, pDLM)
            If ix = 0 Then
                ix = Len(pS) + 1
                Exit Do
            End If
            ' Splitting happens before quotes are handled, so a delimiter inside quotes still ends
            ' the field.
            pFlds(iFlds) = Trim(Mid$(pS, ixl, ix - ixl))
            If InStr(UCase(pFlds(iFlds)), "NET ") > 0 Then
                ix = ix
            End If
            If Left(pFlds(iFlds), 1) = """" Then
                ' For "say ""hi""" the leading quote is dropped, doubled quotes become single, and
                ' the trailing quote is cut, giving say "hi".
                pFlds(iFlds) = Trim(Replace(Mid(pFlds(iFlds), 2), DDQ, """"))    ' get rid of leading double quotes and  Find Triple Double Quotes
                If Right(pFlds(iFlds), 1) = """" Then
                    pFlds(iFlds) = Trim(Left(pFlds(iFlds), Len(pFlds(iFlds)) - 1))    ' get rid of trailing
                End If
            End If
            ixl = ix
            iFlds = iFlds + 1
            ixl = ix + 1
            ix = ix + 1
        Loop
        pFlds(iFlds) = Trim(Mid$(pS, ixl, ix - ixl))
        If Left(pFlds(iFlds), 1) = """" Then    ' parse off double quotes if necessary
            If InStr(UCase(pFlds(iFlds)), "NET ") > 0 Then
                ix = ix
            End If
            pFlds(iFlds) = Trim(Replace(Mid(pFlds(iFlds), 2), DDQ, """"))    ' get rid of leading double quotes and  Find Triple Double Quotes

            If Right(pFlds(iFlds), 1) = """" Then
                pFlds(iFlds) = Trim(Left(pFlds(iFlds), Len(pFlds(iFlds)) - 1))    ' get rid of trailing
            End If
        End If
        ' Returning here keeps the normal path out of ErrPoint. A reported error leaves the result
        ' False.
        Return True
ErrPoint:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Parse it err=" & Ern & " " & Erd
        If WhereAT = "TestFld" AndAlso Ern = 13 Then
            ReDim pFlds(100)
            Resume Next
        Else
            If Ern = 9 Then
                If pOkToRedim AndAlso Not lRedimed Then
                    lRedimed = True
                    ' The array grows by two slots only once per call, and Resume retries the
                    ' failing assignment. A second overflow is reported as an error.
                    ReDim Preserve pFlds(UBound(pFlds) + 2)
                    Resume
                End If
            End If
        End If
        ' In testing, execution stops in the debugger and then retries the failing line.
        If MyTesting Then
            Stop
            Resume
        Else
            DoErrorsNoReturnStd(Msg, Crit, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Purpose is to Parse the string into array
    ''' </summary>
    ''' <param name="pS">String to be parsed</param>
    ''' <param name="pFlds">String Array to be returned</param>
    ''' <param name="pDLM">Delimiter to be used</param>
    ''' <param name="pStartNo">Start to place in Array (default = 0)</param>
    ''' <param name="pOkToRedim">Redim the Array if too small (default = true)</param>
    ''' <returns>True - Was able to parse into Array </returns>
    ''' <remarks></remarks>
    Public Function ParseIt(ByRef pS As String, ByRef pFlds() As String, ByRef pDLM As String, Optional ByRef pOkToRedim As Boolean = True, Optional ByRef pRedimInit As Short = 30, Optional ByRef pTrim As Boolean = True, Optional ByRef pStartNo As Short = 0, Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Short
        Dim sFld As String
        Dim j As Short
        Dim s As String
        Dim lOk As Boolean
        Try
            ' ParseItPrev is used only when the module-level ParsingDlm is not a comma and is a
            ' tab, is empty, or ParseCSV is switched off. Every other case goes to ParseCSV. The
            ' test reads ParsingDlm, not pDLM.
            If ParsingDlm <> "," AndAlso (FormInternal.chkDontUseParseCSV.Checked OrElse ParsingDlm = vbTab OrElse ParsingDlm = "") Then
                lOk = ParseItPrev(pS, pFlds, pDLM, pStartNo, pOkToRedim)
            Else
                lOk = ParseCSV(pS, pFlds, pDLM, pOkToRedim, 90, True, pStartNo, 0, "")
            End If
            If lOk Then
                If FormMain.chkAcceptOnlyBeforeSpecChar.Checked Then
                    ' Each field keeps only the text before its first Chr(183), trimmed. Fields
                    ' without the marker stay as they are.
                    If InStr(pS, Chr("183")) > 0 Then
                        ' This covers the whole array, not just the fields this line filled.
                        j = pFlds.Length - 1
                        For i = 0 To j
                            sFld = pFlds(i)
                            For Each c As Char In pFlds(i)
                                s = c
                                j = InStr(sFld, Chr("183"))
                                If j > 0 Then
                                    sFld = Left(sFld, j - 1)
                                    pFlds(i) = sFld.Trim
                                End If
                            Next
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Parse it Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim LastPart As String = Right(ex.StackTrace, 20)
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, Crit & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
        Return lOk

    End Function

    Public Function GetFldSNdxIfThere(ByRef pTo As String, pNdx As Short, Optional pUCase As Boolean = False, Optional ByRef pOutIsDefined As Boolean = False, Optional ByRef pFlds() As String = Nothing) As Boolean
        If pFlds Is Nothing Then
            ' With no array given, fields are read from a copy of Flds.
            pFlds = Flds.Clone
        End If
        Return GetIfThere(pTo, sNdxAR, pNdx, pFlds, pUCase, 0, pOutIsDefined, True, True, "")
    End Function

    Public Function PutFldTNdxIfThere(pFrom As String, pNdx As Short, Optional ByRef pOutIsDefined As Boolean = False) As Boolean
        Return PutIfThere(pFrom, tNdxAR, pNdx, TrnsFlds, pOutIsDefined)
    End Function
    Public Function GetFldTrnsNdxIfThere(ByRef pTo As String, pNdx As Short, Optional pUCase As Boolean = False, Optional ByRef pOutIsDefined As Boolean = False) As Boolean
        Return GetIfThere(pTo, tNdxAR, pNdx, TrnsFlds, pUCase, 0, pOutIsDefined, True, True, "")
    End Function

    Public Function PutFldSNdxIfThere(pFrom As String, pNdx As Short, Optional ByRef pOutIsDefined As Boolean = False) As Boolean
        Return PutIfThere(pFrom, sNdxAR, pNdx, Flds, pOutIsDefined)
    End Function
    Public Function PutIfThere(pFrom As String, pNdxAR() As Short, pNdx As Short, pFlds() As String, Optional ByRef pOutIsDefined As Boolean = False) As Boolean
        ' A negative map entry means the field is not in this layout. Nothing is written and
        ' pOutIsDefined keeps its value.
        If pNdxAR(pNdx) < 0 Then
            Return False
        Else
            pOutIsDefined = True
            pFlds(pNdxAR(pNdx)) = pFrom
            Return True
        End If
    End Function
    Public Sub SplashSetCtl(pDat As String, Optional pLab As Label = Nothing)
        On Error GoTo ErrPoint
        ' When SplashSkipBol is set, no splash text is ever updated.
        If SplashSkipBol Then
            Exit Sub
        End If
        If pLab Is Nothing Then
            frmSplash.lblMsg.Text = pDat & " " & QBCompanyName
            frmSplash.lblQBCompany.Text = QBCompanyName
            frmSplash.lblMsg.Refresh()
        Else
            pLab.Text = pDat & " " & QBCompanyName
            pLab.Refresh()
        End If
        fnDebug("Splash Set Ctl Exit " & pDat, 5, False, True, True, False, "")
        Exit Sub
' Splash errors are only logged, never shown to the user.
ErrPoint:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Set Splash ErrX=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        fnDebug(Msg, 5, False, True, True, False, "")
    End Sub

End Module
