' Exports every Intuit IPP Item record to a delimited file, one line per item. DoQueryItems loads
' the export template with TemplateToARs, fetches all items into the module-level ItemsRetLO
' through aQBCom.ItemQuerySub, then copies each chosen property into the shared Flds array with
' Copy2Fld before joining that array into a line. Module state such as DoingTrns, fldPtr, HdrFlds,
' Flds and bStop is shared with those helpers, so the template must be loaded before any Copy2Fld
' call. The collected lines are passed to WriteFile at the end.
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports BRIRORO.QBAPIV3CL
Imports BRIRORO.QBCommonCL
Imports Intuit.Ipp.Exception
Imports Microsoft.VisualBasic.FileIO
Imports IIFImporter.ChartOfAccCL

Partial Module DoQueriesM
    ''' <summary>
    ''' Returns the Boolean ReturnStatus boxed as Object. It is True only when WriteFile reports
    ''' success, and False after a cancelled template load, an empty or failed query, a stop request
    ''' or a caught exception. pOutReason is ByRef and grows with the Copy2Fld output of each
    ''' exported field, separated by pReasonDlm.
    ''' </summary>
    Public Function DoQueryItems(Optional pDLM As String = ",", Optional pFromCreateDateTime As Date = Nothing, Optional pFromModDate As Date = Nothing,
                             Optional pDoStartingWith As String = "", Optional pReasonDlm As String = "|", Optional ByRef pOutReason As String = "") As Object
        Dim sFld As String
        Dim sOutFld As String
        Dim fldValue As String
        Dim vQBRec As Item
        Dim OutLines As New List(Of String)
        HdrUserFldNamesAR = Nothing
        Dim ReturnStatus As Boolean
        Dim tLS As String

        Try
            '----------------------------------
            DoingTrns = "Items"
            ' Resets the shared field pointer so this export starts fresh and does not continue
            ' from an earlier transaction type.
            fldPtr = 0
            HdrUserFldNamesAR = Nothing
            fnDebug("Do Query Items Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith, 5, False, True, True, False, "")

            ' Gives HdrFlds 501 slots (0 to 500) before the template for DoingTrns is loaded.
            ReDim HdrFlds(500)
            ' A failed template load exits only when retB holds Cancel. Any other answer lets the
            ' export go on.
            If Not TemplateToARs(DoingTrns, pOutReason) Then
                If retB = MsgBoxResult.Cancel Then
                    GoTo getout
                End If
            End If

            LabelUpdate(DoingTrns & " Export Started - query " & AccntAP, Nothing, True, False, 5)

            ' bStop is checked once before the query and again for each record, so a stop request
            ' ends the run without writing a file and ReturnStatus stays False.
            If bStop Then
                LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                GoTo getout
            End If

            ' Loads every item, active or not, into ItemsRetLO. When the call returns False, its
            ' own reason is kept after the prefix and the function jumps to getout.
            If Not aQBCom.ItemQuerySub("", ENActiveStatus.asAll, "", "", "", "", CType(-9, ItemTypeEnum), "", Nothing, "", False, True, 100, "",
                                       Nothing, Nothing, CType(-3, ItemTypeEnum), False, "", "", Nothing, True, "", "", CType(-4, ENMatchCriterion), True,
                                       CType(-5, ItemTypeEnum), "", "", Nothing, Nothing, Nothing, -33, Nothing, Nothing, False, 0, False, False, "",
                                       True, False, False, ItemsRetLO, False, False, pOutReason) Then
                pOutReason = "No items returned " & pOutReason
                GoTo getout
            End If

            LabelUpdate("Process " & DoingTrns & " from " & AccntAP, Nothing, True, False, 5)
            For Each vQBRec In ItemsRetLO
                If bStop Then
                    LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                    GoTo getout
                End If
                ' Flds is re-created for each item so that values from the previous item cannot
                ' leak into this row. Because the array has 501 entries, every joined line has 500
                ' delimiters however many fields were filled.
                ReDim Flds(500)
                ' The constant "Item" is copied first as ExportType. Its output is not added to
                ' pOutReason.
                Copy2Fld("Item", "ExportType", -3, Nothing, "", True, False, False, sOutFld)

                sFld = "ID"
                fldValue = vQBRec.Id
                Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                ' The reason text builds up across all items, so for 100 items it holds roughly
                ' 100 times the field outputs.
                pOutReason &= sOutFld & pReasonDlm

                sFld = "FullyQualifiedName"
                fldValue = vQBRec.FullyQualifiedName
                Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                pOutReason &= sOutFld & pReasonDlm

                sFld = "Name"
                fldValue = vQBRec.Name
                Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                pOutReason &= sOutFld & pReasonDlm

                sFld = "Active"
                fldValue = vQBRec.Active
                Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                pOutReason &= sOutFld & pReasonDlm

                sFld = "Description"
                fldValue = vQBRec.Description
                Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                pOutReason &= sOutFld & pReasonDlm

                sFld = "Taxable"
                fldValue = vQBRec.Taxable
                Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                pOutReason &= sOutFld & pReasonDlm

                sFld = "SalesTaxIncluded"
                fldValue = vQBRec.SalesTaxIncluded
                Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                pOutReason &= sOutFld & pReasonDlm

                sFld = "UnitPrice"
                ' Converted with the invariant culture, so 12.5 is always written as "12.5"
                ' whatever the machine's decimal separator.
                fldValue = vQBRec.UnitPrice.ToString(System.Globalization.CultureInfo.InvariantCulture)
                Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                pOutReason &= sOutFld & pReasonDlm

                sFld = "Type"
                ' Writes the enum member name, not its numeric value.
                fldValue = vQBRec.Type.ToString
                Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                pOutReason &= sOutFld & pReasonDlm

                sFld = "IncomeAccountRef.Name"
                ' A missing reference writes an empty field and passes an empty output argument,
                ' so nothing is added to pOutReason for that field.
                If vQBRec.IncomeAccountRef Is Nothing Then
                    Copy2Fld("", sFld, -3, Nothing, "", True, False, False, "")
                Else
                    fldValue = vQBRec.IncomeAccountRef.name
                    Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                    pOutReason &= sOutFld & pReasonDlm
                End If

                fldValue = vQBRec.PurchaseDesc
                sFld = "PurchaseDesc"
                Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                pOutReason &= sOutFld & pReasonDlm

                sFld = "PurchaseTaxIncluded"
                ' A False value is written the same way as a missing one, as an empty field, so
                ' the file only ever shows True for this flag.
                If Not vQBRec.PurchaseTaxIncluded Then
                    Copy2Fld("", sFld, -3, Nothing, "", True, False, False, "")
                Else
                    fldValue = vQBRec.PurchaseTaxIncluded
                    Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                    pOutReason &= sOutFld & pReasonDlm
                End If

                sFld = "PurchaseCost"
                ' The numeric value is turned into a String by implicit conversion, which follows
                ' the current culture. Unlike UnitPrice, 12.5 can therefore come out as "12,5" on
                ' a machine that uses a comma decimal separator.
                fldValue = vQBRec.PurchaseCost
                Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                pOutReason &= sOutFld & pReasonDlm

                sFld = "ExpenseAccountRef.Name"
                If vQBRec.ExpenseAccountRef Is Nothing Then
                    Copy2Fld("", sFld, -3, Nothing, "", True, False, False, "")
                Else
                    fldValue = vQBRec.ExpenseAccountRef.name
                    Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                    pOutReason &= sOutFld & pReasonDlm
                End If

                sFld = "AssetAccountRef.Name"
                If vQBRec.AssetAccountRef Is Nothing Then
                    Copy2Fld("", sFld, -3, Nothing, "", True, False, False, "")
                Else
                    fldValue = vQBRec.AssetAccountRef.name
                    Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                    pOutReason &= sOutFld & pReasonDlm
                End If

                sFld = "TrackQtyOnHand"
                If Not vQBRec.TrackQtyOnHand Then
                    Copy2Fld("", sFld, -3, Nothing, "", True, False, False, "")
                Else
                    fldValue = vQBRec.TrackQtyOnHand
                    Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                    pOutReason &= sOutFld & pReasonDlm
                End If

                sFld = "QtyOnHand"
                ' The quantity goes through the same culture-dependent implicit conversion as
                ' PurchaseCost.
                fldValue = vQBRec.QtyOnHand
                Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                pOutReason &= sOutFld & pReasonDlm

                sFld = "SalesTaxCodeRef.Name"
                If vQBRec.SalesTaxCodeRef Is Nothing Then
                    Copy2Fld("", sFld, -3, Nothing, "", True, False, False, "")
                Else
                    fldValue = vQBRec.SalesTaxCodeRef.name
                    Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                    pOutReason &= sOutFld & pReasonDlm
                End If

                sFld = "InvStartDateSpecified"
                ' The column keeps the name InvStartDateSpecified but receives InvStartDate,
                ' converted to text under the current culture, only when the Specified flag is
                ' set.
                If Not vQBRec.InvStartDateSpecified Then
                    Copy2Fld("", sFld, -3, Nothing, "", True, False, False, "")
                Else
                    fldValue = vQBRec.InvStartDate
                    Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                    pOutReason &= sOutFld & pReasonDlm
                End If

                sFld = "AbatementRateSpecified"
                If Not vQBRec.AbatementRateSpecified Then
                    Copy2Fld("", sFld, -3, Nothing, "", True, False, False, "")
                Else
                    fldValue = vQBRec.AbatementRate
                    Copy2Fld(fldValue, sFld, -3, Nothing, "", True, False, False, sOutFld)
                    pOutReason &= sOutFld & pReasonDlm
                End If

                ' Each line joins all 501 Flds slots with pDLM, so empty slots still hold their
                ' position.
                OutLines.Add(Join(Flds, pDLM))
            Next

            ' The rows were already joined with pDLM. The separate "," argument goes to WriteFile
            ' unchanged.
            ReturnStatus = WriteFile(OutLines, ",", False, pOutReason)
        Catch ex As Exception
            ' The error number and message are also kept in module-level Ern and Erd so that
            ' callers can read them after the call returns.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Do Query Items Err=" & Err.Number & " " & ex.Message   '********************************************************
            If Not ex.InnerException Is Nothing Then pOutReason &= " " & ex.InnerException.Message
            tLS = Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            ' When MyTesting is set, the Stop statement breaks into the debugger before the error
            ' is reported.
            If MyTesting Then
                Stop
            End If
            ' Shows the error as a Yes/No prompt, and its log entry carries InCntWorkingOn and
            ' TheName separated by tabs. Control then falls through to getout with ReturnStatus
            ' still False.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
' Reached by every GoTo and by normal completion, so the exit log is always written.
getout:
        fldValue = "None"
        ' OutLines is created with New, so the count branch always runs and fldValue ends up
        ' holding the number of exported lines.
        If Not OutLines Is Nothing Then fldValue = OutLines.Count
        fnDebug("Do Query Items Exit " & ReturnStatus & " " & pOutReason & " Count=" & fldValue, 5, False, True, True, False, "")
        Return ReturnStatus
    End Function

End Module
