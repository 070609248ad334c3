' Cleans imported text and reshapes transaction records. RemoveSpecChar strips characters chosen
' on FormMain and returns the cleaned string. It removes literal comma-separated strings first,
' then comma-separated character codes, then every "Â". DoCustomization walks tab-separated
' records in order: the !TRNS and !SPL header lines fix the AMOUNT and DOCNUM positions and the
' columns of a DataTable, TRNS lines are held, and SPL lines fill the table. Each ENDTRNS then
' regroups the held splits by DOCNUM into one TRNS block per group. Both functions report problems
' through pOutReason and shared globals such as WhereAT, Ern and Erd.
Imports System.Reflection
Imports Intuit.Ipp.Data
Imports BRIRORO.BRIRORO

Partial Module CommonM

    '==================================
    Public Function RemoveSpecChar(ByVal pS As String, Optional ByRef pOutReason As String = "") As String

        Dim RS As String
        Dim Tm As String

        ' Null or blank input comes back unchanged, before the form fields are read.
        If pS Is Nothing OrElse Trim(pS) = "" Then Return pS
        Try

            ' The trimmed settings are written back to the form boxes, so each call also
            ' normalises what the user sees.
            FormMain.txtFileCharactersToRemove.Text = Trim(FormMain.txtFileCharactersToRemove.Text)
            FormMain.txtFileASCIICodesToRemove.Text = Trim(FormMain.txtFileASCIICodesToRemove.Text)

            If FormMain.txtFileCharactersToRemove.Text <> "" Then
                ' Each comma-separated entry is removed as a literal substring; for example the
                ' setting "ab,#" turns "ab#c" into "c".
                Dim vAR() As String = FormMain.txtFileCharactersToRemove.Text.Split(",")
                If vAR.Length > 0 Then

                    For I As Int32 = 0 To vAR.Length - 1
                        pS = Replace(pS, vAR(I), "")
                    Next
                End If
            End If

            If FormMain.txtFileASCIICodesToRemove.Text <> "" Then
                Dim vAR() As String = Split(FormMain.txtFileASCIICodesToRemove.Text, ",")
                For vI As Int32 = 0 To vAR.Length - 1
                    ' Scans from the end so that deleting a character does not shift positions not
                    ' yet visited. Each entry is compared numerically with Asc of the character,
                    ' so "44" removes every comma and "1,234" becomes "1234". A non-numeric entry
                    ' makes the comparison throw, which the Catch block handles.
                    For i As Int32 = pS.Length To 1 Step -1
                        If Asc(Mid(pS, i, 1)) = vAR(vI) Then
                            pS = Mid(pS, 1, i - 1) & Mid(pS, i + 1)
                        End If
                    Next i
                Next vI
            End If

            Dim iX As Int32 = 0
            ' Any remaining "Â" characters are removed regardless of the form settings.
            iX = pS.IndexOf("Â")
            If iX >= 0 Then
                pS = pS.Replace("Â", "")
                iX = iX
            End If

            Tm = Tm & RS & NL

        Catch ex As Exception
            ' On failure the error goes into the shared Ern and Erd values and is reported through
            ' DoErrorsNoReturn with a Yes/No prompt; pS is still returned with whatever removals
            ' had completed.
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Remove Spec Char Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim st As String = Microsoft.VisualBasic.Right(ex.StackTrace, 20)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                             "YES to continue, NO to terminate",
                             MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

Done:
        Return pS

    End Function
