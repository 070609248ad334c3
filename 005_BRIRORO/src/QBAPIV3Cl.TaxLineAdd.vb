' Builds Intuit IPP data objects for a sales transaction: a discount line, a transaction tax
' detail, and a physical address taken from a flat string array. QBAPITaxLineAdd makes sure a
' service context exists, then sends US or blank-country companies to QBAPITaxLineAddUS and all
' other countries to QBAPITaxLineAddNonUS. The US path resolves tax codes through the shared
' GetTaxCodeNdx/TaxCodeIDAR tables, while the non-US path queries TaxCode records from the service
' through the shared theContext. Each method reports its outcome through the ByRef pOutReason
' string and returns Nothing when it cannot build its object. QBAPIAddressAdd pads the address
' array before calling DoCommonAddr, which reads fixed positions up to index 16.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter


Partial Public Class QBAPIV3Cl


    ''' <summary>
    ''' Returns Nothing when the company preferences disallow discounts or pDiscountAmt is Nothing
    ''' or empty. Otherwise a line is always built, even when parsing fails. A trailing "%" selects
    ''' a percent discount, so "10%" gives DiscountPercent 10 with PercentBased set. Any other text
    ''' is an amount whose sign is dropped, so "-25.50" becomes 25.50. pOutInDiscountAccntId is both
    ''' input and output: a non-empty value is used as-is, and an empty one is filled by looking up
    ''' pDiscountAccnt.
    ''' </summary>
    Public Shared Function QBAPIDiscountLineAddSub(ByVal pDiscountAmt As String, Optional ByVal pTaxCodeId As String = Nothing, Optional ByVal pClassId As String = Nothing, Optional ByVal pDiscountId As String = Nothing, Optional ByVal pDiscountAccnt As String = "Discounts Given", Optional ByRef pOutInDiscountAccntId As String = "", Optional ByRef pOutReason As String = "") As Line
        Dim LIx As Integer = 0

        Dim OutStr As String = ""
        Dim RtLine As Line = Nothing

        Try
            ' This default reason stays unless a later step overwrites it, so callers see it on a
            ' normal exit.
            pOutReason = "Transaction Doing Discount "
            Dim DscntLn As New Intuit.Ipp.Data.Line
            Dim DiscntAmt As Decimal = 0
            Dim DiscAmtStr As String = pDiscountAmt
            Dim DscntLnDetail As New Intuit.Ipp.Data.DiscountLineDetail

            ' docs say DiscountLineDetail = DiscountOverride + SalesItemLineDetail
            ' if SalesItemLineDetail is not there then they are the same thing
            ' but DiscountOverride.PercentBased is optional

            If Not (ThePreferences.SalesFormsPrefs.AllowDiscount) Then
                pOutReason = "Discounts not supported in " & CommonStubNew.AccntAp
            ElseIf Not (String.IsNullOrEmpty(DiscAmtStr)) Then

                If DiscAmtStr.EndsWith("%") Then
                    DiscAmtStr = DiscAmtStr.Substring(0, DiscAmtStr.Length - 1)
                    ' A failed TryParse leaves DiscntAmt at 0 and sets no references, but the line
                    ' is still returned with Amount 0.
                    If (Decimal.TryParse(DiscAmtStr, DiscntAmt)) Then
                        DscntLnDetail.DiscountPercent = DiscntAmt
                        DscntLnDetail.DiscountPercentSpecified = True

                        DscntLnDetail.PercentBased = True
                        If Not String.IsNullOrEmpty(pClassId) Then
                            DscntLnDetail.ClassRef = New ReferenceType() With {
                                .Value = pClassId
                            }
                        End If
                        If Not String.IsNullOrEmpty(pTaxCodeId) Then
                            DscntLnDetail.TaxCodeRef = New ReferenceType() With {
                                .Value = pTaxCodeId
                            }
                        End If
                        If Not String.IsNullOrEmpty(pDiscountId) Then
                            DscntLnDetail.DiscountRef = New ReferenceType() With {
                                    .Value = pDiscountId
                                }
                        End If
                    End If
                Else
                    ' Refs are attached only when the amount parses, which mirrors the percent
                    ' branch above.
                    If (Decimal.TryParse(DiscAmtStr, DiscntAmt)) Then
                        DiscntAmt = Math.Abs(DiscntAmt)

                        ' this is the Amount flavor of Discounts
                        If Not String.IsNullOrEmpty(pClassId) Then
                            DscntLnDetail.ClassRef = New ReferenceType() With {
                                .Value = pClassId
                            }
                        End If
                        If Not String.IsNullOrEmpty(pTaxCodeId) Then
                            DscntLnDetail.TaxCodeRef = New ReferenceType() With {
                                .Value = pTaxCodeId
                            }
                        End If
                        If Not String.IsNullOrEmpty(pDiscountId) Then
                            DscntLnDetail.DiscountRef = New ReferenceType() With {
                                    .Value = pDiscountId
                                }
                        End If

                    End If
                End If
                ' The account step is skipped only when both the account name and the account id
                ' are empty.
                If Not (pDiscountAccnt = "" And pOutInDiscountAccntId = "") Then
                    If pOutInDiscountAccntId = "" Then
                        ' A returned index of -1 means no match. The id is then read from the
                        ' shared AccountIDAR table at the same index.
                        LIx = GetAccountNdx(pDiscountAccnt, False, "", True, "", CType(-3, AccountTypeEnum), False, Nothing, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                        If LIx > -1 Then
                            pOutInDiscountAccntId = AccountIDAR(LIx)
                        Else
                            ' A missing account does not stop the method: the line is still built,
                            ' only without DiscountAccountRef.
                            pOutReason = "Discounts Account not found " & pDiscountAccnt
                        End If
                    End If
                    If Not (pOutInDiscountAccntId = "") Then
                        DscntLnDetail.DiscountAccountRef = New ReferenceType() With {
                            .Value = pOutInDiscountAccntId
                        }
                    End If
                End If

                DscntLn.AnyIntuitObject = DscntLnDetail
                ' The same parsed number goes into Amount in both branches, so "10%" also yields
                ' Amount 10.
                DscntLn.Amount = DiscntAmt
                DscntLn.AmountSpecified = True
                DscntLn.DetailType = LineDetailTypeEnum.DiscountLineDetail
                DscntLn.DetailTypeSpecified = True

                RtLine = DscntLn
            End If
            ' Builds only the text for the debug trace. It has no effect on the returned line.
            OutStr = "Nothing "
            If Not (RtLine Is Nothing) Then
                OutStr = " Disc Amt=" & CStr(DiscntAmt) & ""
            End If
            If Not (DscntLnDetail Is Nothing) Then
                If Not (DscntLnDetail.DiscountAccountRef Is Nothing) Then
                    OutStr &= " DiscAccntId=" & DscntLnDetail.DiscountAccountRef.Value
                Else
                    OutStr &= " Disc Accnt is nothing "
                End If
            Else
                OutStr &= " Disc Line Detail is nothing "
            End If

            CommonStubNew.fnDebug("AB API Discount Line Add Sub Exit " & OutStr & " " & pOutReason, 5, False, True, True, False, False)

            Return (RtLine)
        Catch ex As Exception
            Dim ErrString As String = "AB API Discount Line Add Sub Err=" & ex.Message
            ' The IDS message is added only when the inner exception is an IdsException that
            ' carries inner exceptions. Otherwise just ex.Message is reported.
            Dim ExIds As Intuit.Ipp.Exception.IdsException = TryCast(ex.InnerException, Intuit.Ipp.Exception.IdsException)
            If Not (ExIds Is Nothing) Then
                If Not (ExIds.InnerExceptions Is Nothing) Then
                    If (ExIds.InnerExceptions.Count > 0) Then
                        ErrString &= vbCrLf & ExIds.Message
                    End If
                End If
            End If
            pOutReason = ErrString
            CommonStubNew.fnDebug(ErrString, 5, False, True, True, False, False)
            ' RtLine is returned as it stood when the exception hit, which is Nothing unless the
            ' line was already assigned.
            Return (RtLine)
        End Try
    End Function

    ''' <summary>
    ''' Dispatches on QBCountry and returns the tax detail built by the chosen helper. It returns
    ''' Nothing when setup fails, automated sales tax is exclusive, or the helper fails.
    ''' </summary>
    Public Shared Function QBAPITaxLineAdd(ByVal pTaxCode As String, ByVal pTaxCodeID As String, Optional ByVal pTaxIncludedStr As String = "", Optional ByVal pAmtStr As String = "", Optional ByVal pTaxLetQBODo As Boolean = False, Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.TxnTaxDetail

        Dim OutStr As String = ""
        Dim RtTxnTaxDetail As Intuit.Ipp.Data.TxnTaxDetail = Nothing

        Dim QBTaxCodeId As String = pTaxCodeID

        Dim ThisDataService As Intuit.Ipp.DataService.DataService = Nothing
        Dim ThisContext As Intuit.Ipp.Core.ServiceContext = Nothing

        Dim QBCoPrefAccntType As String = ""
        Dim QBCoPrefAccntId As String = ""
        Dim QBCoPrefClId As String = ""
        Dim QBCoPrefClName As String = ""
        Dim ExpenseAccntId As String = ""

        On Error GoTo L1

        ' Clears the reason so that a reason from an earlier call cannot leak into this one.
        pOutReason = ""

        CommonStubNew.fnDebug("AB API Tax Line Add Entered TaxCode " & pTaxCode & " TaxCodeId=" & pTaxCodeID & " Amt=" & pAmtStr & " Incl=" & pTaxIncludedStr & " LetQBODo=" & CStr(pTaxLetQBODo) & " " & QBCountry, 5, False, True, True, False, False)

        ' QBAPIHouseKeeper runs only when the shared context is missing. If it returns False, the
        ' method exits at once with the reason the housekeeper set.
        If (theContext Is Nothing) Then
            If Not (QBAPIHouseKeeper(QBCoPrefAccntType, QBCoPrefAccntId, QBCoPrefClId, QBCoPrefClName, ExpenseAccntId, ThisContext, ThisDataService, False, Nothing, pOutReason)) Then
                Return (Nothing)
            End If
        End If

        ' Under Option Compare Text this test ignores case, so "us" also takes the US path.
        If (QBCountry = "US" Or QBCountry = "") Then
            ' When automated sales tax is both supported and the only mode, no detail is built.
            ' The method returns Nothing with reason "OnlyUseAST".
            If (AutomatedSalesTaxSupported = True) And (OnlyUseAST = True) Then
                ' you cannot set a specific tax rate when AST enabled
                pOutReason = "OnlyUseAST"
                GoTo L0
            End If
            ' The US helper is called with no sales item line, pUpdateItemLine True and
            ' pSetDefaultTaxCode False, so it never sets DefaultTaxCodeRef from here.
            RtTxnTaxDetail = QBAPITaxLineAddUS(pTaxCode, pTaxCodeID, pTaxIncludedStr, pAmtStr, pTaxLetQBODo, Nothing, True, "", False, pOutReason)
        Else
            RtTxnTaxDetail = QBAPITaxLineAddNonUS(pTaxCode, pTaxCodeID, pTaxIncludedStr, pAmtStr, pOutReason)
        End If

L0:
        OutStr = ""
        CommonStubNew.fnDebug("AB API Tax Line Add Exit " & OutStr & " " & pOutReason, 5, False, True, True, False, False)

        Return (RtTxnTaxDetail)

L1:
        ' The error is saved in the shared CommonStubNew fields so the debugger branch and the
        ' error reporter can read it.
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description

        CommonStubNew.Msg = "AB API Tax Line Add Err=" & CStr(CommonStubNew.Ern) & " " & CommonStubNew.Erd

        ' Testing mode only: errors numbered qbErrNotInVer are skipped. Other errors break into
        ' the debugger, where setting CommonStubNew.L chooses 0 to retry the failing statement, 1
        ' to return, or 2 to continue with the next statement.
        If (MyTesting = True) Then
            If (CommonStubNew.Ern = qbErrNotInVer) Then
                Resume Next
            End If
            CommonStubNew.L = 0
            Stop
            If (CommonStubNew.L = 0) Then
                Resume
            Else
                If (CommonStubNew.L = 1) Then
                    Return (RtTxnTaxDetail)
                Else
                    If (CommonStubNew.L = 2) Then
                        Resume Next
                    End If
                End If
            End If
        End If

        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

        ' Outside testing, the error is reported and the method exits through L0, returning
        ' whatever detail had been built.
        Resume L0
    End Function

    ''' <summary>
    ''' Builds a TxnTaxDetail whose TotalTax is always specified and whose TxnTaxCodeRef carries the
    ''' resolved id and name. When pSalesItemLineDetail is given and pUpdateItemLine is True, that
    ''' detail object is changed in place. Returns Nothing, with a reason, when a named tax code is
    ''' unknown or the amount is not a number.
    ''' </summary>
    Public Shared Function QBAPITaxLineAddUS(ByVal pTaxCode As String, ByVal pTaxCodeID As String, Optional ByVal pTaxIncludedStr As String = "", Optional ByVal pAmtStr As String = "", Optional ByVal pTaxLetQBODo As Boolean = False, Optional ByRef pSalesItemLineDetail As Intuit.Ipp.Data.SalesItemLineDetail = Nothing, Optional ByVal pUpdateItemLine As Boolean = True, Optional ByVal pDefaultTaxCode As String = "", Optional ByVal pSetDefaultTaxCode As Boolean = False, Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.TxnTaxDetail

        Dim TxAmt As Decimal = 0

        Dim TxIx As Integer = 0
        Dim OutStr As String = ""
        Dim RtTxnTaxDetail As Intuit.Ipp.Data.TxnTaxDetail = Nothing

        Dim QBTaxCodeId As String = pTaxCodeID

        Dim ThisDataService As Intuit.Ipp.DataService.DataService = Nothing
        Dim ThisContext As Intuit.Ipp.Core.ServiceContext = Nothing

        Dim QBCoPrefAccntType As String = ""
        Dim QBCoPrefAccntId As String = ""
        Dim QBCoPrefClId As String = ""
        Dim QBCoPrefClName As String = ""
        Dim ExpenseAccntId As String = ""

        On Error GoTo L2

        CommonStubNew.fnDebug("AB API Tax Line Add US entry country " & QBCountry & " Code=" & pTaxCode & " Id=" & pTaxCodeID & " Amt=" & pAmtStr & " " & CStr(pTaxLetQBODo) & " Incl=" & pTaxIncludedStr & " DefaultTaxCode=" & pDefaultTaxCode & OutStr, 5, False, True, True, False, False)

        If Not (QBCountry = "") Then
            If (pTaxIncludedStr = "") Then
            End If
        End If

        CommonStubNew.L = 0
        If (MyTesting = True) Then
            If (CommonStubNew.L = 1) Then
                Return (Nothing)
            End If
        End If

        ' Reads the shared context and data service, which QBAPITaxLineAdd makes sure exist when
        ' it is the caller.
        ThisContext = theContext
        ThisDataService = TheDataService
        Dim TaxCodeQueryService As QueryService(Of TaxCode) = New QueryService(Of TaxCode)(ThisContext)
        Dim QBTaxCode As New Intuit.Ipp.Data.TaxCode
        Dim TnxTaxDetail1 As New TxnTaxDetail
        Dim TLineDetail As TaxLineDetail = New TaxLineDetail()
        Dim TLine As Line

        ' Picks a code when none is named. With an item line and a current item index, the item's
        ' code is used as both name and id. A non-zero amount gives "Tax". A given id with a blank
        ' amount, or a zero amount under pTaxLetQBODo, gives the id. Anything else gives "Non".
        ' For example, pAmtStr "3.25" gives "Tax", and pAmtStr "" with id "5" gives "5".
        If (pTaxCode = "") Then
            If (Not (pSalesItemLineDetail Is Nothing)) AndAlso (ThisItemNdx > -1) Then
                pTaxCode = ItemXTaxCodeAR(ThisItemNdx)
                QBTaxCodeId = pTaxCode
            Else
                ' Val returns 0 for non-numeric text, so an amount such as "abc" does not select
                ' "Tax".
                If Not (Val(pAmtStr) = 0) Then
                    pTaxCode = "Tax"
                Else
                    If Not (pTaxCodeID = "") AndAlso ((pAmtStr = "") OrElse (Val(pAmtStr) = 0 AndAlso pTaxLetQBODo)) Then
                        pTaxCode = pTaxCodeID
                    Else
                        pTaxCode = "Non"
                    End If
                End If
            End If
        Else
            ' A named code must exist in the shared tax table. Its table id then replaces any
            ' pTaxCodeID the caller passed.
            TxIx = GetTaxCodeNdx(pTaxCode, False, "", pOutReason)
            If (TxIx < 0) Then
                pOutReason = "Tax Code/Rate not found " & pTaxCode
                ' The jump reaches the exit before RtTxnTaxDetail is assigned, so the caller
                ' receives Nothing.
                GoTo L1
            End If
            pTaxCodeID = TaxCodeIDAR(TxIx)
            QBTaxCodeId = pTaxCodeID
        End If

        ' The default code is set only for transaction-level calls that have no item line. It
        ' falls back to the resolved code name.
        If pSetDefaultTaxCode And (pSalesItemLineDetail Is Nothing) Then
            ' if DefaultTaxCode is not set, set it
            If (pDefaultTaxCode = "") Then
                pDefaultTaxCode = pTaxCode
            End If
            Dim TaxCodeRf As New ReferenceType() With {.Value = pDefaultTaxCode}
            TnxTaxDetail1.DefaultTaxCodeRef = TaxCodeRf
        End If
        ' The amount is parsed only when it is non-blank and QBO is not computing the tax. In
        ' every other case TotalTax stays 0.
        If Not (pAmtStr = "") Then
            If Not (pTaxLetQBODo) Then
                If Not (Decimal.TryParse(pAmtStr, TxAmt)) Then
                    pOutReason = "Tax Amount (" & pAmtStr & ") is invalid "
                    GoTo L1
                End If
            End If
        End If
        TnxTaxDetail1.TotalTax = TxAmt
        TnxTaxDetail1.TotalTaxSpecified = True
        ' Falls back to the id so the reference name is never blank while an id exists.
        If (pTaxCode = "") Then
            pTaxCode = QBTaxCodeId
        End If
        TnxTaxDetail1.TxnTaxCodeRef = New ReferenceType() With {.Value = QBTaxCodeId, .name = pTaxCode}
        TLine = New Line
        If (pUpdateItemLine) Then
            If Not (pSalesItemLineDetail Is Nothing) Then
                ' The item line gets pTaxCode, the resolved name such as "Tax" or "Non", rather
                ' than QBTaxCodeId.
                pSalesItemLineDetail.TaxCodeRef = New ReferenceType() With {.Value = pTaxCode}
            End If
        End If
        ' This is the only assignment of the result, so every earlier jump to L1 returns Nothing.
        RtTxnTaxDetail = TnxTaxDetail1
L1:
        OutStr = " >>>>>>> nothing"
        If Not (RtTxnTaxDetail Is Nothing) Then
            OutStr = CStr(RtTxnTaxDetail.TotalTax)
        End If
        CommonStubNew.fnDebug("AB API Tax Line Add US Exit " & pOutReason & " Code=" & pTaxCode & " Id=" & pTaxCodeID & " Amt=" & pAmtStr & " Incl=" & pTaxIncludedStr & " DefaultTaxCode" & pDefaultTaxCode & OutStr, 5, False, True, True, False, False)
        Return (RtTxnTaxDetail)
' Same testing-mode choices as in QBAPITaxLineAdd. Otherwise the error is reported and control
' resumes at L1.
L2:
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        CommonStubNew.Msg = "Account Query Subt Err=" & CStr(CommonStubNew.Ern) & " " & CommonStubNew.Erd
        If (MyTesting = True) Then
            If (CommonStubNew.Ern = qbErrNotInVer) Then
                Resume Next
            End If
            CommonStubNew.L = 0
            Stop
            If (CommonStubNew.L = 0) Then
                Resume
            End If
            If (CommonStubNew.L = 1) Then
                Return (RtTxnTaxDetail)
            End If
            If (CommonStubNew.L = 2) Then
                Resume Next
            End If
        End If
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Resume L1
    End Function

    ''' <summary>
    ''' Looks up a TaxCode on the service and returns a TxnTaxDetail holding exactly one tax line.
    ''' The line carries the first rate of the code's sales rate list and either a percent or a
    ''' total amount. Returns Nothing with a reason when the code cannot be found or the amount is
    ''' invalid.
    ''' </summary>
    Public Shared Function QBAPITaxLineAddNonUS(ByVal pTaxCode As String, ByVal pTaxCodeID As String, Optional ByVal pTaxIncludedStr As String = "", Optional ByVal pAmtStr As String = "", Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.TxnTaxDetail

        Dim TxIx As Integer = 0
        Dim OutStr As String = ""
        Dim RtTxnTaxDetail As Intuit.Ipp.Data.TxnTaxDetail = Nothing

        Dim QBTaxCodeId As String = pTaxCodeID

        Dim ThisDataService As Intuit.Ipp.DataService.DataService = Nothing
        Dim ThisContext As Intuit.Ipp.Core.ServiceContext = Nothing

        Dim QBCoPrefAccntType As String = ""
        Dim QBCoPrefAccntId As String = ""
        Dim QBCoPrefClId As String = ""
        Dim QBCoPrefClName As String = ""
        Dim ExpenseAccntId As String = ""
        Dim sql As String = ""

        On Error GoTo L2

        ' Tax-included input is refused only for a non-blank country and a string that converts to
        ' True, such as "True". Text that CBool cannot convert raises an error and goes to L2.
        If Not (QBCountry = "") Then
            If Not (pTaxIncludedStr = "") Then
                If (CBool(pTaxIncludedStr)) Then
                    pOutReason = "Tax Included handled with Global Tax Settings"
                    GoTo L1
                End If
            End If
        End If

        ThisContext = theContext
        ThisDataService = TheDataService

        Dim TaxCodeQueryService As QueryService(Of TaxCode) = New QueryService(Of TaxCode)(ThisContext)
        Dim QBTaxCode As TaxCode = Nothing
        Dim TnxTaxDetail1 As New TxnTaxDetail

        ' At least a name or an id is required. The id is queried first, and the name is queried
        ' only when no id is given. Single quotes are escaped with a backslash before they go into
        ' the IDS query text.
        If ((Not pTaxCode = "") Or (Not QBTaxCodeId = "")) Then
            If (String.IsNullOrEmpty(QBTaxCodeId)) Then
                sql = "Select * From TaxCode Where Name='" & Replace(pTaxCode, "'", "\'") & "' MaxResults 1"
                QBTaxCode = TaxCodeQueryService.ExecuteIdsQuery(sql).FirstOrDefault
            Else
                sql = "Select * From TaxCode Where Id ='" & Replace(QBTaxCodeId, "'", "\'") & "' MaxResults 1"
                QBTaxCode = TaxCodeQueryService.ExecuteIdsQuery(sql).FirstOrDefault
            End If
            ' A found record replaces both id and name with the server's values. A missing record
            ' with a caller id falls through to the check below, which returns Nothing.
            If Not (QBTaxCode Is Nothing) Then
                QBTaxCodeId = QBTaxCode.Id
                pTaxCode = QBTaxCode.Name
            Else
                If (QBTaxCodeId = "") Then
                    pOutReason = "Tax code not found " & pTaxCode
                    GoTo L1
                End If
            End If
        Else
            pOutReason = "Tax Code missing "
            GoTo L1
        End If

        Dim TLine As New Line
        If (QBTaxCode Is Nothing) Then
            If ((Not pTaxCode = "") Or (Not QBTaxCodeId = "")) Then
                pOutReason = "Tax Code not found " & pTaxCode
            Else
                pOutReason = "Tax Code is missing " & pTaxCode
            End If
        Else
            If Not (QBTaxCodeId = "") Then
                Dim TxRefDetail As New TaxLineDetail
                ' Without a sales rate list, the result still holds one tax line, but that line
                ' has no detail and there is no TxnTaxCodeRef.
                If Not (QBTaxCode.SalesTaxRateList Is Nothing) Then
                    TnxTaxDetail1.TxnTaxCodeRef = New ReferenceType() With {.name = pTaxCode, .Value = QBTaxCodeId}
                    TLine.DetailType = LineDetailTypeEnum.TaxLineDetail
                    TLine.DetailTypeSpecified = True
                    TxRefDetail.TaxRateRef = New ReferenceType()
                    If Not (QBTaxCode.SalesTaxRateList.TaxRateDetail Is Nothing) Then
                        ' Only the first rate in the list is used, so a combined code contributes
                        ' a single rate reference.
                        TxRefDetail.TaxRateRef = QBTaxCode.SalesTaxRateList.TaxRateDetail(0).TaxRateRef
                    Else
                        pOutReason = "Tax code not supported "
                        GoTo L1
                    End If
                    If Not (pAmtStr = "") Then
                        Dim IsGoodDec As Boolean = True
                        ' Any "%" marks a percent, and every "%" is removed before parsing, so
                        ' "7.5%" sets TaxPercent 7.5. Otherwise the text becomes TotalTax, so
                        ' "12.40" gives 12.40.
                        If (pAmtStr.Contains("%")) Then
                            IsGoodDec = Decimal.TryParse(Replace(pAmtStr, "%", ""), TxRefDetail.TaxPercent)
                            If (Not (IsGoodDec)) Then
                                pOutReason = "Invalid Tax Amount % " & pAmtStr
                                GoTo L1
                            End If
                            TxRefDetail.TaxPercentSpecified = True
                        Else
                            IsGoodDec = Decimal.TryParse(pAmtStr, TnxTaxDetail1.TotalTax)
                            If (Not (IsGoodDec)) Then
                                pOutReason = "Invalid Tax Amount " & pAmtStr
                                GoTo L1
                            End If
                            TnxTaxDetail1.TotalTaxSpecified = True
                        End If
                    End If
                    TLine.AnyIntuitObject = TxRefDetail
                    TLine.DetailType = LineDetailTypeEnum.TaxLineDetail
                    TLine.DetailTypeSpecified = True
                End If
                ' The one-element array makes this line the detail's only tax line.
                Dim TLines(0) As Line
                TLines(0) = TLine
                TnxTaxDetail1.TaxLine = TLines
                RtTxnTaxDetail = TnxTaxDetail1
            Else
                CommonStubNew.L = CommonStubNew.L
                pOutReason = "Tax code (id) not found " & pTaxCode
            End If
        End If

L1:
        CommonStubNew.fnDebug("AB API Tax Line Add Non US Exit " & pOutReason & " Code=" & pTaxCode & " Id=" & pTaxCodeID & " Amt=" & pAmtStr & " Incl=" & pTaxIncludedStr, 5, False, True, True, False, False)
        Return (RtTxnTaxDetail)
' Same handling as the other error blocks. Outside testing the error is reported and control
' resumes at L1, returning any detail already assigned.
L2:
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        CommonStubNew.Msg = "AB API Tax Line Add Non US Err=" & CStr(CommonStubNew.Ern) & " " & CommonStubNew.Erd

        If (MyTesting = True) Then
            If (CommonStubNew.Ern = qbErrNotInVer) Then
                Resume Next
            End If
            CommonStubNew.L = 0
            Stop
            If (CommonStubNew.L = 0) Then
                Resume
            Else
                If (CommonStubNew.L = 1) Then
                    Return (RtTxnTaxDetail)
                Else
                    If (CommonStubNew.L = 2) Then
                        Resume Next
                    End If
                End If
            End If
        End If

        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

        Resume L1
    End Function

    ''completed ********************************************************************************************
    Public Shared Function DoCommonAddr(ByVal pAddrAR As String()) As PhysicalAddress

        Dim LIx As Integer = 0
        Dim LIxs As Integer = 0
        Dim AddrAR(14) As String
        Dim CmnStr As String = Nothing
        Dim Addr As PhysicalAddress = New PhysicalAddress

        LIx = 0
        ' Copies indices 0 to 5, leaving empty or Nothing entries as Nothing in the local array.
        Do
            If Not (String.IsNullOrEmpty(pAddrAR(LIx))) Then
                AddrAR(LIx) = pAddrAR(LIx)
            End If
            LIx = LIx + 1
        Loop Until LIx > 5
        LIx = 0
        CmnStr = AddrAR(LIx)
        LIx = LIx + 1
        ' In VB, Nothing compares equal to "", so blank address lines are left unset and later
        ' lines are not shifted up.
        If Not (CmnStr = "") Then
            Addr.Line1 = CmnStr
        End If
        CmnStr = AddrAR(LIx)
        LIx = LIx + 1
        If Not (CmnStr = "") Then
            Addr.Line2 = CmnStr
        End If
        CmnStr = AddrAR(LIx)
        LIx = LIx + 1
        If Not (CmnStr = "") Then
            Addr.Line3 = CmnStr
        End If
        CmnStr = AddrAR(LIx)
        LIx = LIx + 1
        If Not (CmnStr = "") Then
            Addr.Line4 = CmnStr
        End If
        CmnStr = AddrAR(LIx)
        LIx = LIx + 1
        If Not (CmnStr = "") Then
            Addr.Line5 = CmnStr
        End If

        ' These fields are assigned without a blank check, so empty or Nothing entries pass
        ' straight through.
        Addr.City = pAddrAR(13)
        Addr.Country = pAddrAR(16)
        Addr.CountrySubDivisionCode = pAddrAR(14)
        Addr.PostalCode = pAddrAR(15)
        Addr.Note = pAddrAR(11)

        Return (Addr)
    End Function

    ''' <summary>
    ''' The address named by pSubClass, built from an array laid out as for DoCommonAddr. Nothing
    ''' when no array or only blanks are given.
    ''' </summary>
    Public Shared Function QBAPIAddressAdd(ByVal pAddrAR As String(), ByVal pSubClass As SubClassEnum) As PhysicalAddress
        ' Join concatenates every element, so an array whose elements are all blank or whitespace
        ' yields Nothing instead of an empty address.
        If pAddrAR Is Nothing OrElse Trim(Join(pAddrAR, "")) = "" Then Return Nothing
        ' Pads short arrays with Nothing up to index 16 so DoCommonAddr can read every fixed
        ' position. For example, a 6-element array gains entries 6 to 16, which leaves city,
        ' postal code and country unset. ReDim creates a new array inside this method, so the
        ' caller's array keeps its size.
        If UBound(pAddrAR) < 16 Then ReDim Preserve pAddrAR(16)
        Return DoCommonAddr(pAddrAR)
    End Function

End Class
