' Builds QuickBooks purchase expense lines and journal entries by checking and deriving inputs,
' then handing the actual object work to QBAPIV3Cl routines. Purchase lines go either to the
' item-based or the account-based expense call, depending on which identifiers are supplied.
' Journal entry lines need a header from JournalEntryAddSub first, and they rely on the shared
' Doing flag, which that routine sets to "L". Each routine reports failure text through
' pOutReason, logs entry or exit via fnDebug, and sends exceptions to DoErrorsNoReturn, which gets
' the shared InCntWorkingOn, TheName or Msg values.
Option Compare Text

Imports Intuit.Ipp.Data

Partial Public Class QBCommonCL


    ''' <summary>
    ''' Returns True or False from whichever QBAPIV3Cl call it makes. If no call is made, the
    ''' function result keeps its default of False.
    ''' </summary>
    Public Function PurchaseLineAddSub(ByRef pLineAR As List(Of Line), ByVal pName As String,
                    Optional ByVal pDate As String = "", Optional ByVal pItem As String = "",
                    Optional ByRef pListID As String = "", Optional ByVal pQty As String = "",
                    Optional ByRef pCost As String = "", Optional ByVal pAmt As String = "",
                    Optional ByVal pDesc As String = "", Optional ByRef pCust As String = "",
                    Optional ByRef pOutInCustListId As String = "",
                    Optional ByVal pClass As String = "", Optional ByRef pOutInClassListId As String = "",
                    Optional ByVal pMemo As String = "", Optional ByVal pAccnt As String = "",
                    Optional ByRef pOutInAccntId As String = "", Optional ByVal pTaxCode As String = "",
                    Optional ByVal pTaxAmt As String = "", Optional ByRef pOutORLineAdd As Object = Nothing,
                    Optional ByRef pOutLineAdd As Object = Nothing, Optional ByVal pIsGroup As Boolean = False,
                    Optional ByVal pDescOnly As Boolean = False, Optional ByVal pClear As Boolean = False,
                    Optional ByVal pObj As Object = Nothing, Optional ByVal pBillable As String = "",
                    Optional ByRef pOutReason As String = "") As Boolean

        pOutReason = ""

        Try

            fnDebug("Purchase Line Add Sub Entered " & pName & " Item=" & pItem & " Accnt=" & pAccnt, 5, False, True, True, False, False)

            ' A line needs an item, an item list id, an account or an account id, unless it is
            ' description-only. Passing pDescOnly skips this check, but the branches below still
            ' need an item or account to add anything.
            If pItem = "" And pListID = "" And pAccnt = "" And pOutInAccntId = "" And Not pDescOnly Then
                pOutReason = "Item and Account are missing "
                GoTo ExitFunction
            End If

            ' When no amount is given, it is derived as cost times quantity, or cost alone when
            ' quantity is blank. For example, pCost "12.5" and pQty "3" give 37.5, formatted with
            ' FormatAmt. Val of a blank cost is 0, so the amount becomes 0.
            If pAmt = "" Then
                D1 = Val(pQty)
                If pQty = "" Then
                    D = Val(pCost)
                Else
                    D = Val(pCost) * Val(pQty)
                End If
                pAmt = Format(D, FormatAmt)
            End If

            ' Only a non-blank item name selects the item-based line. A list id given without an
            ' item name does not reach this call.
            If pItem <> "" Then
                PurchaseLineAddSub = QBAPIV3Cl.QBAPIAddItemBasedExpenseLine(pLineAR, pItem, pListID, pDesc,
                                                                        pCost, pQty, pAmt, Nothing,
                                                                        pTaxCode, Nothing, pClass,
                                                                        pOutInClassListId, Nothing, Nothing,
                                                                        Nothing, Nothing, pCust, pOutInCustListId,
                                                                        pClear, pBillable, False, pOutReason)

            ElseIf pAccnt = "" = False Then
                ' This branch runs when pAccnt is not blank. The condition compares the result of
                ' pAccnt = "" with False.
                PurchaseLineAddSub = QBAPIV3Cl.QBAPIAccountBasedExpenseLineAdd(pLineAR, pAmt, pAccnt, pOutInAccntId,
                                                                          pDesc, pTaxCode, Nothing, pClass,
                                                                          pOutInClassListId, pCust, pOutInCustListId,
                                                                        "", "", Nothing, "", pClear, pBillable,
                                                                          False, pOutReason)

            ElseIf pItem = "" And pListID = "" Then
                ' This is reached when item, list id and account are all blank, which the check
                ' above allows only for description-only lines.
                pOutReason = "Item and Account, etc. are missing "
            End If

        Catch ex As Exception
            ' Err.Number is still set inside a Catch block, so the shared Ern and Erd record the
            ' failure for other code.
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Purchase Line Add Sub Exit Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim SC As String = Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            ' Stop breaks into the debugger only when the testing flag is on.
            If QBAPIV3Cl.MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                  "Hit YES to continue, NO to terminate", 4, 7,
                  False, False, True, 1, True, Nothing)

        End Try