End Module
Module CustomFields
    ''' <summary>
    ''' Returns Nothing, which as a Boolean result is False, and leaves its arguments untouched.
    ''' </summary>
    Public Function DEAddSub(ByRef pObj As Object, ByRef pCFAR() As String,
                                  Optional ByRef pOutReason As String = "") As Boolean
Done:
        Return Nothing
    End Function

End Module
Module Customizations
    ''' <summary>
    ''' Set True once DoCustomization has produced output; nothing here resets it.
    ''' </summary>
    Public CustomizationDataInAllRecs As Boolean
    '=======================================================
    Public Function DoCustomization(pRecsAR() As String, ByRef pOutTrnsRecsAR() As String, Optional ByRef pOutReason As String = "") As Boolean
        ' vTblI is the DOCNUM position and vAmtNdx the AMOUNT position; both stay set for all
        ' later records, so the header lines must come before the data lines.
        Dim vTblI As Int32
        Dim vAmtNdx As Int32
        Dim vAItem As String
        Dim vAmt As String
        Dim vFLD As String = ""
        Dim vLastDOCNUM As String = ""
        pOutReason = ""
        ' retB is a shared flag, reset here on every call.
        retB = 0 'set to 6 if process record is to be skipped
        pOutTrnsRecsAR = Nothing
        Dim newOutputRecsList As New List(Of String)
        Dim newTRNSList As New List(Of String)
        Dim newTRNS As String = ""
        Dim newTRNSAR() As String = Nothing
        Dim Item As String = ""
        Dim amt As Decimal = 0.00 'do convert
        Dim GroupTotal As Decimal = 0.00
        ' DT collects the SPL lines of the current transaction; its columns come from the !SPL
        ' header.
        Dim DT As New DataTable

        Try
            ' WhereAT is updated at each stage so the Catch message shows how far processing got.
            WhereAT = "Do Customization Start "

            For Ix = 0 To pRecsAR.Length - 1
                Dim pRec As String = pRecsAR(Ix)
                ' Blank lines and lines beginning with four copies of t are dropped from the
                ' output entirely.
                If pRec = "" OrElse pRec.StartsWith(t & t & t & t) Then Continue For 'memo, we skip
                WhereAT = "Do Customization Rec "
                Dim recAR() As String = pRec.Split(vbTab)

                If pRec.StartsWith("!") Then
                    If pRec.StartsWith("!TRNS") Then
                        'for this we will count on the excel template to make a header row so we don't have to do it here
                        WhereAT = "Do Customization !TRNS "
                        ' The AMOUNT position taken from the !TRNS header is used to read TRNS
                        ' fields, SPL lines and table rows alike.
                        vAmtNdx = Array.IndexOf(recAR, "AMOUNT")
                        Array.IndexOf(recAR, "DATE")
                        Array.IndexOf(recAR, "NAME")
                        Array.IndexOf(recAR, "ACCNT")
                        newOutputRecsList.Add(pRec)

                    ElseIf pRec.StartsWith("!SPL") Then
                        WhereAT = "Do Customization !SPL "
                        newOutputRecsList.Add(pRec)
                        vTblI = Array.IndexOf(recAR, "DOCNUM")
                        ' Position 0 holds the !SPL tag itself, so DOCNUM must be at 1 or later;
                        ' otherwise the run stops with False and no output.
                        If vTblI < 1 Then 'must have a doc number - used to test for next rec
                            pOutReason = "SPL missing DOCNUM field "
                            GoTo DoneErr
                        End If
                        ' Every header field becomes a string column; a repeated name, or a second
                        ' !SPL header, makes Columns.Add throw into the Catch block.
                        For Each vFLD In recAR
                            DT.Columns.Add(vFLD, GetType(String))
                        Next
                    End If

                Else
                    If pRec.StartsWith("TRNS") Then
                        WhereAT = "Do Customization Trns "
                        ' The latest TRNS line is kept both as text and split into fields so its
                        ' amount can be rewritten for each group.
                        newTRNS = pRec
                        newTRNSList.Add(newTRNS)
                        newTRNSAR = newTRNS.Split(vbTab)
                    ElseIf pRec.StartsWith("SPL") Then
                        WhereAT = "Do Customization SPL "
                        vAmt = recAR(vAmtNdx)
                        Dim decAmt As Decimal
                        If Decimal.TryParse(vAmt, decAmt) = False Then 'we will always log these
                            pOutReason = "Customization SPL has an invalid amount - not numeric " & vAmt & " Row=" & Ix
                            ' retB is reset to 0 at entry, so an invalid amount here ends the run
                            ' unless retB has been set to 6.
                            If retB <> 6 Then GoTo DoneErr
                        Else
                            amt += decAmt
                        End If
                        vLastDOCNUM = recAR(vTblI)
                        If vLastDOCNUM = "" Then vLastDOCNUM = "------"
                        ' The row takes the fields in header order; a line with more fields than
                        ' columns throws.
                        DT.Rows.Add(recAR)
                    ElseIf pRec.StartsWith("ENDTRNS") Then
                        WhereAT = "Do Customization ENDTRNS "
                        ' Only rows with a non-empty TRNSTYPE are kept, sorted by DOCNUM so equal
                        ' document numbers sit together; the !SPL header must have a TRNSTYPE
                        ' column.
                        Dim DRA() As DataRow = DT.Select("TRNSTYPE <> ''", "DOCNUM")
                        Dim DRx As Int32 = 0
                        'now we are going to do some grouping in the data so that we provide consistent trns and spl lines for each trns
                        'and accumulate the amount in the trns record
                        Dim oldDOCNUM = ""
                        For Each DR As DataRow In DRA
                            WhereAT = "Do Customization ENDTRNS myDRPtr=" & DRx
                            DRx += 1
                            vAItem = ""
                            vLastDOCNUM = DR.ItemArray(vTblI)
                            If vLastDOCNUM = "" Then vLastDOCNUM = "------"
                            ' When DOCNUM changes, the previous group is closed: the TRNS amount
                            ' becomes the negated group total, the block and an ENDTRNS line go to
                            ' output, and a new block starts with the same TRNS line. Example:
                            ' splits 100 and 50 for DOCNUM 7 give a TRNS amount of -150. A TRNS
                            ' line must have been seen first, or newTRNSAR is Nothing.
                            If oldDOCNUM <> vLastDOCNUM AndAlso oldDOCNUM <> "" Then
                                newTRNSAR(vAmtNdx) = -GroupTotal.ToString(FormatAmt)
                                newTRNSList(0) = Join(newTRNSAR, vbTab)
                                GroupTotal = 0.00
                                newOutputRecsList.AddRange(newTRNSList)
                                newOutputRecsList.Add("ENDTRNS")
                                newTRNSList.Clear()
                                newTRNSList.Add(Join(newTRNSAR, vbTab))
                            End If
                            Dim decAmt As Decimal
                            If Decimal.TryParse(DR.ItemArray(vAmtNdx), decAmt) Then
                                GroupTotal += decAmt
                            Else
                                pOutReason = "Customization SPL amount is not numeric " & vAItem
                                GoTo DoneErr
                            End If
                            vAItem = ""
                            ' Rebuilds the SPL line from the row with a tab after each field, so
                            ' the rebuilt line ends with a tab.
                            For j = 0 To DR.ItemArray.Count - 1 'we are reconstructing the line we got from the dataset
                                vAItem &= DR(j) & vbTab
                            Next
                            newTRNSList.Add(vAItem)
                            oldDOCNUM = vLastDOCNUM 'grouping
                        Next
                        'last group, add our header here
                        WhereAT = "Do Customization ENDING =myDRPtr" & DRx
                        ' The ENDTRNS line itself closes the last group.
                        If newTRNSList.Count > 0 AndAlso Not newTRNSList.Last.StartsWith("ENDTRNS") Then newTRNSList.Add(pRec)
                        If newTRNSList.Count > 0 Then
                            ' With no kept rows the block is just TRNS and ENDTRNS, and the TRNS
                            ' amount is the negated zero total.
                            newTRNSAR(vAmtNdx) = -GroupTotal.ToString(FormatAmt)
                            newTRNSList(0) = Join(newTRNSAR, vbTab)
                            newOutputRecsList.AddRange(newTRNSList)
                            newTRNSList.Clear()
                        End If
                        ' Clearing the rows and the total readies the table for the next
                        ' transaction while keeping its columns.
                        DT.Rows.Clear()
                        GroupTotal = 0.00

                    End If
                End If

            Next Ix

            WhereAT = "Do Customization DONE"

            ' Only a non-empty output yields True; otherwise the result stays False and
            ' pOutTrnsRecsAR stays Nothing.
            If newOutputRecsList IsNot Nothing AndAlso newOutputRecsList.Count > 0 Then
                pOutTrnsRecsAR = newOutputRecsList.ToArray  'set pointer to our new array
                DoCustomization = True
                CustomizationDataInAllRecs = True 'appending customization data to each rec
            End If

        Catch ex As Exception
            ' The reason includes the stage in WhereAT and the stack trace; the result is False
            ' because it is only set True after the loop.
            pOutReason = "Do Customization Err=" & Err.Number & " " & ex.Message & " Where=" & WhereAT
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If ex.StackTrace IsNot Nothing Then pOutReason &= " " & ex.StackTrace
            If MyTesting Then Stop
        End Try
' Reached by normal completion, after the Catch block and by the GoTo DoneErr exits; each path
' logs the result and reason through fnDebug.
DoneErr:
        Dim OutAddToReason = ""
        If pOutTrnsRecsAR IsNot Nothing Then OutAddToReason = " Cnt=" & pOutTrnsRecsAR.Length
        fnDebug("Do Customization Exit " & DoCustomization & " " & pOutReason, 5, False, True, True, False, "")

        Return DoCustomization
    End Function

End Module
