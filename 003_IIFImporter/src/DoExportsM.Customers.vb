' Builds a delimited text export of customer records fetched through
' QBAPIV3Cl.QBAPICustomerQuerySub, filtered by the creation and modification dates the caller
' passes. DoExportCust resets shared module state, queries once, and then works through each
' customer. For each one it issues a fixed sequence of Copy2Fld calls, one per customer property,
' and joins CommonM.Flds with pDLM into one row. Rows are collected in Flds and handed to
' WriteFile only when pDoExport is True. Per-field reasons are appended to the ByRef pOutReason,
' and the shared bStop flag is checked before the query and before each record so a run can be
' halted.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO
Imports BRIRORO
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.LinqExtender
Imports Newtonsoft.Json

Partial Module DoExportsM

    ''' <summary>
    ''' Returns bOK, a Boolean boxed as Object, which stays False when the run is stopped, no
    ''' customers come back, pDoExport is False or an exception is caught. The time-only default
    ''' #12:00:00 AM# is midnight on 1 January of year 1, the same value as Date.MinValue.
    ''' pOutReason is ByRef and is appended to throughout the loop, so any text the caller passes in
    ''' stays at the front.
    ''' </summary>
    Function DoExportCust(Optional pDLM As String = ",", Optional pFromCreateDateTime As Date = #12:00:00 AM#, Optional pFromModDate As Date = #12:00:00 AM#, Optional pDoStartingWith As String = "", Optional pReasonDlm As String = "|", Optional pDoExport As Boolean = True, Optional ByRef pOutReason As String = "") As Object
        Dim bOK As Boolean
        Dim RecNum As Integer
        Dim RecCount As Integer = 0
        Dim Fld As String
        Dim FldName As String
        ' One joined row per exported customer, in the order the query returned them; the whole
        ' list goes to WriteFile after the loop.
        Dim Flds As New List(Of String)
        ' CustomerRetList is module-level, not local. It is replaced here, so if the query below
        ' throws, the list holds no customers from an earlier call.
        CustomerRetList = New List(Of Customer)
        ' Receives each field's reason from Copy2Fld. It starts as Nothing, which concatenates as
        ' an empty string, and this code never clears it between fields.
        Dim checkReason As String 'for s sub
        Try
            ' DoingTrns, FldPtr and HdrUserFldNamesAR are shared module state. They are set here,
            ' before any Copy2Fld call, so values left by an earlier export are not reused.
            DoingTrns = "Customers"
            FldPtr = 0
            HdrUserFldNamesAR = Nothing
            fnDebug("Do Export Cust Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith & " Export=" & pDoExport, 5, False, True, True, False, "")
            ' A stop requested before the query skips everything, including the service call, and
            ' returns False.
            If bStop Then
                LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                GoTo xit
            End If
            LabelUpdate(DoingTrns & " Export Started - query " & AccntAP, Nothing, True, False, 5)
            ' Only the two date arguments and pOutReason come from the caller; every other
            ' argument is a fixed empty string, Nothing, zero, False or Date.MinValue. pOutReason
            ' is ByRef, so text the query writes there is kept and, on an empty result, gets the
            ' prefix below.
            CustomerRetList = QBAPIV3Cl.QBAPICustomerQuerySub("", Nothing, Nothing, "", "", "", 0, pFromCreateDateTime, pFromModDate, False, False, Date.MinValue, pOutReason)
            ' Nothing and an empty list are handled the same way: the reason is prefixed, Flds
            ' stays empty and no file is written.
            If CustomerRetList Is Nothing OrElse CustomerRetList.Count = 0 Then
                pOutReason = "No customers returned " & pOutReason
                GoTo xit
            End If
            ' Sizes the shared header array to 501 slots, indices 0 to 500, once per run rather
            ' than once per customer.
            ReDim HdrFlds(500)
            LabelUpdate("Process " & DoingTrns & " from " & AccntAP, Nothing, True, False, 5)
            For Each CustomerRet In CustomerRetList
                ' A stop in mid-loop jumps past WriteFile. Rows already in Flds are counted in the
                ' exit log but never written, and the result is False.
                If bStop Then
                    LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                    GoTo xit
                End If
                ' Counts records from 1 in query order.
                RecNum += 1
                If RecNum = 11 Then
                    RecCount = RecCount
                End If

                ' Issued first for every record, and the only call here with True as its seventh
                ' argument; its reason is not appended to pOutReason.
                Copy2Fld("Customer", "ExportType", -3, Nothing, "", True, True, False, checkReason)  'Need 2 elements to make UDF  "HdrFlds(0)
                'Action to perform Add or Modify or ""=export all -ish
                FldName = ""
                ' Each field follows the same pattern: clear FldName, set the column name in Fld,
                ' load the value, call Copy2Fld, then append checkReason plus pReasonDlm. The
                ' delimiter is appended even when checkReason is empty. With pReasonDlm "|", a
                ' customer with no email, phone or addresses still adds 14 "|" characters, one per
                ' unconditional field, and up to 36 when every nested value is present.
                Fld = "ID" 'Does not matter if first element is changed later
                FldName = CustomerRet.Id
                Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                pOutReason = pOutReason & checkReason & pReasonDlm

                FldName = ""
                Fld = "Active" 'Does not matter if second element is changed later
                ' Option Strict is Off, so a non-String property assigned to the String FldName is
                ' converted implicitly rather than failing to compile.
                FldName = CustomerRet.Active
                Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                pOutReason = pOutReason & checkReason & pReasonDlm

                FldName = ""
                Fld = "DisplayName" 'Does not matter if third element is changed later
                FldName = CustomerRet.DisplayName
                Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                pOutReason = pOutReason & checkReason & pReasonDlm

                FldName = ""
                Fld = "FamilyName" 'Does not matter if third element is changed later
                FldName = CustomerRet.FamilyName
                Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                pOutReason = pOutReason & checkReason & pReasonDlm

                FldName = ""
                Fld = "GivenName" 'Does not matter if third element is changed later
                FldName = CustomerRet.GivenName
                Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                pOutReason = pOutReason & checkReason & pReasonDlm

                FldName = ""
                Fld = "Title" 'Does not matter if third element is changed later
                FldName = CustomerRet.Title
                Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                pOutReason = pOutReason & checkReason & pReasonDlm

                FldName = ""
                Fld = "MiddleName" 'Does not matter if third element is changed later
                FldName = CustomerRet.MiddleName
                Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                pOutReason = pOutReason & checkReason & pReasonDlm

                FldName = ""
                Fld = "Suffix" 'Does not matter if third element is changed later
                FldName = CustomerRet.Suffix
                Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                pOutReason = pOutReason & checkReason & pReasonDlm

                FldName = ""
                Fld = "PrintOnCheckName" 'Does not matter if third element is changed later
                FldName = CustomerRet.PrintOnCheckName
                Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                pOutReason = pOutReason & checkReason & pReasonDlm

                FldName = ""
                Fld = "PrimaryEmailAddr" 'Does not matter if third element is changed later
                ' Nested objects can be Nothing, so the parent is checked before Address is read.
                ' When it is absent, Copy2Fld still gets an empty value, so the field keeps its
                ' place in the call sequence, and nothing is appended to pOutReason for it.
                If CustomerRet.PrimaryEmailAddr Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.PrimaryEmailAddr.Address
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "PrimaryPhone" 'Does not matter if third element is changed later
                ' Same null guard as the email field: FreeFormNumber is read only when
                ' PrimaryPhone exists.
                If CustomerRet.PrimaryPhone Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.PrimaryPhone.FreeFormNumber
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "Balance" 'Does not matter if third element is changed later
                ' Like Active, this value reaches FldName through implicit conversion to String.
                FldName = CustomerRet.Balance
                Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                pOutReason = pOutReason & checkReason & pReasonDlm

                FldName = ""
                Fld = "Job" 'Does not matter if third element is changed later
                FldName = CustomerRet.Job
                Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                pOutReason = pOutReason & checkReason & pReasonDlm

                FldName = ""
                Fld = "BalanceWithJobs" 'Does not matter if third element is changed later
                FldName = CustomerRet.BalanceWithJobs
                Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                pOutReason = pOutReason & checkReason & pReasonDlm

                FldName = ""
                Fld = "PreferredDeliveryMethod" 'Does not matter if third element is changed later
                FldName = CustomerRet.PreferredDeliveryMethod
                Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                pOutReason = pOutReason & checkReason & pReasonDlm

                FldName = ""
                Fld = "Taxable" 'Does not matter if third element is changed later
                FldName = CustomerRet.Taxable
                Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                pOutReason = pOutReason & checkReason & pReasonDlm

                FldName = ""
                Fld = "BillAddr.Line1" 'Does not matter if third element is changed later
                ' OrElse short-circuits, so Line1 is read only when BillAddr exists. The empty
                ' branch passes FldName, still "" from the reset above, and adds no reason. The
                ' same guard repeats for every BillAddr and ShipAddr part below.
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.Line1 Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.BillAddr.Line1
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "BillAddr.Line2" 'Does not matter if third element is changed later
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.Line2 Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.BillAddr.Line2
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "BillAddr.Line3" 'Does not matter if third element is changed later
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.Line3 Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.BillAddr.Line3
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "BillAddr.Line4" 'Does not matter if third element is changed later
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.Line4 Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.BillAddr.Line4
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "BillAddr.Line5" 'Does not matter if third element is changed later
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.Line5 Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.BillAddr.Line5
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "BillAddr.City" 'Does not matter if third element is changed later
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.City Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.BillAddr.City
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "BillAddr.CountrySubDivisionCode" 'Does not matter if third element is changed later
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.CountrySubDivisionCode Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.BillAddr.CountrySubDivisionCode
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "BillAddr.PostalCode" 'Does not matter if third element is changed later
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.PostalCode Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.BillAddr.PostalCode
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "BillAddr.PostalCodeSuffix" 'Does not matter if third element is changed later
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.PostalCodeSuffix Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.BillAddr.PostalCodeSuffix
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "BillAddr.Country" 'Does not matter if third element is changed later
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.Country Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.BillAddr.Country
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                ' Shipping address parts mirror the billing ones in the same order, ten fields
                ' each, so ShipAddr.Country is the last Copy2Fld call for each customer.
                Fld = "ShipAddr.Line1" 'Does not matter if third element is changed later
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.Line1 Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.ShipAddr.Line1
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "ShipAddr.Line2" 'Does not matter if third element is changed later
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.Line2 Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.ShipAddr.Line2
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "ShipAddr.Line3" 'Does not matter if third element is changed later
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.Line3 Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.ShipAddr.Line3
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "ShipAddr.Line4" 'Does not matter if third element is changed later
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.Line4 Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.ShipAddr.Line4
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "ShipAddr.Line5" 'Does not matter if third element is changed later
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.Line5 Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.ShipAddr.Line5
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "ShipAddr.City" 'Does not matter if third element is changed later
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.City Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.ShipAddr.City
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "ShipAddr.CountrySubDivisionCode" 'Does not matter if third element is changed later
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.CountrySubDivisionCode Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.ShipAddr.CountrySubDivisionCode
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "ShipAddr.PostalCode" 'Does not matter if third element is changed later
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.PostalCode Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.ShipAddr.PostalCode
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "ShipAddr.PostalCodeSuffix" 'Does not matter if third element is changed later
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.PostalCodeSuffix Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.ShipAddr.PostalCodeSuffix
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If

                FldName = ""
                Fld = "ShipAddr.Country" 'Does not matter if third element is changed later
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.Country Is Nothing Then
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldName = CustomerRet.ShipAddr.Country
                    Copy2Fld(FldName, Fld, -3, Nothing, "", True, False, False, checkReason)
                    pOutReason = pOutReason & checkReason & pReasonDlm
                End If
                ' Runs after all Copy2Fld calls for this customer, so the row is CommonM.Flds as
                ' it stands at this point. For example, with pDLM "," and three elements a, b and
                ' c, the row is "a,b,c".
                Flds.Add(Join(CommonM.Flds, pDLM))
            Next

            ' When pDoExport is False, rows are still built and counted in the exit log, but
            ' nothing is written and the function returns False.
            If pDoExport Then
                ' bOK is assigned only here, so the function's result is whatever WriteFile
                ' reports. pOutReason is passed ByRef, so WriteFile can add to the reasons
                ' gathered during the loop.
                bOK = WriteFile(Flds, ",", False, pOutReason)
            End If
        Catch ex As Exception
            ' Ern and Erd are module-level, so the error number and message stay readable after
            ' the function returns; Err.Number is filled from the caught exception.
            Ern = Err.Number
            Erd = ex.Message
            ' Replaces pOutReason instead of appending to it, so per-field reasons gathered before
            ' the exception do not reach the caller; an inner exception's message is added after
            ' it.
            pOutReason = "Do Export Cust Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Right(ex.StackTrace, 10)
            ' Breaks into an attached debugger only when MyTesting is set; otherwise control goes
            ' straight to the error handler.
            If MyTesting Then Debugger.Break()
            ' The second text is tab-separated: an ERROR tag, InCntWorkingOn, TheName and the
            ' reason built above.
            ErrLogHandling.DoErrorsNoReturn(pOutReason,
        "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
' Every path reaches this label: normal completion, both stop checks, an empty query result and a
' caught exception. The exit log line is therefore always written.
xit:
        Dim cnt = "None"
        ' The count is the number of rows built; it equals the number of rows handed to WriteFile
        ' only when the loop finished and pDoExport was True.
        If Flds IsNot Nothing Then cnt = Flds.Count

        ' Logs the final result with the accumulated reasons, which can be long because the loop
        ' appends at least one delimiter for each unconditional field of every customer.
        fnDebug("Do Export Cust Exit " & bOK & " " & pOutReason & " Count=" & cnt, 5, False, True, True, False, "")
        Return bOK
    End Function

End Module
