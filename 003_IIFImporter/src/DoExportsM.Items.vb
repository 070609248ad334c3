' Exports items as delimited text lines, and is compiled only when TARGET_DB is "QBO".
' DoExportItems first loads the Items template into the shared header arrays through
' TemplateToARs. It then has aQBCom.ItemQuerySub fill the shared QBAPIV3Cl.ItemsRetLO list. Each
' item is copied field by field into the shared Flds array through Copy2Fld, joined into one line
' and added to a list, which goes to WriteFile when pDoExport is set. The shared bStop flag can
' halt the run before the query and between items.
#If TARGET_DB = "QBO" Then
Imports System.Net.Http
Imports Newtonsoft.Json

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.ReportService

Imports System.Data.SqlClient

Imports BRIRORO

Partial Module DoExportsM

    ''' <summary>
    ''' Returns the WriteFile result. It returns False when the run stops early, the query fails,
    ''' pDoExport is off or an exception is caught. pOutReason is ByRef and brings back the
    ''' per-field statuses or the failure text.
    ''' </summary>
    Public Function DoExportItems(Optional ByVal pDLM As String = ",", Optional ByVal pFromCreateDateTime As Date = Nothing, Optional ByVal pFromModDate As Date = Nothing, Optional ByVal pDoStartingWith As String = "", Optional ByVal pReasonDlm As String = "|", Optional ByRef pOutReason As String = "")
        'exports all Items for editing and reimporting; a) queries all items, b) create template from header info, c) write all as AL into template
        Dim Ans As Boolean
        Dim WhatStr As String

        Dim AL As New List(Of String)
        ' Cleared so that TemplateToARs sets the header field names for this run.
        HdrUserFldNamesAR = Nothing
        Try
            ' DoingTrns chooses the template that TemplateToARs loads and is also the prefix of
            ' every progress label.
            DoingTrns = "Items"
            FldPtr = 0
            HdrUserFldNamesAR = Nothing

            fnDebug("Do Export Items Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith)

            ' Gives TemplateToARs 501 empty slots, indexes 0 to 500, for the template's header
            ' fields.
            ReDim HdrFlds(500)
            ' Exits only when TemplateToARs fails and the shared retB also holds Cancel; a failure
            ' with any other retB value lets the export go on.
            If Not TemplateToARs(DoingTrns, pOutReason) AndAlso retB = MsgBoxResult.Cancel Then GoTo ExitFunction
            '    template is returned in hdrflds that is return array of fields - set global array indicator HdrUserFldNamesAR
            'build query for template

            LabelUpdate(DoingTrns & " Export Started - query " & AccntAP, , True)
            If bStop Then
                LabelUpdate(DoingTrns & " Export Stopped", , True)
                GoTo ExitFunction
            End If

            ' On failure the query's own reason stays in pOutReason after the "No items returned"
            ' prefix.
            If Not aQBCom.ItemQuerySub(, , , , , , , , , , , , 100, , , , , , , , , , , , , , , , , , , , , , , , , , , , True, , , QBAPIV3Cl.ItemsRetLO, , , pOutReason) Then
                pOutReason = "No items returned " & pOutReason
                GoTo ExitFunction

            End If
            LabelUpdate("Process " & DoingTrns & " from " & AccntAP, , True)
            Dim sSS As String
            Dim fId As String
            Dim fValue As String
            Dim ItmType As ItemTypeEnum
            For Each Trns In QBAPIV3Cl.ItemsRetLO
                If bStop Then
                    LabelUpdate(DoingTrns & " Export Stopped", , True)
                    GoTo ExitFunction
                End If
                ' ReDim without Preserve clears every slot, so values from the previous item
                ' cannot carry into this item's line.
                ReDim Flds(500)
                ' Every line begins with the export type "Item". Each later Copy2Fld returns a
                ' status in sSS, which is added to pOutReason with pReasonDlm; with "|", three
                ' fields give "s1|s2|s3|".
                Call Copy2Fld("Item", "ExportType", -3, , , , , , sSS)

                fId = "ID" : fValue = Trns.Id
                Copy2Fld(fValue, fId, -3, , , , , , sSS)
                pOutReason = pOutReason & sSS & pReasonDlm

                fId = "FullyQualifiedName" : fValue = Trns.FullyQualifiedName
                Copy2Fld(fValue, fId, -3, , , , , , sSS)
                pOutReason = pOutReason & sSS & pReasonDlm

                fId = "Name" : fValue = Trns.Name
                Copy2Fld(fValue, fId, -3, , , , , , sSS)
                pOutReason = pOutReason & sSS & pReasonDlm

                fId = "Active" : fValue = Trns.Active
                Copy2Fld(fValue, fId, -3, , , , , , sSS)
                pOutReason = pOutReason & sSS & pReasonDlm

                fValue = Trns.Description : fId = "Description"
                Copy2Fld(fValue, fId, -3, , , , , , sSS)
                pOutReason = pOutReason & sSS & pReasonDlm

                fId = "Taxable" : fValue = Trns.Taxable
                Copy2Fld(fValue, fId, -3, , , , , , sSS)
                pOutReason = pOutReason & sSS & pReasonDlm

                fId = "SalesTaxIncluded" : fValue = Trns.SalesTaxIncluded
                Copy2Fld(fValue, fId, -3, , , , , , sSS)
                pOutReason = pOutReason & sSS & pReasonDlm

                fId = "UnitPrice" : fValue = Trns.UnitPrice
                Copy2Fld(fValue, fId, -3, , , , , , sSS)
                pOutReason = pOutReason & sSS & pReasonDlm

                fId = "Type" : ItmType = Trns.Type : fValue = ItmType.ToString
                Copy2Fld(fValue, fId, -3, , , , , , sSS)
                pOutReason = pOutReason & sSS & pReasonDlm

                fId = "IncomeAccountRef.Name"
                ' A missing reference is written as an empty value, with True in the sixth
                ' argument and no status, so pOutReason gets no entry for this field.
                If Trns.IncomeAccountRef Is Nothing Then
                    Copy2Fld("", fId, -3, , , True)
                Else
                    fValue = Trns.IncomeAccountRef.name : Copy2Fld(fValue, fId, -3, , , , , , sSS)
                    pOutReason = pOutReason & sSS & pReasonDlm
                End If

                fValue = Trns.PurchaseDesc : fId = "PurchaseDesc"
                Copy2Fld(fValue, fId, -3, , , , , , sSS)
                pOutReason = pOutReason & sSS & pReasonDlm

                fId = "PurchaseTaxIncluded"
                ' In VB, comparing a Boolean with Nothing tests for False, so a False value also
                ' takes the empty branch and is exported as an empty field.
                If Trns.PurchaseTaxIncluded = Nothing Then
                    Copy2Fld("", fId, -3, , , True)
                Else
                    fValue = Trns.PurchaseTaxIncluded : Copy2Fld(fValue, fId, -3, , , , , , sSS)
                    pOutReason = pOutReason & sSS & pReasonDlm
                End If

                fId = "PurchaseCost" : fValue = Trns.PurchaseCost
                Copy2Fld(fValue, fId, -3, , , , , , sSS)
                pOutReason = pOutReason & sSS & pReasonDlm

                fId = "ExpenseAccountRef.Name"
                If Trns.ExpenseAccountRef Is Nothing Then
                    Copy2Fld("", fId, -3, , , True)
                Else
                    fValue = Trns.ExpenseAccountRef.name : Copy2Fld(fValue, fId, -3, , , , , , sSS)
                    pOutReason = pOutReason & sSS & pReasonDlm
                End If

                fId = "AssetAccountRef.Name"
                If Trns.AssetAccountRef Is Nothing Then
                    Copy2Fld("", fId, -3, , , True)
                Else
                    fValue = Trns.AssetAccountRef.name : Copy2Fld(fValue, fId, -3, , , , , , sSS)
                    pOutReason = pOutReason & sSS & pReasonDlm
                End If

                fId = "TrackQtyOnHand"
                If Trns.TrackQtyOnHand = Nothing Then
                    Copy2Fld("", fId, -3, , , True)
                Else
                    fValue = Trns.TrackQtyOnHand : Copy2Fld(fValue, fId, -3, , , , , , sSS)
                    pOutReason = pOutReason & sSS & pReasonDlm
                End If

                fId = "QtyOnHand" : fValue = Trns.QtyOnHand
                Copy2Fld(fValue, fId, -3, , , , , , sSS)
                pOutReason = pOutReason & sSS & pReasonDlm

                fId = "SalesTaxCodeRef.Name"
                If Trns.SalesTaxCodeRef Is Nothing Then
                    Copy2Fld("", fId, -3, , , True)
                Else
                    fValue = Trns.SalesTaxCodeRef.name : Copy2Fld(fValue, fId, -3, , , , , , sSS)
                    pOutReason = pOutReason & sSS & pReasonDlm
                End If

                fId = "InvStartDateSpecified"
                ' The test is on the Specified flag, but the value written is InvStartDate itself.
                If Trns.InvStartDateSpecified = Nothing Then
                    Copy2Fld("", fId, -3, , , True)
                Else
                    fValue = Trns.InvStartDate : Copy2Fld(fValue, fId, -3, , , , , , sSS)
                    pOutReason = pOutReason & sSS & pReasonDlm
                End If
                fId = "AbatementRateSpecified"
                ' As with InvStartDate, the flag decides whether AbatementRate is written or the
                ' field is left empty.
                If Trns.AbatementRateSpecified = Nothing Then
                    Copy2Fld("", fId, -3, , , True)
                Else
                    fValue = Trns.AbatementRate : Copy2Fld(fValue, fId, -3, , , , , , sSS)
                    pOutReason = pOutReason & sSS & pReasonDlm
                End If

                ' Joins all 501 slots of Flds, so with pDLM "," an item gives one comma-separated
                ' line in the order Copy2Fld placed the fields.
                AL.Add(Join(Flds, pDLM))
            Next
            ' pDoExport is not a parameter here. When it is False the lines are built but never
            ' written, and Ans stays False.
            If pDoExport Then
                Ans = WriteFile(AL, , , pOutReason)
            End If

        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            ' This assignment replaces every status gathered so far with the error text.
            pOutReason = "Do Export Items Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim PartStack As String = Right(ex.StackTrace, 10)
            ' Breaks into the debugger only when MyTesting is set.
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, , , , , True)

        End Try

ExitFunction:
        ' AL is created where it is declared, so the count is the number of items processed before
        ' the exit.
        fnDebug("Do Export Items Exit " & Ans & " " & pOutReason & " Count=" & If(AL Is Nothing, "None", AL.Count))
        Return Ans

    End Function

End Module
#End If
