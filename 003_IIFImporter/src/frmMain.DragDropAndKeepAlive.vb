Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns PreDoIt's result only when chkDontDropDoIt is unchecked. Otherwise the files are
    ''' only listed and the result stays False.
    ''' </summary>
    Private Function DoDragDrop(ByVal e As System.Windows.Forms.DragEventArgs, Optional ByRef pOutReason As String = "") As Boolean
        DoDragDrop = Nothing
        Dim i As Integer
        Dim sPth As String = "", s As String
        Try
            pOutReason = ""
            retB = 0
            fnDebug("frmMain Drag Drop Entered cnt=" & MainDropDragCnt)
            MainDropDragCnt += 1
            WhereAT = "FDD Enter"
            If MainComplete = False Then pOutReason = "Main not complete" : Exit Try
            lblMsg.Text = "Processing "
            lblMsg.Refresh()
            e.Effect = DragDropEffects.Copy
            WhereAT = "FDD A1A1"
            fileNamesAR = e.Data.GetData(DataFormats.FileDrop)
            ' Dropped names in the program's own "\" form (Mono gives "/").
            If fileNamesAR IsNot Nothing Then fileNamesAR = fileNamesAR.Select(Function(f) f.Replace("/", "\")).ToArray()
            WhereAT = "FDD A1A1 111 "
            Msg = ""
            WhereAT = "FDD, 22222 FFFFF GGGG "
            If fileNamesAR Is Nothing Then
                WhereAT = "FDD, 22222 DDDD"
                pOutReason = "Filenames AR is nothing - no files were passed from the drag " 'This happens when the drop file is an Excel file
                fnDebug(pOutReason)
                lblMsg.Text = pOutReason
                Exit Try
            End If
            If MainDropDragInHere Then pOutReason = "Already in here" : Exit Try
            MainDropDragInHere = True
            WhereAT = "FDD, 22222 FFFFF GGGG 2222 "
            If fileNamesAR(0) = "" Then
                Msg &= " FilenamesAR(0) is blank "
                WhereAT = "FDD, 22222 EEEE"
            End If
            WhereAT = "FDD, 22222 FFFFF "
            If Msg <> "" Then 'Show that the file can't be dropped
                pOutReason = "Cannot drop image " & Msg
                lblMsg.Text = pOutReason
                DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason,
                                       "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7,
                                       False, False, True, True)
                Exit Try
            End If
            WhereAT = "FDD, 22222 ZZZZZ"
            lblNavigateFileName.Text = fileNamesAR(0)
            lblNavigateFileName.Refresh()
            lblMsg.Text = "Processing " & fileNamesAR(0)
            lblMsg.Refresh()
            fnDebug("main drag drop doing file=" & fileNamesAR(0)) 'Do the drag-drop
            filIIF.Items.Clear()

            'Now if someone opens up a file in Excel first, then it breaks.
            'In addition, if we care about the path...then what do we do about an image on the desktop, no selected path there
            'Set filIIF to that path
            sPth = fileNamesAR(0)
            ' Keeps the folder of the first file with its trailing backslash, e.g. "C:\a\b.iif"
            ' splits to {"C:","a","b.iif"}, the last part is blanked, and the join gives "C:\a\".
            sAR = sPth.Split("\")
            sAR(sAR.Length - 1) = ""
            Pth = Join(sAR, "\")
            filIIF.Path = Pth
            'put the file name list in filIIF
            i = 0
            filIIF.Items.Clear()
            For Each s In fileNamesAR
                ' Only bare names are listed, so every dropped file is taken to be in the first
                ' file's folder.
                filIIF.Items.Add(s.Split("\").Last)
                ' Selects every dropped file so all of them are picked up for import.
                filIIF.SetSelected(i, True)
                i += 1
            Next

            WhereAT = "FDD Done "
            ' The guard is cleared before the import starts, and again after the Try so every exit
            ' path resets it.
            MainDropDragInHere = False
            If FormSettingsBase.chkDontDropDoIt.Checked = False Then
                DoDragDrop = PreDoIt(pOutReason)
            Else
                lblMsg.Text = "Set to import file(s)=" & Join(fileNamesAR, " ")
            End If
        Catch ex As Exception
            pOutReason = "main Drag Drop Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                             "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7,
                             False, False, True, True)
        End Try
        s = " None" : If fileNamesAR IsNot Nothing Then s = Join(fileNamesAR, ",")
        ' Balances the increment at entry, including on error exits.
        MainDropDragCnt -= 1
        MainDropDragInHere = False
        fnDebug("Main drag drop exit " & DoDragDrop & ", Reason=" & pOutReason & " Cnt=" & MainDropDragCnt & " Files=" & s)
    End Function

    Private Sub frmMain_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        ' Without setting an effect here, Windows Forms shows the no-drop cursor and DragDrop
        ' never fires.
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub tmrKeepQBOAlive_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrKeepQBOAlive.Tick
        Dim s As String = ""
        ' Stops ticks from piling up while a slow refresh or the modal error box is open.
        tmrKeepQBOAlive.Enabled = False

        If DoingQBOE Then   'This timer Tick event only turns on if DoingQBOE is True, now make sure it is 
            If QBOpened Then    'QBOpened is set in OpenTheQBFile, which either tries already opened sessions before opening it
                ' DateDiff counts minute boundaries crossed, e.g. a setting of 30 refreshes only
                ' once 31 boundaries have passed.
                If DateDiff(DateInterval.Minute, QBOLastRefreshDate, Now) > (FormSettingsBase.nupOERefreshMax.Value) Then
                    If qbCommonOAuth2.TestIfRefreshRequired(False, "tmr Keep QBO Alive", s) = False Then 'Refresh
                        s = "Unable to keep " & AccntAP & " connection alive reason=" & s
                        DoErrorsNoReturn(s, "CRITICAL" & vbTab & vbTab & vbTab & s,
                                        "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7,
                                        False, False, True, True)
                    End If
                End If
            End If
        End If
        If DoingQBOE Then tmrKeepQBOAlive.Enabled = True    'Check of DoingQBO because I turn it off after it errors
    End Sub
End Class
