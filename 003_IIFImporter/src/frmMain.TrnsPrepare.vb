' Normalizes the transaction type of the current TRNS record before import and returns True once
' it finishes. The value that GetIfThere leaves in Tr is saved to TrOrig. Blank, BANK, GEN and any
' type containing JOURNAL then become GENERAL JOURNAL, and the user's replacement pairs are
' applied. Types not listed in IIFTrnsTypesAR go to ReplacedUnknownTypeWith. Errors are reported
' through DoErrorsNoReturn and pOutReason.
Option Strict On
Option Explicit On

Imports System.Data.OleDb

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private Function TrnsPrepareSub(ByRef Tr As String, ByRef TrOrig As String,
                               Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer
        Dim NewTy As String = ""
        pOutReason = ""

        Try

            fnDebug("Trans Prepare Sub Entered " & Tr, 5, False, True, True, False, "")

            TrOrig = ""

            GetIfThere(Tr, tNdxAR, pgmfTRNSTYPE, TrnsFlds, Not chkDONTTrnsTypeCaps.Checked, 0, B5, True, True, "")

            ' TrOrig holds the type as read, before any mapping below changes Tr.
            TrOrig = Tr

            If Tr = "" Then
                NewTy = ReplacedUnknownTypeWith(pOutReason)
                If NewTy = "" Then
                    Tr = "GENERAL JOURNAL"
                Else
                    Tr = NewTy
                End If
            ElseIf Tr = "BANK" OrElse
              Tr.Contains("JOURNAL") OrElse Tr = "GEN" Then
                Tr = "GENERAL JOURNAL"
            End If

            If ReplaceIt Then
                ' Only the first matching pair applies, so pairs A to B and B to C turn an input A
                ' into B, not C.
                For i = 0 To repNdx - 1
                    If Tr = ReplaceFromAR(i) Then
                        Tr = ReplaceToAR(i)

                        Exit For

                    End If
                Next
            End If

            ' DEPOSIT is written back to both Flds and TrnsFlds, but only when the type column
            ' exists (index above -1).
            If Tr = "CASH REFUND" Then
                Tr = "DEPOSIT"

                If tNdxAR(pgmfTRNSTYPE) > -1 Then
                    Flds(tNdxAR(pgmfTRNSTYPE)) = Tr
                    TrnsFlds(tNdxAR(pgmfTRNSTYPE)) = Tr
                End If

            End If

            If Not IIFTrnsTypesAR.Contains(Tr) Then
                NewTy = ReplacedUnknownTypeWith(pOutReason)
                If NewTy = "" Then
                    ' On cancel TrnsPrepareSub stays False; otherwise an empty replacement keeps
                    ' the unknown type.
                    If retB = ERRCANCEL Then
                        Exit Try
                    End If
                Else
                    ' Unlike the CASH REFUND case, only Flds is updated here, not TrnsFlds.
                    Tr = NewTy

                    If tNdxAR(pgmfTRNSTYPE) > -1 Then
                        Flds(tNdxAR(pgmfTRNSTYPE)) = Tr
                    End If
                    FormSettings.chkReplaceTransTypesMakeSPLTrns.Checked = True

                End If
            End If

            ' Final fallback in case a replacement produced an empty type.
            If Tr = "" Then
                Tr = "GENERAL JOURNAL"
            End If

            TrnsPrepareSub = True

        Catch ex As Exception
            pOutReason = "Trns Prepare Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If

            If MyTesting Then
                Stop
            End If

            DoErrorsNoReturn(pOutReason,
                             "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate",
                             MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

        ' Runs on every path, including after an error.
        fnDebug("Trans Prepare Sub Exit " & CStr(TrnsPrepareSub) & " " & pOutReason, 5, False, True, True, False, "")

    End Function

End Class
