' Builds Intuit IPP Term objects (payment terms) from loosely typed string inputs and sends them
' through the shared TheDataService, either as a new record or as an update keyed by Id and
' SyncToken, and hands back the server's copy, Id and token through ByRef outputs. A credit-memo
' routine with fixed sample values and a helper that builds a shipping sales line share the same
' style. Each public routine reports failure through pOutReason and a Boolean or Nothing result
' instead of throwing. The shared error handlers use the class-wide Ern, Erd, WhereAt, MyTesting
' and L. Option Compare Text makes every string = and <> below case-insensitive, so "standard"
' matches "STANDARD".
Option Compare Text
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns True only when the service's Add gives back a non-null Term. A blank name fails with
    ''' "No name" before any service call. The items sent depend on the type: a "STANDARD" type with
    ''' pDueDays becomes a single DueDays item. Otherwise pTypeEn must be DATE_DRIVEN, or the call
    ''' fails with "Unknown Term Type". The four ByRef outputs are cleared first, so a failed call
    ''' never leaves values from an earlier call in them.
    ''' </summary>
    Public Shared Function QBAPITermsAddSub(ByVal pName As String, Optional ByVal pType As String = "STANDARD",
                                            Optional ByVal pTypeEn As SalesTermTypeEnum = 1, Optional ByVal pDueDays As String = "",
                                            Optional ByVal pDiscDays As String = "", Optional ByVal pDiscPct As String = "",
                                            Optional ByRef pOutRetObj As Term = Nothing, Optional ByRef pOutListID As String = "",
                                            Optional ByRef pOutSyncToken As String = "", Optional ByVal pDayOfMonthDue As String = "",
                                            Optional ByVal pDiscDayOfMonth As String = "", Optional ByVal pDateMinDays As String = "",
                                            Optional ByVal pApplyDiscountIfPaidEarly As Boolean = False, Optional ByVal pDueNextMonthdays As String = "",
                                            Optional ByVal pTermType As String = "", Optional ByVal pStatus As String = "",
                                            Optional ByVal pAddtoARandCollection As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        Dim lType As SalesTermTypeEnum
        Dim lDueDays As Integer = 0
        Dim lDiscDays As Integer = 0
        Dim lDiscPct As Integer = 0
        Dim lDayOfMonthDue As Integer = 0
        Dim lDiscDayOfMonth As Integer = 0
        Dim lDateMinDays As Integer = 0
        Dim lApplyDiscountIfPaidEarly As Boolean
        Dim lDueNextMonthdays As Integer = 0
        Dim lStatus As Boolean
        Dim actvstr As String = ""
        Dim ldeleted As Boolean
        Dim lHidden As Boolean
        Dim lReadonly As Boolean
        Dim lHasFileAttachment As Boolean
        Dim lSpecialFlag As Boolean = False
        ' Any runtime error from here on jumps to PROC_ERR, which fills pOutReason and resumes at
        ' PROC_EXIT, so the result stays False unless it was already set.
        On Error GoTo PROC_ERR
        pOutReason = ""
        pOutListID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        If pName = "" Then
            pOutReason = "No name"
            GoTo PROC_EXIT
        End If
        fnDebug("QB API Terms Add Sub Entered Name=" & pName, 5, False, True, True, False, False)
        Dim lTerm As New Term
        lTerm.Name = pName
        ' pType is stored exactly as passed; it is also the text tested below, while pTypeEn only
        ' picks the date-driven branch.
        lTerm.Type = pType
        If pDiscPct <> "" Then
            ' Val reads the leading number once "%" is removed, so "2.5%" gives 2.5, and text with
            ' no leading digits gives 0.
            Dim disc As New Decimal(Val(pDiscPct.Replace("%", "")))
            lTerm.DiscountPercent = disc
            lTerm.DiscountPercentSpecified = True
        End If
        ' New terms are always created active; only the update routine can send Active as False.
        lTerm.Active = True
        lTerm.ActiveSpecified = True

        ' AnyIntuitObjects and ItemsElementName are parallel arrays: the value at index i is
        ' written under the element name at index i, so both must have the same length and order.
        ' For example, pDueDays "30" sends {30} under {DueDays}.
        If pDueDays <> "" AndAlso pType = "STANDARD" Then
            ' Val returns a Double that is narrowed to Integer here, so "30.7" becomes 31.
            lDueDays = Val(pDueDays)
            lTerm.AnyIntuitObjects = New Object() {lDueDays}
            lTerm.ItemsElementName = New ItemsChoiceType() {ItemsChoiceType.DueDays}
        Else
            ' Each non-empty date-driven value is appended in this fixed order together with its
            ' element name. The values go in as the caller's strings and are not converted to
            ' numbers.
            If pTypeEn = SalesTermTypeEnum.DATE_DRIVEN Then
                Dim AnyIntuitObjectsList As New List(Of Object)
                Dim ItemsElementName As New List(Of ItemsChoiceType)
                If pDayOfMonthDue <> "" Then
                    AnyIntuitObjectsList.Add(pDayOfMonthDue)
                    lDayOfMonthDue += 1
                    ItemsElementName.Add(ItemsChoiceType.DayOfMonthDue)
                End If
                If pDiscDayOfMonth <> "" Then
                    AnyIntuitObjectsList.Add(pDiscDayOfMonth)
                    lDiscDayOfMonth += 1
                    ItemsElementName.Add(ItemsChoiceType.DiscountDayOfMonth)
                End If
                If pDiscDays <> "" Then
                    AnyIntuitObjectsList.Add(pDiscDays)
                    lDiscDays += 1
                    ItemsElementName.Add(ItemsChoiceType.DiscountDays)
                End If
                If pDateMinDays <> "" Then
                    AnyIntuitObjectsList.Add(pDateMinDays)
                    lDateMinDays += 1
                    ' pDateMinDays is sent under the DueDays element name.
                    ItemsElementName.Add(ItemsChoiceType.DueDays)
                End If
                If pDueNextMonthdays <> "" Then
                    AnyIntuitObjectsList.Add(pDueNextMonthdays)
                    lDueNextMonthdays += 1
                    ItemsElementName.Add(ItemsChoiceType.DueNextMonthDays)
                End If
                ' If every date-driven input is empty, the term is sent with no choice items at
                ' all.
                If AnyIntuitObjectsList IsNot Nothing AndAlso AnyIntuitObjectsList.Count > 0 Then
                    lTerm.AnyIntuitObjects = AnyIntuitObjectsList.ToArray
                    lTerm.ItemsElementName = ItemsElementName.ToArray
                End If
            Else
                ' The enum is joined with &, so it appears in the reason as its numeric value.
                pOutReason = "Unknown Term Type " & pType & " " & pTypeEn
                GoTo PROC_EXIT
            End If
        End If
        ' The returned Term carries the server-assigned Id and SyncToken; a later QBAPITermsModSub
        ' call needs that SyncToken.
        pOutRetObj = TheDataService.Add(Of Term)(lTerm)
        QBAPITermsAddSub = pOutRetObj IsNot Nothing
        If QBAPITermsAddSub Then
            pOutListID = pOutRetObj.Id
            pOutSyncToken = pOutRetObj.SyncToken
        End If
        If QBAPITermsAddSub Then
            ' A failure to record the new term in the local arrays and collection is only logged.
            ' It does not change the True result, but its text stays in pOutReason.
            If pAddtoARandCollection AndAlso pOutRetObj IsNot Nothing Then
                If Not AddToTermArrayFromObj(pOutRetObj, True, True, pOutReason) Then
                    fnDebug("QB API Terms Add Sub Unable to add to Array and Collect " & pOutReason, 5, False, True, True, False, False)

                End If
            End If
        End If
' Reached from the blank-name and unknown-type exits, from the normal end, and from the error
' handler through Resume PROC_EXIT.
PROC_EXIT:
        fnDebug("AB API Terms Add Sub Exit " & QBAPITermsAddSub & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

' Copies the error number and description into the shared Ern and Erd, then adds the exception and
' inner-exception messages and WhereAt to the reason.
PROC_ERR:
        Ern = Err.Number
        Erd = Err.Description

        pOutReason = "Stand Terms Add Sub err=" & Ern & " " & Erd & ControlChars.CrLf & " Name=" & pName

        If Err.GetException IsNot Nothing Then
            pOutReason = pOutReason & Err.GetException.Message
        End If
        If Err.GetException.InnerException IsNot Nothing Then
            pOutReason = pOutReason & " " & Err.GetException.InnerException.Message
        End If
        pOutReason = pOutReason & " where=" & WhereAt
        ' In testing mode the debugger stops here with L at 0, so Resume retries the failing
        ' statement. Setting L to 1 in the debugger returns False, and setting it to 2 skips to
        ' the statement after the failing one.
        If QBAPIV3Cl.MyTesting Then
            L = 0
            Debugger.Break()
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next
        End If
        ' Outside testing, the reason is shown through the standard Yes/No/Cancel error prompt.
        ' Resume PROC_EXIT then clears the error and returns normally.
        DoErrorsNoReturnStd(pOutReason, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True, Nothing)
        Resume PROC_EXIT

    End Function
    ''' <summary>
    ''' Updates an existing term. pOutInSyncToken is both input and output: the caller passes the
    ''' current token, and on success it is replaced with the new one, ready for the next update.
    ''' Unlike the add routine, a type that is neither "STANDARD" with days nor DATE_DRIVEN does not
    ''' fail; it keeps the default DueDays item set below.
    ''' </summary>
    Public Shared Function QBAPITermsModSub(ByVal pId As String, ByRef pOutInSyncToken As String,
                                            Optional ByVal pName As String = "",
                                            Optional ByVal pType As String = "STANDARD",
                                            Optional ByVal pTypeEn As SalesTermTypeEnum = 1, Optional ByVal pDueDays As String = "",
                                            Optional ByVal pDiscDays As String = "", Optional ByVal pDiscPct As String = "",
                                            Optional ByRef pOutRetObj As Term = Nothing, Optional ByRef pOutListID As String = "",
                                            Optional ByVal pActiveStr As String = "", Optional ByVal pDayOfMonthDue As String = "",
                                            Optional ByVal pDiscDayOfMonth As String = "", Optional ByVal pDateMinDays As String = "",
                                            Optional ByVal pTermType As String = "", Optional ByVal pStatus As String = "",
                                            Optional ByVal pSparce As Boolean = True,
                                            Optional ByRef pOutReason As String = "") As Boolean
        Dim lDueDays As Integer = 0
        Dim lDiscDays As Integer = 0
        Dim lDiscPct As Integer = 0
        Dim lDueDayOfMonth As Integer = 0
        Dim lDayOfMonthDue As Integer = 0
        Dim lDiscDayOfMonth As Integer = 0
        Dim lDateMinDays As Integer = 0
        Dim lApplyDiscountIfPaidEarly As Boolean
        Dim lDueNextMonthdays As Integer = 0
        Dim lStatus As Boolean
        Dim actvstr As String = ""
        Dim ldeleted As Boolean
        Dim lHidden As Boolean
        Dim lReadonly As Boolean
        Dim lHasFileAttachment As Boolean
        Dim lSpecialFlag As Boolean = False
        On Error GoTo PROC_ERR
        pOutReason = ""
        pOutListID = ""
        pOutRetObj = Nothing
        ' The service needs both Id and SyncToken to update a record, so a call with either blank
        ' stops before any request.
        If pId = "" OrElse pOutInSyncToken = "" Then
            pOutReason = "Id and SyncToken Required"
            GoTo PROC_EXIT
        End If
        Dim lTerm As New Term
        ' This value is overwritten by pSparce just before the update is sent.
        lTerm.sparse = True
        lTerm.Id = pId
        lTerm.SyncToken = pOutInSyncToken
        ' The name is assigned even when pName is empty.
        lTerm.Name = pName
        lTerm.Type = pType
        If pDiscPct <> "" Then
            Dim disc As New Decimal(Val(pDiscPct.Replace("%", "")))
            lTerm.DiscountPercent = disc
            lTerm.DiscountPercentSpecified = True
        End If
        ' Active is sent only when pActiveStr is given. Its first character is uppercased, so
        ' "true", "Yes" and "1" give True, and "N", "0" or "false" give False.
        If pActiveStr <> "" Then
            actvstr = Left(pActiveStr, 1).ToUpper
            lTerm.Active = (actvstr = "T" OrElse actvstr = "Y" OrElse actvstr = "1")
            lTerm.ActiveSpecified = True
        End If
        ' A default DueDays item is set here in every case. An empty pDueDays gives Val("") = 0,
        ' so DueDays 0 is sent unless a branch below replaces the arrays. That includes the
        ' date-driven branch when all of its inputs are empty.
        lDueDays = Val(pDueDays)
        lTerm.AnyIntuitObjects = New Object() {lDueDays}
        lTerm.ItemsElementName = New ItemsChoiceType() {ItemsChoiceType.DueDays}

        If pDueDays <> "" AndAlso pType = "STANDARD" Then
            lDueDays = Val(pDueDays)
            lTerm.AnyIntuitObjects = New Object() {lDueDays}
            lTerm.ItemsElementName = New ItemsChoiceType() {ItemsChoiceType.DueDays}
        Else

            ' Follows the same order and element pairing as the add routine, but has no
            ' DueNextMonthDays input.
            If pTypeEn = SalesTermTypeEnum.DATE_DRIVEN Then
                Dim AnyIntuitObjectsList As New List(Of Object)
                Dim ItemsElementName As New List(Of ItemsChoiceType)
                If pDayOfMonthDue <> "" Then
                    AnyIntuitObjectsList.Add(pDayOfMonthDue)
                    lDayOfMonthDue += 1
                    ItemsElementName.Add(ItemsChoiceType.DayOfMonthDue)
                End If
                If pDiscDayOfMonth <> "" Then
                    AnyIntuitObjectsList.Add(pDiscDayOfMonth)
                    lDiscDayOfMonth += 1
                    ItemsElementName.Add(ItemsChoiceType.DiscountDayOfMonth)
                End If
                If pDiscDays <> "" Then
                    AnyIntuitObjectsList.Add(pDiscDays)
                    lDiscDays += 1
                    ItemsElementName.Add(ItemsChoiceType.DiscountDays)
                End If
                If pDateMinDays <> "" Then
                    AnyIntuitObjectsList.Add(pDateMinDays)
                    lDateMinDays += 1
                    ItemsElementName.Add(ItemsChoiceType.DueDays)
                End If
                If AnyIntuitObjectsList IsNot Nothing AndAlso AnyIntuitObjectsList.Count > 0 Then
                    lTerm.AnyIntuitObjects = AnyIntuitObjectsList.ToArray
                    lTerm.ItemsElementName = ItemsElementName.ToArray
                End If
            End If
        End If
        ' With pSparce True (the default), the update is a sparse one, so the service changes only
        ' the fields present on the object. False asks for a full replacement.
        lTerm.sparse = pSparce
        lTerm.sparseSpecified = True
        pOutRetObj = TheDataService.Update(Of Term)(lTerm)
        QBAPITermsModSub = pOutRetObj IsNot Nothing
        If QBAPITermsModSub Then
            pOutListID = pOutRetObj.Id
            pOutInSyncToken = pOutRetObj.SyncToken
        End If
PROC_EXIT:
        fnDebug("AB API TErms Mod Sub Exit " & QBAPITermsModSub & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

' Same reporting as the add handler, plus the first nested inner exception of an IdsException.
PROC_ERR:
        Ern = Err.Number
        Erd = Err.Description

        pOutReason = "Stand Terms Mod Sub err=" & Ern & " " & Erd & ControlChars.CrLf

        If Err.GetException IsNot Nothing Then
            pOutReason = pOutReason & Err.GetException.Message
        End If
        If Err.GetException.InnerException IsNot Nothing Then
            pOutReason = pOutReason & " " & Err.GetException.InnerException.Message
        End If
        Dim exe As Exception = Err.GetException
        Dim ipe2 As IdsException = TryCast(exe, IdsException)
        ' The exception is held as Object so that InnerException.InnerExceptions can be reached
        ' through late binding, which resolves at run time.
        Dim objEx As Object = exe
        If ipe2 IsNot Nothing AndAlso objEx.InnerException IsNot Nothing AndAlso objEx.InnerException.InnerExceptions IsNot Nothing Then
            pOutReason = pOutReason & " " & objEx.InnerException.innerexceptions(0).ToString
        End If


        pOutReason = pOutReason & " where=" & WhereAt
        If QBAPIV3Cl.MyTesting Then
            L = 0
            Debugger.Break()
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next
        End If
        DoErrorsNoReturnStd(pOutReason, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True, Nothing)
        Resume PROC_EXIT

    End Function
    ''' <summary>
    ''' Uses the shared context and data service when they already exist; otherwise it gets them
    ''' from QBAPIHouseKeeper. It then fills a credit memo with fixed sample values through
    ''' QBAPICreditMemoAddSub and adds one sales line per item and an optional discount line.
    ''' Finally it posts the memo and returns True only when the service returns it.
    ''' </summary>
    Private Function DoAddCreditMemo(Optional ByRef pOutReason As String = "") As Boolean
        Dim iMax As Integer = 2
        Dim strSQL As String = "2"
        Dim ChangeName As String = ""
        Dim ldisplay As Boolean = False
        Dim mystate As String = ""
        Dim mycity As String = ""
        Dim mycountry As String = ""
        Dim mypostalcode As String = ""
        Dim mystreet As String = ""
        Dim lDataService As DataService = Nothing
        Dim theContext As ServiceContext = Nothing
        If QBAPIV3Cl.theContext Is Nothing Then
            If Not QBAPIHouseKeeper(mycity, mycountry, mypostalcode, mystate, mystreet, theContext, lDataService, False, Nothing, pOutReason) Then
                DoAddCreditMemo = False
                GoTo PROC_EXIT
            End If
        Else
            theContext = QBAPIV3Cl.theContext
            lDataService = QBAPIV3Cl.TheDataService
        End If

        Dim lCredMemo As New CreditMemo
        Dim QBService As New QueryService(Of Intuit.Ipp.Data.Item)(theContext)
        Dim custName As String = "Jake Testor"
        Dim mydate As String = "12/22/2013"
        Dim myrefnum As String = "12345"
        ' lItems has one entry while the quantity, unit, rate and tax arrays have three. The line
        ' loop is bounded by lItems.Length, so only index 0 of each is read.
        Dim lItems() As String = {"Test"}
        Dim lQtys() As String = {"40", "20", "30"}
        Dim lUnits() As String = {"4", "3", "2"}
        Dim lRates() As String = {"160", "60", "50"}
        Dim lTaxCodes() As String = {"TAX", "", "TAX"}
        Dim ltaxameount As String = "Tax6"
        Dim [Using] As String = lItems(0)
        Dim myItemListID As Intuit.Ipp.Data.Item
        Dim lclassId As String = Nothing
        Dim itemClass As String = "newClass"
        Dim itemQty As String = lQtys(0)
        Dim itemUnits As String = lUnits(0)
        Dim itemRates As String = lRates(0)
        Dim Discount As String = "0"
        Dim lAR As New List(Of Intuit.Ipp.Data.Line)
        Dim ItemMyDesc As String = "myDesc"
        pOutReason = ""
        strSQL = "2"
        Dim ltestQBAPI As Boolean = False
        ' ltestQBAPI is set False just above, so the item query runs only if that value is
        ' changed. Of the two query strings, only the second would be sent.
        If ltestQBAPI Then
            strSQL = "Select * From Item StartPosition 1 MaxResults 1"
            strSQL = "Select * From Item WHERE Name = '" & [Using] & "' MaxResults 1"
            myItemListID = QBService.ExecuteIdsQuery(strSQL).FirstOrDefault
        End If
        If Not QBAPICreditMemoAddSub(lCredMemo, strSQL, custName, mydate, myrefnum, ltestQBAPI, Nothing, Nothing, Nothing, Nothing, itemClass, lclassId, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False, Nothing, True, "Loc1",
                                     "", "Net 30", Nothing, ltaxameount, Nothing, 0D, True, Nothing, Nothing, Nothing, False, "") Then
            DoAddCreditMemo = ldisplay
            GoTo PROC_EXIT
        End If

        ' If the shared message label already reports "CREATED OK" in any letter case, the routine
        ' returns True at once, before any lines are built or posted.
        If lblMsgText.ToUpper.Contains("CREATED OK") Then
            DoAddCreditMemo = True
            GoTo PROC_EXIT
        End If

        Dim i As Integer = 0
        ' Each item becomes one sales line in lAR. The first line that fails ends the routine with
        ' ldisplay, which is still False here.
        For i = 0 To lItems.Length - 1
            myItemListID = Nothing
            If Not QBAPIAddSalesLine(myItemListID, lAR, lItems(i), "", ItemMyDesc, lQtys(i), lUnits(i), Nothing, Nothing, lTaxCodes(i),
                                     "", "", "12/25/2013", "Test", Nothing, Nothing, Nothing, Nothing, Nothing, False, "", False, False, "") Then
                iMax = 2
                DoAddCreditMemo = ldisplay
                GoTo PROC_EXIT
            End If

        Next
        Dim idiscount As Decimal = 0D
        ' Discount "0" parses to 0, so no discount line is added. A value such as "5" builds one,
        ' and if that build fails the reason is noted but the memo is still posted without it.
        If Not String.IsNullOrEmpty(Discount) AndAlso Decimal.TryParse(Discount, idiscount) Then
            If idiscount <> 0D Then
                Dim aLine As Intuit.Ipp.Data.Line = QBAPIDiscountLineAddSub(Discount, Nothing, Nothing, Nothing, "Discounts Given", "", pOutReason)
                If aLine Is Nothing Then
                    pOutReason = "failed doing discount " & pOutReason
                Else
                    lAR.Add(aLine)
                End If
            End If
        End If

        Try
            lCredMemo.Line = lAR.ToArray
            ' Only this Add call posts the memo. Lines must be attached before it, since the memo
            ' is sent as it stands.
            Dim lDo As CreditMemo = lDataService.Add(Of CreditMemo)(lCredMemo)
            ldisplay = (lDo IsNot Nothing)
            If ldisplay Then
                pOutReason = "CreditMemo Created ok "
            Else
                pOutReason = "CreditMemo failed to be created "
            End If

            DoAddCreditMemo = ldisplay
        Catch ex As Exception
            ' ldisplay is still False when Add throws, so the routine returns False. The
            ' IdsException message is appended only when it carries inner exceptions.
            pOutReason = "Do Add Credit Memo Err=" & ex.Message & " " & pOutReason
            Dim ipe2 As IdsException = TryCast(ex.InnerException, IdsException)

            If Not ipe2 Is Nothing Then
                If ipe2.InnerExceptions IsNot Nothing AndAlso ipe2.InnerExceptions.Count > 0 Then
                    pOutReason = pOutReason & vbCrLf & ipe2.Message
                End If
            End If

            DoAddCreditMemo = ldisplay
        End Try
' Paths that skip every assignment to DoAddCreditMemo return the Boolean default, False.
PROC_EXIT:

    End Function

    ''' <summary>
    ''' Returns a SalesItemLineDetail line that points at pItemId for a shipping charge, or Nothing
    ''' when the tax code name cannot be resolved or the build throws before the line is complete.
    ''' </summary>
    Public Shared Function QBAPIShippingLineAddSub(ByVal pAmt As Decimal, Optional ByVal pTaxCodeId As String = "", Optional ByVal pTaxCode As String = "", Optional ByVal pClassId As String = "",
                            Optional ByVal pShippingId As String = Nothing, Optional ByVal pItem As String = SHIPPING_ITEM_ID, Optional ByRef pItemId As String = SHIPPING_ITEM_ID,
                            Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.Line
        Dim lIdx As Integer = 0
        Dim lErrnoStr As String = ""
        Dim lLine As Line = Nothing
        Dim lAR As Line = New Line()
        Dim lHoldAmt1 As Decimal = 0D
        ' The Decimal is turned into text here and parsed back by TryParse below. Both steps use
        ' the current culture, so the value comes back unchanged.
        Dim lAmtStr As String = pAmt
        Try
            If Not String.IsNullOrEmpty(lAmtStr) Then
                Dim lSalesDetail As SalesItemLineDetail = New SalesItemLineDetail()
                lSalesDetail.ItemRef = New ReferenceType() With {.Value = pItemId}

                If Decimal.TryParse(lAmtStr, lHoldAmt1) Then
                    ' The sign is dropped, so -12.50 becomes an amount of 12.50.
                    lHoldAmt1 = Math.Abs(lHoldAmt1)
                    If Not String.IsNullOrEmpty(pClassId) Then
                        lSalesDetail.ClassRef = New ReferenceType() With {.Value = pClassId}
                    End If


                    If pTaxCode <> "" OrElse pTaxCodeId <> "" Then
                        ' A tax code reference is attached only when the company country is not
                        ' "US"; US lines carry none.
                        If QBCountry <> "US" Then
                            ' When only a tax code name is given, its Id is found through
                            ' GetTaxCodeNdx and the parallel TaxCodeIDAR array. A negative index
                            ' means no match and jumps to the exit with lLine still Nothing.
                            If pTaxCodeId = "" Then
                                lIdx = GetTaxCodeNdx(pTaxCode, False, "", "")
                                If lIdx < 0 Then
                                    pOutReason = "Tax Code not found " & pTaxCode
                                    GoTo PROC_EXIT
                                End If
                                pTaxCodeId = TaxCodeIDAR(lIdx)
                            End If

                            If pTaxCodeId <> "" Then
                                If pTaxCode <> "" Then
                                    ' The code name goes on the reference only when the caller
                                    ' supplied it, and the Id is always sent.
                                    lSalesDetail.TaxCodeRef = New ReferenceType() With {.name = pTaxCode, .Value = pTaxCodeId}
                                Else
                                    lSalesDetail.TaxCodeRef = New ReferenceType() With {.Value = pTaxCodeId}
                                End If

                            End If
                        End If
                    End If
                End If
                ' The Specified flags must be True, or the serializer leaves Amount and DetailType
                ' out of the request.
                lAR.AnyIntuitObject = lSalesDetail
                lAR.Amount = lHoldAmt1
                lAR.AmountSpecified = True
                lAR.DetailType = LineDetailTypeEnum.SalesItemLineDetail
                lAR.DetailTypeSpecified = True
                lLine = lAR

' This label is also the target of the tax-code-not-found jump. It logs the tax code, tax Id and
' reason, then returns lLine, which is Nothing on that path.
PROC_EXIT:
                Dim ExitMsg As String = "AB API Shipping Line Add Sub Exit TaxCode=" & pTaxCode & " taxId=" & pTaxCodeId & " " & pOutReason
                fnDebug(ExitMsg, 5, False, True, True, False, False)
                Return lLine
            End If

        Catch ex As Exception
            ' lLine is assigned only after the line is complete, so an error before that point
            ' returns Nothing with the message in pOutReason.
            pOutReason = "AB API Shipping Line Add Sub Err=" & ex.Message & ControlChars.CrLf
            If MyTesting Then
                Debugger.Break()
            End If

            Dim ipe2 As IdsException = TryCast(ex.InnerException, IdsException)

            If Not ipe2 Is Nothing Then
                If ipe2.InnerExceptions IsNot Nothing AndAlso ipe2.InnerExceptions.Count > 0 Then
                    pOutReason = pOutReason & ControlChars.CrLf & ipe2.Message
                End If
            End If

            Return lLine
        End Try
        Return Nothing


    End Function

End Class
