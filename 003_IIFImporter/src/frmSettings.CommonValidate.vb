' Checks the transaction-type replacement rows on the settings form before work continues, and
' routes form closing through a shared unload handler. When replacement is switched on, the "was"
' and "to" combo box arrays are read as parallel rows, and a row fails if its from and to types
' match or if its from type repeats in a later row. Failures set the out reason, can be reported,
' and make the function return False.
Partial Friend Class frmSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the Try block reaches its end; any failure leaves the default False,
    ''' with the reason in pOutReason.
    ''' </summary>
    Public Function CommonValidate(Optional ByRef pReportErr As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        'common validate exit says if OK to continue
        CommonM.retB = 0 'flag as not returning a pReason
        pOutReason = ""

        Try


            Dim xlI As Integer, xlI2 As Integer
            Dim xlW As String, xlT As String
            If chkReplaceTransTypes.Checked = True Then
                xlT = CStr(cboTrnsTypeWas.Count)
                ' Row i pairs cboTrnsTypeWas(i) with cboTrnsTypeTo(i), so the "to" array needs at
                ' least as many entries.
                For xlI = 0 To cboTrnsTypeWas.Count - 1


                    xlW = cboTrnsTypeWas(xlI).Text
                    ' Rows with an empty from type are skipped.
                    If Len(xlW) > 0 Then
                        xlT = cboTrnsTypeTo(xlI).Text
                        If xlW = xlT Then
                            CommonM.Msg = "from/to trns type are the same " & cboTrnsTypeWas(xlI).Text
                            pOutReason = CommonM.Msg
                            If pReportErr Then ErrLogHandling.DoErrorsNoReturn(CommonM.Msg, "ERROR" & vbTab & vbTab & vbTab & CommonM.Msg, "YES to continue, NO to terminate", vbYesNo, 7, True, False, True, True)
                            ' The jump skips the success assignment, so the result stays False.
                            GoTo CommonExit
                        Else
                            ' Only later rows are compared, so each pair is checked once; from
                            ' types "BILL" in rows 0 and 2 fail when xlI=0 and xlI2=2.
                            For xlI2 = xlI + 1 To cboTrnsTypeWas.Count - 1
                                'see if more than on map into the same from
                                xlT = cboTrnsTypeWas(xlI2).Text
                                If Len(xlT) > 0 Then
                                    If xlW = xlT Then
                                        CommonM.Msg = "Mutliple trns type are the same " & xlT
                                        pOutReason = CommonM.Msg
                                        If pReportErr Then ErrLogHandling.DoErrorsNoReturn(CommonM.Msg, "ERROR" & vbTab & vbTab & vbTab & CommonM.Msg, "YES to continue, NO to terminate", vbYesNo, 7, True, False, True, True)
                                        GoTo CommonExit
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
            End If


            ' Also reached when replacement is unchecked, since no rows are checked then.
            CommonValidate = True

        Catch ex As Exception
            CommonM.Ern = Err.Number
            CommonM.Erd = ex.Message
            pOutReason = "Common validate exit (settings) Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim exStackTrace As String = Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CStr(CommonM.InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)

        End Try
' Success, validation failure and exception paths all end here and are logged.
CommonExit:
        CommonM.fnDebug("Common validate exit (settings) " & CStr(CommonValidate) & " " & pOutReason, 5, False, True, True, False, "")

        Return CommonValidate
    End Function
    Private Sub frmSettings_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The local copy is written back after the unload call, so the close is cancelled only if
        ' Cancel is True at that point.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason


        'Cleanup
        CommonM.FormQueryUnload(Me, UnloadMode, Cancel)

        eventArgs.Cancel = Cancel
    End Sub
End Class
