' Two export routines query QuickBooks Online through BRIRORO.QBAPIV3Cl, one for Classes and one
' for PaymentMethods, and turn each returned record into one delimited text row. Each field goes
' through Copy2Fld into module-level state (Flds, FldPtr, HdrFlds, HdrUserFldNamesAR, DoingTrns),
' and the row is built by joining Flds with pDLM. Rows collect in a local list, which is passed to
' WriteFile only when DoQueriesM.pDoExport is set. The shared bStop flag is checked before the
' query and before each record, and both routines share the same error handling and DoneExit
' logging path.
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Task = System.Threading.Tasks.Task
Imports System.Runtime.InteropServices


Partial Module DoExportsM

    ''' <summary>
    ''' Returns a Boolean boxed as Object that is True only when WriteFile ran and returned True.
    ''' pFromCreateDateTime, pFromModDate and pDoStartingWith appear only in the entry log line.
    ''' pOutReason is ByRef and collects one fldout text per field, each followed by pReasonDlm, so
    ''' three classes add twelve separators.
    ''' </summary>
    Function DoExportClasses(Optional ByVal pDLM As String = ",", Optional ByVal pFromCreateDateTime As Date = #12:00:00 AM#, Optional ByVal pFromModDate As Date = #12:00:00 AM#, Optional ByVal pDoStartingWith As String = "", Optional ByVal pReasonDlm As String = "|", Optional ByRef pOutReason As String = "") As Object
        Dim cnt As Integer = 0
        Dim lst As New List(Of String)
        Dim fldnm As String, fldvl As String
        Dim rtn As Boolean
        Dim xRet As List(Of Intuit.Ipp.Data.Class)
        Dim i As Integer
        Dim fldout As String

        Try
            ' DoingTrns is shared module state and is also written as the ExportType column value,
            ' so it must be set before the loop.
            DoingTrns = "Class"

            'NOTE COE Classes do not return a list of Lines

            FldPtr = 0
            HdrUserFldNamesAR = Nothing

            fnDebug("Do Export Cust Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith, 5, False, True, True, False, "")

            ' A stop requested before the query skips all work, leaves rtn False, and goes
            ' straight to the exit log.
            If bStop Then
                LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                GoTo DoneExit
            End If

            LabelUpdate(DoingTrns & " Export Started - query " & AccntAP, Nothing, True, False, 5)

            ' Queries all classes with an empty string, Nothing and False in every filter
            ' argument; pOutReason is passed along so the query can add its own reason text.
            xRet = BRIRORO.QBAPIV3Cl.QBAPIClassQuerySub("", Nothing, Nothing, "", Nothing, Nothing, Nothing, False, pOutReason)

            ' When nothing comes back, pOutReason is replaced, keeping any query reason after the
            ' prefix, and no file is written.
            If xRet Is Nothing OrElse xRet.Count = 0 Then
                pOutReason = "No Classes returned " & pOutReason
                GoTo DoneExit
            End If

            ' HdrFlds is reallocated with upper bound 500 only after a non-empty result.
            ReDim HdrFlds(500)

            LabelUpdate("Process " & DoingTrns & " from " & AccntAP, Nothing, True, False, 5)

            '---------------------------------
            For Each ClassRet In xRet
                If bStop Then
                    LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                    GoTo DoneExit
                End If
                i = i + 1
                If i = 11 Then
                    cnt = cnt
                End If
                ' The first column of every row is the export type name held in DoingTrns.
                Copy2Fld(DoingTrns, "ExportType", FieldTypes.enCasNC, Nothing, "", True, True, False, fldout)

                fldnm = "ID"
                fldvl = ClassRet.Id
                Copy2Fld(fldvl, fldnm, FieldTypes.enCasNC, Nothing, "", True, False, False, fldout)
                pOutReason &= fldout & pReasonDlm

                fldnm = "Active"
                fldvl = ClassRet.Active
                Copy2Fld(fldvl, fldnm, FieldTypes.enCasNC, Nothing, "", True, False, False, fldout)
                pOutReason &= fldout & pReasonDlm

                fldnm = "FullyQualifiedName"
                fldvl = ClassRet.FullyQualifiedName
                Copy2Fld(fldvl, fldnm, FieldTypes.enCasNC, Nothing, "", True, False, False, fldout)
                pOutReason &= fldout & pReasonDlm

                fldnm = "Name"
                fldvl = ClassRet.Name
                Copy2Fld(fldvl, fldnm, FieldTypes.enCasNC, Nothing, "", True, False, False, fldout)
                pOutReason &= fldout & pReasonDlm

                ' One output row per class, joined from the shared Flds array that the Copy2Fld
                ' calls above filled.
                lst.Add(Join(Flds, pDLM))

            Next 'For Each ClassRet

            ' The literal comma is passed to WriteFile; rtn stays False when exporting is switched
            ' off.
            If DoQueriesM.pDoExport Then rtn = WriteFile(lst, ",", False, pOutReason)


        Catch ex As Exception

            ' Ern and Erd keep the last error in module state for other code to read.
            Ern = Err.Number
            Erd = ex.Message

            pOutReason = "Do Export Cust Err=" & Err.Number & " " & ex.Message

            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Dim sStackTrace As String = Right(ex.StackTrace, 10)
            ' With MyTesting set, Stop breaks into an attached debugger before the error is
            ' reported.
            If MyTesting Then
                Stop
            End If
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
            '--------------------------------------------------------

        End Try

' Reached by normal completion, the stop and empty-result jumps, and after a caught exception.
DoneExit:

        Dim sCnt = "None"
        ' lst is created at declaration, so the count is always reported here; it is zero when no
        ' record was processed.
        If lst Is Nothing = False Then sCnt = lst.Count

        fnDebug("Do Export Cust Exit " & rtn & " " & pOutReason & " Count=" & sCnt, 5, False, True, True, False, "")
        Return rtn
    End Function


    ''' <summary>
    ''' Same flow and return rules as DoExportClasses, but for payment methods, exporting the Type
    ''' field instead of FullyQualifiedName.
    ''' </summary>
    Function DoExportPaymentmethods(Optional ByVal pDLM As String = ",", Optional ByVal pFromCreateDateTime As Date = #12:00:00 AM#, Optional ByVal pFromModDate As Date = #12:00:00 AM#, Optional ByVal pDoStartingWith As String = "", Optional ByVal pReasonDlm As String = "|", Optional ByRef pOutReason As String = "") As Object
        Dim cnt As Integer = 0
        Dim lst As New List(Of String)
        Dim fldnm As String, fldvl As String
        Dim rtn As Boolean
        Dim xRet As List(Of PaymentMethod)
        Dim i As Integer
        Dim fldout As String

        Try
            DoingTrns = "PaymentMethod"


            HdrUserFldNamesAR = Nothing
            'NOTE COE PaymentMethods do not return a list of Lines

            FldPtr = 0

            ' Unlike the class export, HdrFlds is reallocated before the stop check and the query,
            ' so it happens even when nothing is returned.
            ReDim HdrFlds(500)

            fnDebug("Do Export Payment Method Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith, 5, False, True, True, False, "")

            If bStop Then
                LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                GoTo DoneExit
            End If

            LabelUpdate(DoingTrns & " Export Started - query " & AccntAP, Nothing, True, False, 5)

            ' This query takes only the empty filter string, two Nothing arguments and pOutReason.
            xRet = BRIRORO.QBAPIV3Cl.QBAPIPaymentMethodQuerySub("", Nothing, Nothing, pOutReason)

            If xRet Is Nothing OrElse xRet.Count = 0 Then
                pOutReason = "No Paymentmethods returned " & pOutReason
                GoTo DoneExit
            End If

            LabelUpdate("Process " & DoingTrns & " from " & AccntAP, Nothing, True, False, 5)

            '---------------------------------
            For Each PaymentMethodRet In xRet
                ' FldPtr returns to 0 at the start of each payment method, in addition to the
                ' reset before the loop.
                FldPtr = 0
                If bStop Then
                    LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                    GoTo DoneExit
                End If
                i = i + 1
                If i = 11 Then
                    cnt = cnt
                End If
                Copy2Fld(DoingTrns, "ExportType", FieldTypes.enCasNC, Nothing, "", True, True, False, fldout)

                fldnm = "ID"
                fldvl = PaymentMethodRet.Id
                Copy2Fld(fldvl, fldnm, FieldTypes.enCasNC, Nothing, "", True, False, False, fldout)
                pOutReason &= fldout & pReasonDlm

                fldnm = "Active"
                fldvl = PaymentMethodRet.Active
                Copy2Fld(fldvl, fldnm, FieldTypes.enCasNC, Nothing, "", True, False, False, fldout)
                pOutReason &= fldout & pReasonDlm

                fldnm = "Name"
                fldvl = PaymentMethodRet.Name
                Copy2Fld(fldvl, fldnm, FieldTypes.enCasNC, Nothing, "", True, False, False, fldout)
                pOutReason &= fldout & pReasonDlm

                fldnm = "Type"
                ' Type is assigned to the String fldvl, so whatever value it holds becomes its
                ' string form in the row.
                fldvl = PaymentMethodRet.Type
                Copy2Fld(fldvl, fldnm, FieldTypes.enCasNC, Nothing, "", True, False, False, fldout)
                pOutReason &= fldout & pReasonDlm

                lst.Add(Join(Flds, pDLM))

            Next 'For Each PaymentMethodRet

            ' A payment-method file is written only when DoQueriesM.pDoExport is set; otherwise
            ' rtn remains False even when records were processed.
            If DoQueriesM.pDoExport Then rtn = WriteFile(lst, ",", False, pOutReason)


        Catch ex As Exception

            Ern = Err.Number
            Erd = ex.Message

            ' The error replaces any reason text gathered so far; the inner exception message is
            ' appended when there is one.
            pOutReason = "Do Export Payment Method Err=" & Err.Number & " " & ex.Message

            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Dim sStackTrace As String = Right(ex.StackTrace, 10)
            If MyTesting Then
                Stop
            End If
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
            '--------------------------------------------------------

        End Try

DoneExit:

        Dim sCnt = "None"
        If lst Is Nothing = False Then sCnt = lst.Count

        ' The exit log shows the final rtn, the full accumulated pOutReason and the number of rows
        ' built.
        fnDebug("Do Export Payment Method Exit " & rtn & " " & pOutReason & " Count=" & sCnt, 5, False, True, True, False, "")
        Return rtn
    End Function


End Module
