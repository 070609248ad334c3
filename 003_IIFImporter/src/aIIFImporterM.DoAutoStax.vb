' Works out the sales-tax amount for one imported IIF line and adds it to a running total, or
' hands the work to an alternate routine, depending on options on the main form. The amount field
' of the current row is negated into module state. For AUTOSTAX items, or GST/PST items in a
' Canadian company file, the row's customer is resolved against the cached customer collection and
' then by live queries. After that the amount is subtracted from slot 0 of the shared dTaxesAR
' array. Failures are reported through the shared error dialogs, with the answer read back from
' retB.
Imports BRIRORO.QBCommonCL
Imports BRIRORO.QBAPIV3Cl
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Services
Imports Intuit.Ipp.Exception

Partial Friend Module aIIFImporterM



    ''' <summary>
    ''' Returns True when the row needs no tax or its tax has been added. Returns False on the error
    ''' paths that jump straight to EXIT_DAS. pOutReason carries the error text when the error
    ''' handler is reached.
    ''' </summary>
    Public Function DoAutoStax(ByRef pAddObj As Object, ByRef pOrLineObj As Object,
        ByRef pLineObj As Object,
        ByRef pPrice As Object,
        ByRef pAmt As String,
        ByRef pTrnsTotalAmtStr As String,
        ByRef pOutrItemNdx As Int16,
        Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ERROR_HANDLER
        Dim i As Integer
        Dim TaxLines As Integer
        Dim CustListID As String
        Dim CustomerName As String
        Dim Cust As String
        Dim TrnsAmt As Double
        Dim V1a As Integer
        Dim CustNotFound As Boolean

        Dim ItemSalesTax As String

        fnDebug("Do Auto Stax Entered " & pPrice & "\" & pAmt & "\" & pTrnsTotalAmtStr)

        ' CustListID is reused here as a scratch string for the amount field. For example, "12.50"
        ' makes TaxAmtAutoSTaxDbl -12.5.
        GetFldSNdxIfThere(CustListID, pgmfAMOUNT, False)

        TaxAmtAutoSTaxDbl = -FixVal(CustListID)
        ' Every return path below leaves TaxAmtAutoSTaxDbl already set.
        If FormMain.chkUseOldTaxModule.Checked Then
            DoAutoStax = UseOldTaxModule(pPrice, pAmt, pAddObj, pOrLineObj, pLineObj)
            GoTo EXIT_DAS
        End If

        If FormMain.chkQBCalcsTax.Checked Then
            DoAutoStax = True
            GoTo EXIT_DAS
        End If
        DoAutoStax = False
        ' A zero line amount needs no tax work and counts as success. A value such as 0.004 also
        ' passes here.
        If Math.Abs(Val(pAmt)) < 0.01 Then
            DoAutoStax = True
            GoTo EXIT_DAS
        End If

        ' The item type comes from the EXTRA column and is upper-cased, so "autostax" also matches
        ' the test below.
        ItemSalesTax = UCase(Flds(sNdxAR(pgmfEXTRA))) ' USES EXTRA FIELD

        qbCommon.ItemSalesTaxRet = Nothing


        TaxLines = -4

        If ItemSalesTax = "AUTOSTAX" OrElse (qbCommon.qbCountry = "CA" AndAlso (ItemSalesTax = "GST" OrElse ItemSalesTax = "PST")) Then
            WhereAT = "DAS, ASTAX "
            TrnsAmt = FixVal(pTrnsTotalAmtStr)
            GetIfThere(CustListID, tNdxAR, pgmfNAME, TrnsFlds) ' Cust name
            ' Spaces around the job separator are dropped, so "Smith : Job1" becomes "Smith:Job1"
            ' before it is compared with the cached full names.
            CustListID = Replace(Replace(CustListID, " :", ":"), ": ", ":")
            If qbCommon.qbCountry <> "US" Then
                fnDebug("Do Auto Stax " & qbCommon.qbCountry & " Start Total Amt=" & TrnsAmt)
            End If
            TaxLines = 0

            qbCommon.CustTaxItem = ""
            qbCommon.CustTaxCode = ""
            If Not qbCommon.CustomerCollection Is Nothing Then
                TaxLines = qbCommon.CustomerCollection.Count
            End If
            WhereAT = "DAS, ASTAX 11111 "
            CustNotFound = True
            If TaxLines > 0 Then  ' we MUST have SOMETHING eh?
                ' The collection is indexed from 1, hence i + 1. The first full-name match
                ' supplies the customer's default tax code.
                For i = 0 To TaxLines - 1
                    qbCommon.CustomerRet = qbCommon.CustomerCollection.Item(i + 1)
                    Cust = UCase(Trim(qbCommon.CustomerRet.FullyQualifiedName))
                    WhereAT = "DAS, ASTAX 11111 AAA "
                    If CustListID = Cust Then
                        QBGetValRN(qbCommon.CustomerRet.DefaultTaxCodeRef, qbCommon.CustTaxCode)
                        CustNotFound = False
                        Exit For
                    End If
                Next
            End If

            If CustNotFound Then

                WhereAT = "DAS, ASTAX 2222 "
                ' The name on the transaction object being built is used for the fallback query,
                ' not the IIF name field.
                qbCommon.aQBCom.QBGetValFN(pAddObj.CustomerRef, CustomerName)
                WhereAT = "DAS, ASTAX 2222 AAA "
                If CustomerName <> "" Then
                    If Not qbCommon.aQBCom.CustomerQuerySub(CustomerName) Then
                        WhereAT = "DAS, ASTAX 3333 "
                        Msg = "Customer (" & CustomerName & ") not found doing AUTOSTAX"

                        ' For a job, the last ":" segment is dropped so the parent is tried
                        ' instead. For example, "Smith:Job1" becomes "Smith", and "A:B:C" becomes
                        ' "A:B".
                        If InStr(CustomerName, ":") > 0 Then
                            V1 = Split(CustomerName, ":")
                            V1a = UBound(V1)
                            If V1a > 0 Then
                                ReDim Preserve V1(V1a - 1)
                                Cust = Join(V1, ":")
                                WhereAT = "DAS, ASTAX 3333 AAAA "
                                If Not qbCommon.aQBCom.CustomerQuerySub(Cust, , , 1) Then
                                    If FormMain.optAddCustomersIfError.Checked Then
                                        WhereAT = "DAS, ASTAX 3333 BBBB "
                                        ' Customers are added only when that option is set.
                                        ' Otherwise the record is reported and the function exits
                                        ' with False.
                                        If Not CustomerAddSubIIFTrns(tNdxAR, CustomerName, , pOutReason) Then
                                            Msg = "Add Customer Function did not work - Hit YES after it is fixed in " & AccntAP & " or NO to contintue, CANCEL to abort Rec#=" & InCnt
                                            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to Fix, NO to Skip, Cancel to STOP Import", MsgBoxStyle.YesNoCancel, -4, False, False, True)
                                            If retB = vbCancel Then
                                                FormMain.lblMsg.Text = "Operation aborted (32123AA)"
                                            End If
                                            GoTo EXIT_DAS
                                        End If
                                    Else
                                        WhereAT = "DAS, ASTAX 3333 DDDD "
                                        Msg = "Customer/Job  (" & CustomerName & ") not found doing AUTOSTAX"
                                        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate")
                                        GoTo EXIT_DAS

                                    End If
                                Else
                                    GoTo HaveCust1
                                End If
                            End If
                            ' Reached after the customer add succeeds, so the tax is still
                            ' accumulated for this record.
                            WhereAT = "DAS, ASTAX 4444 "
                            ' Reached after the customer add succeeds, so the tax is still
                            ' accumulated for this record.
                            GoTo HaveCust1
                        End If
                        ' A name with no ":" that fails the query cannot fall back to a parent, so
                        ' it ends here with False.
                        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel)
                        If retB = vbCancel Then
                            FormMain.lblMsg.Text = "Operation Canceled DAS7621"
                        End If
                        GoTo EXIT_DAS
                    End If

                    fnDebug("Do Auto STAX Customer Query Worked " & CustomerName)
                Else
                    fnDebug("Do Auto Stax, customer blank " & InCntWorkingOn)
                    GoTo EXIT_DAS
                End If
            End If
' From here on, qbCommon.CustomerRet may be the last entry scanned rather than a match, or
' nothing. It is only logged.
HaveCust1:
            WhereAT = "DAS, ASTAX Have Cust 1 "

            If qbCommon.CustomerRet Is Nothing Then
                fnDebug("DAS, Customer Ret is nothing ")
            End If
            WhereAT = "DAS, ASTAX Have Cust 1 AAA "
            If qbCommon.qbCountry <> "US" Then
                fnDebug("Do Auto Stax " & qbCommon.qbCountry & " From Cust Item/Code=" & qbCommon.CustTaxItem & "/" & qbCommon.CustTaxCode)
                ' Outside the US, an empty tax item falls back to the row's item column, and an
                ' empty tax code falls back to the company default taxable code.
                If qbCommon.CustTaxItem = "" Then
                    GetFldSNdxIfThere(qbCommon.CustTaxItem, pgmfInvItem, False)
                End If
                If qbCommon.CustTaxCode = "" Then
                    qbCommon.CustTaxCode = qbCommon.DefaultTaxableSalesTaxCode
                End If
            End If
            WhereAT = "DAS, ASTAX Have Cust 1 BBB "

            ' ItemSalesTax is reused to hold the amount text. Its value as an item type is no
            ' longer needed at this point.
            GetFldSNdxIfThere(ItemSalesTax, pgmfAMOUNT, False)
            If dTaxesAR Is Nothing Then
                ' ReDim(1) gives two slots, 0 and 1. Only slot 0 is updated here, and it keeps
                ' growing across calls until something else resets the array.
                ReDim dTaxesAR(1)
            End If
            ' Subtracting the parsed amount turns a stored value of "-3" into +3 in the total.
            dTaxesAR(0) -= FixVal(ItemSalesTax)

            DoAutoStax = True
            GoTo EXIT_DAS

        End If

        DoAutoStax = True

EXIT_DAS:
        fnDebug("Do Auto STax Exit " & DoAutoStax & " " & pOutReason)
        Exit Function

ERROR_HANDLER:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Do Auto STax err=" & Ern & " " & Erd & ", Rec#=" & InCnt & " Where=" & WhereAT


        ' These two error numbers are treated as unsupported requests. The request XML is logged
        ' and execution goes on with the statement after the one that failed.
        If Ern = -2147220725 OrElse Ern = 1030 Then
            fnDebug("Do Auto Stax Not supported " & qbCommon.RequestMsgSet.ToXMLString)
            If MyTesting Then Stop
            Resume Next
        End If
        If MyTesting Then Stop : Resume
        ' Any other error returns whatever value DoAutoStax had at that point. That value is False
        ' for errors raised before it is first assigned.
        pOutReason = Msg
        DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7)

        If retB = vbCancel Then
            FormMain.lblMsg.Text = "Canceled DAS008199"

        End If
        ' Resume clears the error state before leaving through the common exit, so the exit log
        ' line still runs.
        Resume EXIT_DAS

    End Function

End Module
