' Pulls vendor records through QBAPIV3Cl.QBAPIVendorQuerySub, filtered by optional created and
' modified date bounds, and turns each vendor into one delimited text line that WriteFile can
' save. DoExportVendor first resets module-level export state (DoingTrns, FldPtr,
' HdrUserFldNamesAR, HdrFlds, VendorRetList) and then queries. It then feeds every vendor field
' through Copy2Fld in a fixed order and joins the module-level Flds array into that vendor's line.
' Reasons returned per field are gathered into the ByRef pOutReason text. The shared bStop flag is
' checked before the query and before each vendor, and every exit path passes through one label
' that logs the outcome and returns the write result.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports Intuit.Ipp.Data
Imports BRIRORO
Imports System.Threading.Thread
Partial Module DoExportsM
#Region "Export"

    ''' <summary>
    ''' Returns the Boolean result of WriteFile boxed as Object. It is True only when pDoExport is
    ''' set and WriteFile reports success, and a stop, an empty query, an exception or pDoExport =
    ''' False all return False. pDLM separates fields inside a line and pReasonDlm separates reasons
    ''' in pOutReason. A date left as Nothing is DateTime.MinValue in VB and is treated as no bound.
    ''' pDoStartingWith appears only in the entry log.
    ''' </summary>
    Function DoExportVendor(
Optional pDLM As String = ",",
Optional pFromCreateDateTime As DateTime = Nothing,
Optional pToCreateDateTime As DateTime = Nothing,
Optional pFromModDate As DateTime = Nothing,
Optional pToModDate As DateTime = Nothing,
        Optional pDoStartingWith As String = "",
        Optional pReasonDlm As String = "|",
Optional pDoExport As Boolean = True,
Optional ByRef pOutReason As String = "") As Object 'Export List of Vendors
        Dim FldTitle As String
        ' An unset lower created bound stays Nothing while an unset upper one stays an empty
        ' string, so the two reach the query in different forms.
        Dim FromDateTime As String = Nothing
        Dim ToDateTime As String = ""
        Dim ModFromDateTime As String = Nothing
        ' With no initializer this stays Nothing, and that is what the query receives when
        ' pToModDate is not given.
        Dim ModToDateTime As String
        Dim bContinue As Boolean
        Dim InCnt As Integer
        Dim AllLines As New List(Of String) From {}
        Dim FldValue As String = ""
        ' Passed to Copy2Fld and then appended to pOutReason; nothing in this method clears it
        ' between fields.
        Dim FldReason As String
        ' A fresh list is assigned before the Try, so an early exit never leaves vendors from a
        ' previous run in the module-level list.
        VendorRetList = New List(Of Vendor)
        Try
            DoingTrns = "Vendors"
            ' These module-level values are cleared so that state left by an earlier export in
            ' this module does not carry into this one.
            FldPtr = 0
            HdrUserFldNamesAR = Nothing
            fnDebug("Do Export Vendor Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith & " Export=" & pDoExport, 5, False, True, True, False, "")
            ' Checking the shared stop flag before the query means a stop already requested skips
            ' the service call entirely and returns False.
            If bStop Then
                LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                GoTo DoExportVendorExit
            End If
            LabelUpdate(DoingTrns & " Export Started - query " & AccntAP, Nothing, True, False, 5)

            ' Comparing a DateTime with Nothing tests against DateTime.MinValue, so only a real
            ' date becomes a filter. The pattern gives zero-padded, 24-hour text that sorts in
            ' date order.
            If pFromCreateDateTime <> Nothing Then
                FromDateTime = pFromCreateDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            End If
            If pFromModDate <> Nothing Then
                ModFromDateTime = pFromModDate.ToString("yyyy-MM-dd HH:mm:ss")
            End If
            ' The created-to and modified-to values are kept in separate filter
            ' strings.
            If pToCreateDateTime <> Nothing Then
                ToDateTime = pToCreateDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            End If
            If pToModDate <> Nothing Then
                ModToDateTime = pToModDate.ToString("yyyy-MM-dd HH:mm:ss")
            End If

            ' The created bounds go in as formatted strings. The lower modified bound is passed as
            ' the pFromModDate DateTime itself, and the upper one as ModToDateTime. pOutReason is
            ' handed to the query too, and the empty-result message is prefixed to whatever it
            ' then holds.
            VendorRetList = QBAPIV3Cl.QBAPIVendorQuerySub("", Nothing, FromDateTime, ToDateTime, pFromModDate, ModToDateTime, , , , pOutReason)

            ' A Nothing result and an empty list are handled alike. The jump to the exit label
            ' skips the write, so bContinue stays False.
            If VendorRetList Is Nothing OrElse VendorRetList.Count = 0 Then
                pOutReason = "No Vendors returned " & pOutReason
                GoTo DoExportVendorExit
            End If
            ' ReDim without Preserve gives 501 fresh slots, indexes 0 through 500, and drops
            ' anything an earlier call left there.
            ReDim HdrFlds(500)
            LabelUpdate("Process " & DoingTrns & " from " & AccntAP, Nothing, True, False, 5)
            ' Each vendor runs through the same fixed sequence of Copy2Fld calls. The stop check
            ' at the top of each pass lands between vendors, and lines already built are then not
            ' written.
            For Each VendorRet In VendorRetList
                If bStop Then
                    LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                    GoTo DoExportVendorExit
                End If
                InCnt += 1
                ' The first call for each vendor puts the literal Vendor under ExportType. It
                ' differs from the later calls only in passing True as its seventh argument, and
                ' its FldReason is not added to pOutReason.
                Copy2Fld("Vendor", "ExportType", -3, Nothing, "", True, True, False, FldReason)
                FldValue = ""
                FldTitle = "ID"
                FldValue = VendorRet.Id
                Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                ' Every present field adds its reason plus pReasonDlm, even when the reason is
                ' empty. A vendor with email, phone and every address field present adds 33
                ' delimiters, so three such vendors add 99, and the text keeps growing for the
                ' whole run.
                pOutReason = pOutReason & FldReason & pReasonDlm
                FldValue = ""
                FldTitle = "Active"
                ' Active is a Boolean assigned to a String, so VB converts it to the text True or
                ' False.
                FldValue = VendorRet.Active
                Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                pOutReason = pOutReason & FldReason & pReasonDlm
                FldValue = ""
                FldTitle = "DisplayName"
                FldValue = VendorRet.DisplayName
                Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                pOutReason = pOutReason & FldReason & pReasonDlm
                FldValue = ""
                FldTitle = "FamilyName"
                FldValue = VendorRet.FamilyName
                Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                pOutReason = pOutReason & FldReason & pReasonDlm
                FldValue = ""
                FldTitle = "GivenName"
                FldValue = VendorRet.GivenName
                Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                pOutReason = pOutReason & FldReason & pReasonDlm
                FldValue = ""
                FldTitle = "Title"
                FldValue = VendorRet.Title
                Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                pOutReason = pOutReason & FldReason & pReasonDlm
                FldValue = ""
                FldTitle = "MiddleName"
                FldValue = VendorRet.MiddleName
                Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                pOutReason = pOutReason & FldReason & pReasonDlm
                FldValue = ""
                FldTitle = "Suffix"
                FldValue = VendorRet.Suffix
                Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                pOutReason = pOutReason & FldReason & pReasonDlm
                FldValue = ""
                FldTitle = "PrintOnCheckName"
                FldValue = VendorRet.PrintOnCheckName
                Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                pOutReason = pOutReason & FldReason & pReasonDlm
                FldValue = ""
                FldTitle = "PrimaryEmailAddr"
                ' When the sub-object is Nothing, the title still goes to Copy2Fld with an empty
                ' value and an empty reason. The field keeps its place in the call sequence, and
                ' pOutReason gets no entry for it.
                If VendorRet.PrimaryEmailAddr Is Nothing Then
                    Copy2Fld("", FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.PrimaryEmailAddr.Address
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "PrimaryPhone"
                If VendorRet.PrimaryPhone Is Nothing Then
                    Copy2Fld("", FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.PrimaryPhone.FreeFormNumber
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "Balance"
                ' The numeric balance becomes text through implicit conversion, which follows the
                ' current culture's number format.
                FldValue = VendorRet.Balance
                Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                pOutReason = pOutReason & FldReason & pReasonDlm
                FldValue = ""
                FldTitle = "Balance"
                FldValue = VendorRet.Balance
                Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                pOutReason = pOutReason & FldReason & pReasonDlm

                FldValue = ""
                FldTitle = "BillAddr.Line1"
                ' OrElse short-circuits, so Line1 is never read when BillAddr is Nothing. The
                ' missing branch sends FldValue, which was just reset to an empty string.
                If VendorRet.BillAddr Is Nothing OrElse VendorRet.BillAddr.Line1 Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.BillAddr.Line1
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "BillAddr.Line2"
                If VendorRet.BillAddr Is Nothing OrElse VendorRet.BillAddr.Line2 Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.BillAddr.Line2
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "BillAddr.Line3"
                If VendorRet.BillAddr Is Nothing OrElse VendorRet.BillAddr.Line3 Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.BillAddr.Line3
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "BillAddr.Line4"
                If VendorRet.BillAddr Is Nothing OrElse VendorRet.BillAddr.Line4 Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.BillAddr.Line4
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "BillAddr.Line5"
                If VendorRet.BillAddr Is Nothing OrElse VendorRet.BillAddr.Line5 Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.BillAddr.Line5
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "BillAddr.City"
                If VendorRet.BillAddr Is Nothing OrElse VendorRet.BillAddr.City Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.BillAddr.City
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "BillAddr.CountrySubDivisionCode"
                If VendorRet.BillAddr Is Nothing OrElse VendorRet.BillAddr.CountrySubDivisionCode Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.BillAddr.CountrySubDivisionCode
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "BillAddr.PostalCode"
                If VendorRet.BillAddr Is Nothing OrElse VendorRet.BillAddr.PostalCode Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.BillAddr.PostalCode
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "BillAddr.PostalCodeSuffix"
                If VendorRet.BillAddr Is Nothing OrElse VendorRet.BillAddr.PostalCodeSuffix Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.BillAddr.PostalCodeSuffix
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "BillAddr.Country"
                If VendorRet.BillAddr Is Nothing OrElse VendorRet.BillAddr.Country Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.BillAddr.Country
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If

                FldValue = ""
                FldTitle = "ShipAddr.Line1"
                ' The shipping block repeats the billing block's ten titles in the same order
                ' under its own prefix, so a change to one block usually needs the same change in
                ' the other.
                If VendorRet.ShipAddr Is Nothing OrElse VendorRet.ShipAddr.Line1 Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.ShipAddr.Line1
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "ShipAddr.Line2"
                If VendorRet.ShipAddr Is Nothing OrElse VendorRet.ShipAddr.Line2 Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.ShipAddr.Line2
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "ShipAddr.Line3"
                If VendorRet.ShipAddr Is Nothing OrElse VendorRet.ShipAddr.Line3 Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.ShipAddr.Line3
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "ShipAddr.Line4"
                If VendorRet.ShipAddr Is Nothing OrElse VendorRet.ShipAddr.Line4 Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.ShipAddr.Line4
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "ShipAddr.Line5"
                If VendorRet.ShipAddr Is Nothing OrElse VendorRet.ShipAddr.Line5 Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.ShipAddr.Line5
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "ShipAddr.City"
                If VendorRet.ShipAddr Is Nothing OrElse VendorRet.ShipAddr.City Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.ShipAddr.City
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "ShipAddr.CountrySubDivisionCode"
                If VendorRet.ShipAddr Is Nothing OrElse VendorRet.ShipAddr.CountrySubDivisionCode Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.ShipAddr.CountrySubDivisionCode
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "ShipAddr.PostalCode"
                If VendorRet.ShipAddr Is Nothing OrElse VendorRet.ShipAddr.PostalCode Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.ShipAddr.PostalCode
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "ShipAddr.PostalCodeSuffix"
                If VendorRet.ShipAddr Is Nothing OrElse VendorRet.ShipAddr.PostalCodeSuffix Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.ShipAddr.PostalCodeSuffix
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If
                FldValue = ""
                FldTitle = "ShipAddr.Country"
                If VendorRet.ShipAddr Is Nothing OrElse VendorRet.ShipAddr.Country Is Nothing Then
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = VendorRet.ShipAddr.Country
                    Copy2Fld(FldValue, FldTitle, -3, Nothing, "", True, False, False, FldReason)
                    pOutReason = pOutReason & FldReason & pReasonDlm
                End If

                ' After all of this vendor's Copy2Fld calls, the module-level Flds array is joined
                ' with pDLM into one line, and AllLines collects these lines for the write step.
                AllLines.Add(Strings.Join(Flds, pDLM))

            Next VendorRet
            ' The file is written only when pDoExport is True; otherwise bContinue keeps its
            ' default False. WriteFile receives a fixed comma as its second argument, independent
            ' of pDLM, and it also receives pOutReason.
            If pDoExport Then
                bContinue = WriteFile(AllLines, ",", False, pOutReason)
            End If
        Catch ex As Exception
            ' The error number and message are kept in the module-level Ern and Erd. pOutReason is
            ' replaced rather than appended to, so field reasons gathered before the failure no
            ' longer appear in it.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Do Export Vendor Err=" & Err.Number & " " & ex.Message
            ' Only the first inner exception's message is added, one level deep.
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim StackLastLine as string = Right(ex.StackTrace, 10)
            ' When MyTesting is set, execution breaks into the debugger before the error report.
            If MyTesting then Debugger.Break
            ' The report line is tab-separated: ERROR, the module-level InCntWorkingOn and
            ' TheName, then the reason. If control returns here, execution falls through to the
            ' exit label with bContinue still False, because WriteFile is the last step in the
            ' Try.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                            "YES to continue, NO to terminate",
                            MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
' Every path reaches this label, including the jumps from inside the Try. The exit log therefore
' records the result, the final pOutReason and how many lines were built.
DoExportVendorExit:
        Dim FldText as string = "None"
        ' AllLines is created at its declaration, so the logged value is its count, an Integer
        ' converted implicitly to text.
        if AllLines isnot nothing then FldText = AllLines.Count
        fnDebug("Do Export Vendor Exit " & bContinue & " " & pOutReason & " Count=" & FldText, 5, False, True, True, False, "")
        Return bContinue
    End Function
#End Region
End Module
