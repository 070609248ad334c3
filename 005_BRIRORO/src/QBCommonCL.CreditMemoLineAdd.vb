' Adds one sales line to a QuickBooks credit memo and reports success as a Boolean, with a failure
' reason returned in pOutReason. It first settles which tax code the line should carry. Unless
' Doing is "L", it then makes sure the credit memo header exists through CreditMemoAddSub. It
' hands the line to QBAPIV3Cl.QBAPIAddSalesLine and, when custom fields are given, passes them to
' QBCustomerFields.DEAddSub. Runtime errors go to one handler that records the message, shows it,
' and returns through TryExit. Option Compare Text makes every =, <> and InStr comparison here
' case-insensitive, so Doing = "l" also counts as "L".
Option Compare Text
Imports DevDefined.OAuth
Imports Intuit.Ipp.Data

Partial Public Class QBCommonCL
    ''' <summary>
    ''' Object-typed public field that CreditMemoLineAddSub sets to its new line object when pGroup
    ''' is True.
    ''' </summary>
    Public CreditMemoLineGroupAdd As Object

    ''' <summary>
    ''' Returns True only after the header step, the sales line and any custom-field step have all
    ''' finished. It returns False when the tax code Id is not found, the header or line add fails,
    ''' or an error reaches the handler.
    ''' </summary>
    Public Function CreditMemoLineAddSub(ByRef pLineAR As List(Of Line), pName As String, Optional pDate As String = "", Optional pServiceDate As String = "", Optional pItem As String = "", Optional pQty As String = "", Optional pPrice As String = "", Optional pAmt As String = "", Optional pDesc As String = "", Optional pDoTax As Boolean = True, Optional pTaxableStr As String = "", Optional pPending As String = "", Optional pShipMethod As String = "", Optional pTemplate As String = "", Optional pRep As String = "", Optional pClass As String = "", Optional pClassListID As String = "", Optional pLineClass As String = "", Optional pLineClassListID As String = "", Optional pGroup As Boolean = False, Optional pPONum As String = "", Optional pMemo As String = "", Optional ByRef pOutInListID As String = "", Optional pBlanksOK As Boolean = False, Optional pRefNo As String = "", Optional ByRef pCFAR As Object = Nothing, Optional ByRef pOutInItemListID As String = "", Optional pTaxCode As String = "", Optional ByRef pOutInTaxCodeId As String = "", Optional pApplyToRefNo As String = "", Optional pApplyToTxnID As String = "", Optional pAllowBlankRefNO As Boolean = False, Optional pUOM As String = "", Optional pOutLineObj As Intuit.Ipp.Data.Line = Nothing, Optional pInventorySite As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim X As Integer, Y As Integer, Z As Integer, Z1 As Integer, Z2 As Integer
        Dim VarStr0 As String
        Dim VarStr1 As String = ""
        Dim VarStr2 As String = ""
        Dim VarStr3 As String = ""
        Dim VarStr4 As String = ""
        Dim VarStr5 As String = ""
        Dim B As Boolean = False
        On Error GoTo Catch1
        pOutLineObj = Nothing
        Dim ItemDetail As Intuit.Ipp.Data.SalesItemLineDetail = New Intuit.Ipp.Data.SalesItemLineDetail
        fnDebug("CreditMemo Line Add Sub entered " & pName & "," & pServiceDate & "," & pItem, 5)
        ' With no tax code and no tax code Id, a taxable flag starting with Y, T or 1 (for example
        ' "yes" or "True") selects the default taxable code. Any other flag, such as "No", leaves
        ' pTaxCode blank.
        If pTaxCode = "" And pOutInTaxCodeId = "" Then
            If pTaxableStr <> "" Then
                If pTaxableStr.ToUpper.StartsWith("Y") OrElse pTaxableStr.ToUpper.StartsWith("T") OrElse pTaxableStr.ToUpper.StartsWith("1") Then
                    pTaxCode = QBAPIV3Cl.TaxCodeTaxDefault
                End If
            End If
        Else
            ' When a tax code Id is given, a taxable flag makes the code name come from the tax
            ' code table by that Id and replace any pTaxCode passed in. Without a taxable flag,
            ' pTaxCode stays as passed.
            If pOutInTaxCodeId <> "" Then
                If pTaxableStr <> "" Then
                    If pTaxableStr.ToUpper.StartsWith("Y") OrElse pTaxableStr.ToUpper.StartsWith("T") OrElse pTaxableStr.ToUpper.StartsWith("1") Then
                        Z = QBAPIV3Cl.GetTaxCodeNdx("", False, pOutInTaxCodeId, "")
                        ' A negative index means the Id is not in the loaded tax codes, so the
                        ' function exits with False and gives the Id and name as the reason.
                        If Z < 0 Then
                            pOutReason = "Tax Code Id not found " & pOutInTaxCodeId & " " & pName
                            GoTo TryExit
                        End If
                        pTaxCode = QBAPIV3Cl.TaxCodeAR(Z)
                    End If
                End If
            End If
        End If
        ' In mode "L" the header step is skipped, so the line goes straight to the sales-line
        ' call.
        If Not (Doing = "L") Then
            ' Creates or finds the credit memo header for this customer, date, template, rep,
            ' class, PO and ref number. pOutReason is passed along so a failure there can be
            ' reported to the caller.
            If Not CreditMemoAddSub(pName, pDate, "", "", pPending, pOutInListID, pTemplate, "", pShipMethod, pRep, pClass, pClassListID, pPONum, "", pRefNo, pAllowBlankRefNO, False, False, "", "", Nothing, Nothing, "", "", Nothing, True, False, "", "", "", "", "", "", Nothing, "", "", Nothing, "", "", True, 0, "", False, "", "", "", "", "", pOutReason) Then
                GoTo TryExit
            End If
        End If
        fnDebug("CreditMemo Line Add Sub  2 entered " & pName & "," & pDate & "," & pItem, 5)
        ' Cleared so the sales-line call does not start from an item result left by an earlier
        ' call.
        ORItemRet = Nothing
        ' Passes the caller's line list with item, description, price, quantity, amount, tax code
        ' and Id, service date and class.
        If Not QBAPIV3Cl.QBAPIAddSalesLine(ORItemRet, pLineAR, pItem, "", pDesc, pPrice, pQty, pAmt, Nothing, pTaxCode, pOutInTaxCodeId, "", pServiceDate, pClass, Nothing, Nothing, Nothing, Nothing, Nothing, False, "", False, False, pOutReason) Then
            ' Exit Function skips TryExit, so the function returns its default False, and the
            ' reason comes from the failed call.
            X = 2 : Exit Function
        End If
        WhereAt = "ILAS, no qty DEs "
        ' Custom fields are added only when line-level custom fields are supported and a field set
        ' was given.
        If Not bQBLineDEsNotSupported AndAlso Not (IsNothing(pCFAR)) Then
            QBCustomerFields.DEAddSub(InvoiceLineAdd, pCFAR, "")
        End If
        ' Success is set before leaving through TryExit, and the function returns here.
        CreditMemoLineAddSub = True : GoTo TryExit
        Dim Amt As Double, QtyTypeAR() As String
        Dim InvoiceLine As Intuit.Ipp.Data.Line
        Dim TxnTaxDetail As Intuit.Ipp.Data.TxnTaxDetail
        pOutLineObj = New Intuit.Ipp.Data.Line
        If pGroup Then
            CreditMemoLineGroupAdd = pOutLineObj
            QBSetVal(CType(ItemDetail, Intuit.Ipp.Data.ItemLineDetail).ItemRef.name, pItem, False, False, False, True, False, "")
            QBSetVal(CType(ItemDetail, Intuit.Ipp.Data.ItemLineDetail).Qty, pQty, False, False, False, True, False, "")
            CType(ItemDetail, Intuit.Ipp.Data.ItemLineDetail).QtySpecified = True
        Else
            CreditMemoLineAdd = pOutLineObj
            If pOutInItemListID <> "" Then
                CType(ItemDetail, Intuit.Ipp.Data.ItemLineDetail).ItemRef.Value = pOutInItemListID
            Else
                QBSetVal(CType(ItemDetail, Intuit.Ipp.Data.ItemLineDetail).ItemRef.name, pItem, False, False, False, True, False, "")
            End If
            If pItem = "" Then GoTo Cont5
            If QBAPIV3Cl.ThisItemNdx > -1 Then
                Y = UBound(aQB.SupQtyTypesAR)
                For X = 0 To Y
                    If Len(aQB.SupQtyTypesAR(X)) = 0 Then Exit For
                    If QBAPIV3Cl.ItemXTypeAR(QBAPIV3Cl.ThisItemNdx) = aQB.SupQtyTypesAR(X) Then GoTo SetQty
                Next
            Else
                GoTo SetQty
            End If
            GoTo Cont5
SetQty:
            QBSetVal(CType(ItemDetail, Intuit.Ipp.Data.ItemLineDetail).Qty, pQty, False, False, False, True, False, "")
            CType(ItemDetail, Intuit.Ipp.Data.ItemLineDetail).QtySpecified = True
Cont5:
            VarStr1 = pServiceDate
            X = InStr(VarStr1, " ") : If X = 0 Then X = InStr(VarStr1, "T")
            If X > 0 Then VarStr1 = Trim(Left(VarStr1, X - 1))

            QBSetVal(ItemDetail.ServiceDate, VarStr1, False, False, False, True, False, "")
            If Right(pPrice, 1) <> "%" Then
                CType(ItemDetail, Intuit.Ipp.Data.ItemLineDetail).AnyIntuitObject = CType(pPrice, Decimal)
                CType(ItemDetail, Intuit.Ipp.Data.ItemLineDetail).ItemElementName = Intuit.Ipp.Data.ItemChoiceType.UnitPrice
            Else
                CType(ItemDetail, Intuit.Ipp.Data.ItemLineDetail).ItemElementName = Intuit.Ipp.Data.ItemChoiceType.RatePercent
                CType(ItemDetail, Intuit.Ipp.Data.ItemLineDetail).AnyIntuitObject = CType(Replace(pPrice, "%", ""), Decimal)
            End If
            If Len(pAmt) > 0 AndAlso Right(pAmt, 1) <> "%" Then
                VarStr2 = Format(Val(pAmt), CurrencyPurchaseFormat)
                QBSetVal(CreditMemoLineAdd.Amount,
                         CDec(Val(pAmt)),
                         False, False, False, True, False, "")
            End If
            QBSetVal(CreditMemoLineAdd.Description, pDesc,
                     pBlanksOK, False, False, True, False, "")
            CheckClass(pLineClass, "")
            If Len(pLineClassListID) = 0 Then
                QBSetVal(CType(ItemDetail, Intuit.Ipp.Data.ItemLineDetail).ClassRef.name, pLineClass,
                         False, False, False, True, False, "")
            Else
                QBSetVal(CType(ItemDetail, Intuit.Ipp.Data.ItemLineDetail).ClassRef.Value, pLineClassListID,
                         False, False, False, True, False, "")
            End If
            If pDoTax OrElse DoingQBOE Then
                TxnTaxDetail = New Intuit.Ipp.Data.TxnTaxDetail
                CType(ItemDetail, Intuit.Ipp.Data.ItemLineDetail).TaxCodeRef = New Intuit.Ipp.Data.ReferenceType
                CType(ItemDetail, Intuit.Ipp.Data.ItemLineDetail).TaxCodeRef.name = pTaxCode
            End If
        End If
        If Not bQBLineDEsNotSupported AndAlso Not (IsNothing(pCFAR)) Then
            QBCustomerFields.DEAddSub(CreditMemoLineAdd, pCFAR, "")
        End If
        If CreditMemoLineAddSub Then
            CreditMemoLineAdd.AnyIntuitObject = ItemDetail
            CreditMemoLinesAR.Add(CreditMemoLineAdd)
        End If
' Single return point for the normal and error paths, returning whatever CreditMemoLineAddSub
' holds at that moment.
TryExit:
        Return CreditMemoLineAddSub
Catch1:
        Ern = Err.Number : Erd = Err.Description
        Msg = "CreditMemo Add Line Sub Err=" & Ern & " " & Erd
        Select Case Ern
            ' Error 438 (object does not support the property or method) skips the failing
            ' statement and carries on with the next one.
            Case 438
                If QBAPIV3Cl.MyTesting Then Stop
                Resume Next
        End Select
        If QBAPIV3Cl.MyTesting Then
            ' In testing mode, execution stops in the debugger. With L left at 0 the failing
            ' statement is retried, and setting L to 1 in the debugger skips it.
            L = 0 : Stop : Select Case L
                Case 0 : Resume
                Case 1 : Resume Next
            End Select
        End If
        Msg = "Unable to complete CreditMemo Line Add " & vbCrLf & Msg
        pOutReason = Msg
        ' The reason is shown with continue, terminate and cancel choices. A cancel answer puts an
        ' aborted message on the main form before the function returns through TryExit.
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing) : If RetB = vbCancel Then formMainlblMsgText = "Operation aborted (ILA38)"
        ' Returns False for any error raised before success was set at the end of the add.
        Resume TryExit
    End Function
End Class
