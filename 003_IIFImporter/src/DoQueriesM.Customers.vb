' Exports customer records from the accounting service into a delimited text file, one line per
' customer. DoQueryCust fetches all matching customers in a single query call, then for each
' customer pushes a fixed sequence of named values through Copy2Fld and joins the module's Flds
' array into one output line. The status text returned for each field is appended to the caller's
' ByRef reason string. The module-level stop flag is checked before the query and before each
' customer. Every exit path, whether normal, stopped, empty or failed, runs through the BadExit
' label, which logs the result and returns it.
Imports System.IO
Imports DevDefined.OAuth.Utility
Imports Intuit.Ipp.Data
Imports BRIRORO.QBAPIV3Cl


Partial Module DoQueriesM
    ''' <summary>
    ''' Returns a Boolean packed in an Object, and it is True only when WriteFile reports success.
    ''' pFromCreateDateTime and pFromModDate default to Nothing, which for Date is the type's
    ''' default value, and are passed to the query unchanged. pDoStartingWith only appears in the
    ''' entry log line. pOutReason carries the caller's starting text and comes back with query
    ''' messages, per-field statuses or the error text added to it.
    ''' </summary>
    Function DoQueryCust(Optional pDLM As String = ",",
            Optional pFromCreateDateTime As Date = Nothing,
            Optional pFromModDate As Date = Nothing,
            Optional pDoStartingWith As String = "",
            Optional pReasonDlm As String = "|",
            Optional ByRef pOutReason As String = "") As Object

        ' Starts as False and is assigned only by WriteFile, so a stop, an empty result or any
        ' exception leaves the function returning False.
        Dim FuncRetBol As Boolean
        Dim Fld As String
        Dim FldName As String
        Dim Cnt As Integer = 0
        ' Counts customers taken from the result list, and it is incremented once per loop pass
        ' before that customer's fields are copied.
        Dim FldKnt As Integer
        ' Holds one delimited line per exported customer. It is created at declaration, so the
        ' exit log can always report its count.
        Dim OutLines As New List(Of String)
        Dim DebugStr As String

        Dim CustRets As List(Of Customer)
        Dim TrackEntity As String
        Dim ModStatus As String
        Dim SrchToken As String
        Dim OutLine As String
        Dim cust As Intuit.Ipp.Data.Customer
        Dim CustCnt As Integer
        Dim LastStackLine As String
        Dim aItmCnt As String

        Try
            ' DoingTrns, FldPtr and HdrUserFldNamesAR are module-level state shared with the
            ' helper routines. They are set at entry so values left by an earlier export do not
            ' carry into this one.
            DoingTrns = "Customers"
            FldPtr = 0

            HdrUserFldNamesAR = Nothing
            ' Dates are concatenated with their default string form, so an unset date shows as the
            ' Date default value in the log.
            OutLine = "Do Query Cust Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith
            fnDebug(OutLine, 5, False, True, True, False, "")

            ' A stop requested before the query skips the network call entirely and returns False
            ' with no file written.
            If bStop Then
                LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                GoTo BadExit
            End If

            LabelUpdate(DoingTrns & " Export Started - query " & AccntAP, Nothing, True, False, 5)
            ' The query is called with no customer object, an empty search token, an empty
            ' tracking entity and a zero count, so it starts from a clean state for this run.
            cust = Nothing
            SrchToken = ""
            TrackEntity = ""
            CustCnt = 0
            ' One call returns the whole result set as a list. The create and modify dates act as
            ' the filters, and pOutReason is handed through so the query can add its own messages.
            CustRets = QBAPICustomerQuerySub("", Nothing, cust, SrchToken, TrackEntity, "", CustCnt, pFromCreateDateTime, pFromModDate, False, False, Nothing, pOutReason)
            ' A Nothing result and an empty list are handled the same way: the reason is prefixed
            ' with "No customers returned" and the function exits without writing a file.
            If (CustRets Is Nothing OrElse CustRets.Count = 0) Then
                pOutReason = "No customers returned " & pOutReason
                GoTo BadExit
            End If
            ' ReDim without Preserve discards any earlier contents and leaves HdrFlds with indexes
            ' 0 to 500, which is 501 empty slots, before any customer is processed.
            ReDim HdrFlds(500)
            LabelUpdate("Process " & DoingTrns & " from " & AccntAP, Nothing, True, False, 5)
            For Each CustomerRet In CustRets
                ' The stop flag is checked again for each customer. Stopping partway jumps past
                ' WriteFile, so lines already built in OutLines are discarded rather than written.
                If bStop Then
                    LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                    GoTo BadExit
                End If
                FldKnt += 1

                If FldKnt = 11 Then
                    Cnt = Cnt
                End If

                ' This first call of each customer passes the literal "Customer" under
                ' "ExportType". It is the only Copy2Fld call with True in the sixth argument;
                ' every later call passes False there.
                Copy2Fld("Customer", "ExportType", -3, Nothing, "", True, True, False, ModStatus)

                Fld = ""
                FldName = "ID"
                Fld = CustomerRet.Id
                Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                ' Each field's status is appended followed by pReasonDlm. For example, if two
                ' fields return statuses "A" and "B" with the default "|", the reason grows by
                ' "A|B|". A status is added even when it is empty, so the delimiters still
                ' accumulate.
                pOutReason = pOutReason & ModStatus & pReasonDlm

                Fld = ""
                FldName = "Active"
                ' Active is a nullable Boolean assigned to the String Fld. When it has a value,
                ' VB's implicit conversion produces "True" or "False".
                Fld = CustomerRet.Active   'Boolean? 
                Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                pOutReason = pOutReason & ModStatus & pReasonDlm

                Fld = ""
                FldName = "DisplayName"
                Fld = CustomerRet.DisplayName
                Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                pOutReason = pOutReason & ModStatus & pReasonDlm

                Fld = ""
                FldName = "FamilyName"
                Fld = CustomerRet.FamilyName
                Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                pOutReason = pOutReason & ModStatus & pReasonDlm

                Fld = ""
                FldName = "GivenName"
                Fld = CustomerRet.GivenName
                Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                pOutReason = pOutReason & ModStatus & pReasonDlm

                Fld = ""
                FldName = "Title"
                Fld = CustomerRet.Title
                Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                pOutReason = pOutReason & ModStatus & pReasonDlm

                Fld = ""
                FldName = "MiddleName"
                Fld = CustomerRet.MiddleName
                Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                pOutReason = pOutReason & ModStatus & pReasonDlm

                Fld = ""
                FldName = "Suffix"
                Fld = CustomerRet.Suffix
                Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                pOutReason = pOutReason & ModStatus & pReasonDlm

                Fld = ""
                FldName = "PrintOnCheckName"
                Fld = CustomerRet.PrintOnCheckName
                Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                pOutReason = pOutReason & ModStatus & pReasonDlm

                Fld = ""
                FldName = "PrimaryEmailAddr"
                ' Without an email object, an empty value is still sent under the same field name,
                ' and no status is appended to the reason. Only the address text is exported.
                If CustomerRet.PrimaryEmailAddr Is Nothing Then
                    Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.PrimaryEmailAddr.Address
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If

                Fld = ""
                FldName = "PrimaryPhone"
                ' Handled the same way as the email: a missing phone object yields an empty value,
                ' and only FreeFormNumber is exported.
                If CustomerRet.PrimaryPhone Is Nothing Then
                    Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.PrimaryPhone.FreeFormNumber
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If

                Fld = ""
                FldName = "Balance"
                ' Balance is a nullable Decimal, so when it has a value it is converted to text
                ' using the current culture's number format.
                Fld = CustomerRet.Balance   ''Decimal? 
                Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                pOutReason = pOutReason & ModStatus & pReasonDlm

                Fld = ""
                FldName = "Job"
                Fld = CustomerRet.Job   ''Boolean? 
                Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                pOutReason = pOutReason & ModStatus & pReasonDlm

                Fld = ""
                FldName = "BalanceWithJobs"
                Fld = CustomerRet.BalanceWithJobs    ''Decimal? 
                Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                pOutReason = pOutReason & ModStatus & pReasonDlm

                Fld = ""
                FldName = "PreferredDeliveryMethod"
                Fld = CustomerRet.PreferredDeliveryMethod    ''String? 
                Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                pOutReason = pOutReason & ModStatus & pReasonDlm

                Fld = ""
                FldName = "Taxable"
                Fld = CustomerRet.Taxable    ''Boolean? 
                Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                pOutReason = pOutReason & ModStatus & pReasonDlm

                Fld = ""
                FldName = "BillAddr.Line1"
                ' Each address part falls back to an empty value when either the whole BillAddr or
                ' that one part is Nothing. The null branch passes a literal empty status, so
                ' missing parts add nothing to pOutReason. Every customer therefore goes through
                ' the same ordered list of field names whether or not the address exists.
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.Line1 Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.BillAddr.Line1
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If


                Fld = ""
                FldName = "BillAddr.Line2"
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.Line2 Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.BillAddr.Line2
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If


                Fld = ""
                FldName = "BillAddr.Line3"
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.Line3 Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.BillAddr.Line3
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If

                Fld = ""
                FldName = "BillAddr.Line4"
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.Line4 Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.BillAddr.Line4
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If

                Fld = ""
                FldName = "BillAddr.Line5"
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.Line5 Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.BillAddr.Line5
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If

                Fld = ""
                FldName = "BillAddr.City"
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.City Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.BillAddr.City
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If

                Fld = ""
                ' CountrySubDivisionCode is exported as stored, with no conversion or lookup.
                FldName = "BillAddr.CountrySubDivisionCode"
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.CountrySubDivisionCode Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.BillAddr.CountrySubDivisionCode
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If

                Fld = ""
                FldName = "BillAddr.PostalCode"
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.PostalCode Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.BillAddr.PostalCode
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If

                Fld = ""
                FldName = "BillAddr.PostalCodeSuffix"
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.PostalCodeSuffix Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.BillAddr.PostalCodeSuffix
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If

                Fld = ""
                FldName = "BillAddr.Country"
                If CustomerRet.BillAddr Is Nothing OrElse CustomerRet.BillAddr.Country Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.BillAddr.Country
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If


                Fld = ""
                FldName = "ShipAddr.Line1"
                ' The ship-to address repeats the bill-to pattern over the same nine parts in the
                ' same order. The two address blocks must stay in step if a part is added or
                ' removed.
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.Line1 Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.ShipAddr.Line1
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If


                Fld = ""
                FldName = "ShipAddr.Line2"
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.Line2 Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.ShipAddr.Line2
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If


                Fld = ""
                FldName = "ShipAddr.Line3"
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.Line3 Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.ShipAddr.Line3
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If

                Fld = ""
                FldName = "ShipAddr.Line4"
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.Line4 Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.ShipAddr.Line4
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If

                Fld = ""
                FldName = "ShipAddr.Line5"
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.Line5 Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.ShipAddr.Line5
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If

                Fld = ""
                FldName = "ShipAddr.City"
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.City Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.ShipAddr.City
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If

                Fld = ""
                FldName = "ShipAddr.CountrySubDivisionCode"
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.CountrySubDivisionCode Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.ShipAddr.CountrySubDivisionCode
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If

                Fld = ""
                FldName = "ShipAddr.PostalCode"
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.PostalCode Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.ShipAddr.PostalCode
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If

                Fld = ""
                FldName = "ShipAddr.PostalCodeSuffix"
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.PostalCodeSuffix Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.ShipAddr.PostalCodeSuffix
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If

                Fld = ""
                FldName = "ShipAddr.Country"
                If CustomerRet.ShipAddr Is Nothing OrElse CustomerRet.ShipAddr.Country Is Nothing Then
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, "")
                Else
                    Fld = CustomerRet.ShipAddr.Country
                    Copy2Fld(Fld, FldName, -3, Nothing, "", True, False, False, ModStatus)
                    pOutReason = pOutReason & ModStatus & pReasonDlm
                End If


                'Need to swag that the file will be resorted if modified...
                OutLines.Add(Join(Flds, pDLM))


            Next

            ' Every built line is handed to WriteFile in one call after the loop, and its Boolean
            ' result becomes the function's return value. pOutReason is passed so WriteFile can
            ' report through it.
            FuncRetBol = WriteFile(OutLines, ",", False, pOutReason)

        Catch ex As Exception
            ' Err.Number and the exception message are stored in the module-level Ern and Erd.
            ' pOutReason is then replaced, not appended to, with the error text plus the inner
            ' exception's message when there is one.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Do Query Cust Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            ' Keeps only the last 10 characters of the stack trace.
            LastStackLine = Right(ex.StackTrace, 10)
            ' When MyTesting is set, execution halts here under an attached debugger before the
            ' error is reported.
            If MyTesting Then Debugger.Break()
            ' The error is passed to DoErrorsNoReturn as a tab-separated line holding the item
            ' counter and name being worked on. After that call, control falls out of the Catch
            ' into BadExit like every other path.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
        End Try

' Shared exit for normal completion, stop, empty results and exceptions, so the exit log line is
' written on every path.
BadExit:
        aItmCnt = "None"
        ' Reports how many lines were built. For example, three customers processed gives
        ' "Count=3", while an early exit before the loop gives "Count=0". The Integer count is
        ' stored in a String variable through implicit conversion.
        If OutLines IsNot Nothing Then aItmCnt = OutLines.Count
        DebugStr = "Do Query Cust Exit " & FuncRetBol & " " & pOutReason & " Count=" & aItmCnt
        fnDebug(DebugStr, 5, False, True, True, False, "")

        ' The return value is whatever FuncRetBol holds at this point, which is False unless
        ' WriteFile succeeded.
        DoQueryCust = FuncRetBol
    End Function


End Module