ExitFunction:

        ' Both the GoTo and the normal path end here, so every outcome is logged with its result
        ' and reason.
        fnDebug("Purchase Line Add Sub Exit " & PurchaseLineAddSub & " " & pOutReason, 5, False, True, True, False, False)

    End Function

    Public Function ItemLineAddSub(ByRef pItem As String, ByRef pLineAR As List(Of Line), Optional ByVal pListID As String = "",
                                 Optional ByVal pQty As String = "", Optional ByVal pAmt As String = "",
                                 Optional ByVal pDesc As String = "", Optional ByVal pTaxCode As String = "",
                                 Optional ByVal pClass As String = "", Optional ByRef pOutInClassListID As String = "",
                                 Optional ByVal pCost As String = "", Optional ByVal pCust As String = "",
                                 Optional ByVal pCustListID As String = "", Optional ByVal pGroup As Boolean = False,
                                 Optional ByVal pAccnt As String = "", Optional ByVal pBillable As String = "",
                                 Optional ByVal pTerms As String = "", Optional ByVal pLinkTxnID As String = "",
                                 Optional ByVal pCLear As Boolean = False, Optional ByRef pObj As Object = Nothing,
                                 Optional ByRef pOutReason As String = "") As Boolean
        Dim OutBoolean As Boolean

        pOutReason = ""

        Try

            ' Goes straight to the item-based call with no amount derivation and with blank
            ' customer and billable values. pOutReason receives the callee's reason text.
            OutBoolean = QBAPIV3Cl.QBAPIAddItemBasedExpenseLine(pLineAR, pItem, pListID, pDesc, pCost,
                pQty, pAmt, Nothing, pTaxCode, Nothing, pClass, pOutInClassListID, Nothing, Nothing,
                Nothing, Nothing, "", "", pCLear, "", False, pOutReason)

        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Item Line Add Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim SC As String = Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                  "Hit YES to continue, NO to terminate", 4, 7,
                  False, False, True, 1, True, Nothing)

        End Try

        ' OutBoolean holds the callee's result and is used only in this log line.
        fnDebug("Item Line Add Sub Exit " & OutBoolean & " " & pOutReason, 5, False, True, True, False, False)

        Return True

    End Function

    Public Function JournalEntryAddSub(ByRef pJournalEntryAdd As JournalEntry, ByVal pDate As String,
       ByRef pLineAR As List(Of Line), Optional ByVal pMemo As String = "", Optional ByVal pRefNo As String = "",
       Optional ByVal pClear As Boolean = True, Optional ByRef pRequestMsgSet As Object = Nothing,
       Optional ByVal pClass As String = "", Optional ByRef pClassListId As String = "",
       Optional ByVal pDepartment As String = "", Optional ByVal pDepartmentId As String = "",
       Optional ByRef pOutReason As String = "") As Boolean

        ' Uses unstructured error handling, so failures jump to ErrHand, where they may resume,
        ' retry or leave through ExitFunction.
        On Error GoTo ErrHand

        pOutReason = ""

        ' Setting Doing to "L" marks that a journal entry header is in progress.
        ' JournalEntryLineAddSub checks this flag to decide whether a new header is needed.
        Doing = "L"
        QBOpen("", True, False, "", False, True, "XML", "")

        ' When the caller passes no request set, the shared RequestMsgSet is used.
        If pRequestMsgSet Is Nothing Then
            pRequestMsgSet = RequestMsgSet
        Else
            'pRequestMsgSet already set
        End If

        pLineAR = New List(Of Line)()
        If pClear Then
        End If

        ' Replaces the caller's JournalEntry through the ByRef parameter, so any earlier entry
        ' object is discarded.
        pJournalEntryAdd = New JournalEntry()

        If pDate <> "" Then
            ' A blank date is allowed and passed through unchanged. A non-blank date must parse,
            ' with the parsed value going into the shared DT.
            If Date.TryParse(pDate, DT) = False Then
                pOutReason = "Date is invalid " & pDate : lblMsg_Text = pOutReason : GoTo ExitFunction
            End If
        End If

        JournalEntryAddSub = QBAPIV3Cl.QBAPIJournalEntryAddSub(pJournalEntryAdd, pDate, pRefNo, Nothing, Nothing, Nothing,
                  pMemo, pClass, pClassListId, pDepartment, pDepartmentId, False, pOutReason)

        JournalEntryAddSub = True

ExitFunction:
        fnDebug("Journal Entry Add Sub Exit " & JournalEntryAddSub & " " & pOutReason, 5, False, True, True, False, False)
        ' Exit Function keeps the normal path from falling into the error handler below.
        Exit Function

ErrHand:

        Ern = Err.Number : Erd = Err.Description
        pOutReason = "JEAS Err=" & Erd & " " & Erd
        ' In testing, Stop pauses execution and Resume then retries the statement that failed.
        If QBAPIV3Cl.MyTesting Then Stop : Resume
        ' Errors numbered qbErrNotInVer are skipped by resuming at the next statement.
        If Err.Number = qbErrNotInVer Then Resume Next
        pOutReason = "Unable to process JE " & pOutReason
        DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate",
              4, 7, False, False, True, 1, True, Nothing)
        ' Resume ExitFunction clears the error state and still writes the exit log.
        Resume ExitFunction

    End Function

    Public Function JournalEntryLineAddSub(ByVal pAmt As String, ByRef pLineAR As List(Of Line),
                   Optional ByVal pAccnt As String = "", Optional ByRef pOutInAccntID As String = "",
                   Optional ByVal pDate As String = "", Optional ByVal pMemo As String = "",
                   Optional ByVal pName As String = "", Optional ByVal pNameID As String = "",
                   Optional ByVal pNameTypeStr As String = "", Optional ByVal pRefNo As String = "",
                   Optional ByVal pClass As String = "", Optional ByVal pClassID As String = "",
                   Optional ByVal pDC As String = "", Optional ByRef pJournalEntryAdd As JournalEntry = Nothing,
                   Optional ByVal pDepartment As String = "", Optional ByVal pDepartmentId As String = "",
                   Optional ByVal pAllowZero As Boolean = False, Optional ByVal pTaxCode As String = "",
                   Optional ByVal pTaxCodeId As String = "", Optional pTaxOnStr As String = "",
                   Optional ByRef pOutReason As String = "") As Boolean

        Dim B As Boolean, S As String = ""

        On Error GoTo ErrHand

        pOutReason = ""

        fnDebug("Journal Entry line Add Sub Enetred " & pAccnt & " " & pAmt & " " & pDate & " Tax Code=" & pTaxCode &
              " Tax CodeId=" & pTaxCodeId & " TaxOn=" & pTaxOnStr & " Class=" & pClass & " ClassID=" & pClassID,
              5, False, True, True, False, False)

        ' A list is allocated when none is given, so the line calls below always receive a list.
        If pLineAR Is Nothing Then pLineAR = New List(Of Line)

        ' A new header is created when no journal entry exists yet, or when Doing was changed away
        ' from "L" after the last header.
        If pJournalEntryAdd Is Nothing OrElse Doing <> "L" Then
            'if GJ already is closed with category line then we can only do journal entry lines
            If JournalEntryAddSub(pJournalEntryAdd, pDate, pLineAR, "", pRefNo, True, Nothing, "", "", "", "", pOutReason) Then
            Else
                GoTo ExitFunction
            End If
        End If

        If pName <> "" OrElse pNameID <> "" Then
            If pNameTypeStr = "" Then 'if name type was given then don't check
                ' When no name type is supplied, the name or id must resolve through
                ' EntityQuerySub. The lookup fills S, which is kept as the id when none was given.
                If EntityQuerySub(pName, pNameID, "", Nothing, Nothing, pNameTypeStr, "", S, False, True, "", 0, Nothing, pOutReason) = False Then
                    pOutReason = "Name " & pName & " Id=" & pNameID & " not found " : GoTo ExitFunction
                End If
                If pNameID = "" Then pNameID = S 'save for error
            End If
        Else
            If pNameID = "" Then
                'We should Be Able To Have Journal Entry Lines Without Names
            End If
        End If

        ' Val turns blank or non-numeric text into 0, so such amounts are rejected unless
        ' pAllowZero is set.
        If Val(pAmt) = 0 AndAlso pAllowZero = False Then
            pOutReason = "Amt 0" : GoTo ExitFunction
        End If

        ' A negative amount, or pDC "C", selects a credit line. Option Compare Text makes "c"
        ' match as well. An amount of "-50" is negated to 50 before it is passed on.
        If Val(pAmt) < 0 OrElse pDC = "C" Then
            'credit line
            B = JournalEntryCreditLineAddSub(-pAmt, pLineAR, pDate, pMemo, pAccnt, pOutInAccntID, pName,
                                             pNameID, pNameTypeStr, pClass, pClassID, pDepartment, pDepartmentId, pTaxCode, pTaxCodeId,
                         Nothing, False, pTaxOnStr, pOutReason)

        Else
            B = JournalEntryDebitLineAddSub(pAmt, pLineAR, pAccnt, pOutInAccntID, pDate, pMemo, pName, pNameID, pNameTypeStr, pClass,
                                            pClassID, pDepartment, pDepartmentId, pTaxCode, pTaxCodeId,
                        Nothing, False, pTaxOnStr, pOutReason)
        End If

' B is still False on early exits, so those paths return False together with their reason.
ExitFunction:

        fnDebug("Journal Entry Line Add Sub Exit " & B & " " & pOutReason, 5, False, True, True, False, False)

        Return B

ErrHand:

        Ern = Err.Number : Erd = Err.Description
        Msg = "JEAS Err=" & Erd & " " & Erd
        If QBAPIV3Cl.MyTesting Then Stop : Resume

        ' As in the header routine, errors numbered qbErrNotInVer are skipped so the next
        ' statement runs.
        If Err.Number = qbErrNotInVer Then Resume Next

        Msg = "Unable to process JE Line row#=& row & " & Msg
        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate",
              4, 7, False, False, True, 1, True, Nothing)
        Resume ExitFunction
    End Function

End Class
