' Searches QuickBooks Online customers and adds new ones by calling the QBAPIV3Cl wrapper, with
' logging, connection opening and error dialogs around each call. CustomerQuerySub cleans up its
' date and wildcard inputs and runs one query. The query's results land in shared fields of
' QBAPIV3Cl, and each returned Customer is then copied into the caller's collection and output
' parameters. CustomerAddSub passes its arguments through to the add call and judges success by
' whether a Customer object came back. Both call QBOpen before using the API. Option Compare Text
' makes every = and <> string test in this file case-insensitive.
Option Compare Text
Imports System.Collections.ObjectModel
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.QueryFilter
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Public Class QBCommonCL
    ''' <summary>
    ''' Returns True when the query returned at least one customer. Many parameters are ByRef, so
    ''' pName, pFromModDate and pDoStartingWith can come back changed. The pOut values are cleared
    ''' on entry and end up describing the last customer read.
    ''' </summary>
    Public Function CustomerQuerySub(Optional ByRef pName As String = "", Optional ByRef pMatchCriterion As String = "", Optional ByRef pListID As String = "", Optional ByRef pActive As String = "", Optional ByRef pFromModDate As String = "",
    Optional ByRef pFromModTime As String = "", Optional ByRef pToModDate As String = "", Optional ByRef pToModTime As String = "", Optional ByRef pUseIteration As Boolean = True, Optional ByRef pIterationMax As Short = 500,
    Optional ByRef pCol As Collection = Nothing, Optional ByRef pDoReverseIfFails As Boolean = False, Optional ByRef pOutName As String = "", Optional ByRef pDoReverseAlso As Boolean = False,
    Optional ByRef pOutListID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutRet As Customer = Nothing, Optional ByRef pOutIsOrigCustNm As Boolean = False,
    Optional ByRef pIncludeRetElements As String = "", Optional ByRef pAddToIncludes As String = "", Optional pAddToARandCollection As Boolean = False, Optional pEmail As String = "",
    Optional ByRef pFromCreateDateTime As Date = Nothing, Optional ByRef pToCreateDateTime As Date = Nothing, Optional pEndingWildCard As String = "", Optional pDoStartingWith As Boolean = False,
    Optional ByRef pOutReason As String = "") As Boolean
        ' The result starts as False, so every early GoTo L2 exit and the error path report
        ' failure; only the assignment after the loop can make it True.
        CustomerQuerySub = False
        On Error GoTo L3
        ' When QuickBooks is not in use, the call logs and returns False without opening a
        ' connection.
        If NotUsingQB Then
            pOutReason = "Not Using QuickBooks "
            GoTo L2
        End If
        Dim lCnt As Integer = 0
        Dim lInCustomerType As String = ""
        Dim lInCustomerId As String = ""
        Dim lInCustomerUri As String = ""
        Dim lInCustomerAncestorId As String = ""
        Dim lInCustomerAncestorUri As String = ""
        Dim lInCustomerSubsidId As String = ""
        Dim lInCustomerSubsidUri As String = ""
        Dim lIsOrigCust As Boolean
        Dim lQBCustomerType As String = ""
        Dim lFromModDateTime As Date
        Dim lCustomerUriId As String = ""
        Dim lAccountCustomerId As String = ""
        Dim lCustomerNm As String = ""
        Dim lName As String = ""
        Dim lSearchLName As String = pName
        Dim l1, l2, l3, l4 As String
        Dim lFound As Boolean
        Dim lInCustomer As Customer
        Dim lMatchCriterion As String
        Dim lNdx, lFormNameCnt As Integer
        Dim lFormItemNameCnt As String
        Dim lcrit As String = "Customer Query Sub Entered " + pName + "," + pMatchCriterion + "," + pListID + ", DoRev=" + CStr(pDoReverseIfFails) + "/" + CStr(pDoReverseAlso) + " eMail=" + pEmail
        CommonStubNew.fnDebug(lcrit)
        Dim lTriedReopen As Boolean = False
        Dim lReason As String = ""
        Dim lWasError As Boolean
        Dim lStackExtra As String = ""
        Dim lShowMsgBox As Boolean = True
        ' The connection is opened before any query, and errors it raises are already routed to
        ' L3.
        QBOpen(lReason, True, , , , True)
' L0 is the restart point the test-mode handler can resume to; the outputs are cleared again below
' before the query reruns.
L0:
        Dim lUseIter As Boolean
        lUseIter = False
        If pUseIteration AndAlso CDbl(pIterationMax) > 0 Then
            If Not DoingQBOE Then
                If pIterationMax > 0 Then
                    If pName = "" Then
                        If pListID = "" Then
                            lUseIter = True
                        End If
                    End If
                End If
            End If
        End If
        pOutListID = ""
        pOutName = ""
        pOutEditSequence = ""
        pOutRet = Nothing
        ' pOutIsOrigCustNm defaults to True and stays True unless the reverse-name check below
        ' changes it.
        pOutIsOrigCustNm = True
        lName = ""
        ' CustomerQuery is a class-level Customer rebuilt on each call and filled below with
        ' either an Id or a name.
        CustomerQuery = New Customer
        ' With no name, or no collection supplied, pCol goes through CollectionClear before any
        ' results are added to it.
        If pName = "" OrElse pCol Is Nothing Then
            CollectionClear(pCol)
        Else
            If pName = "" Then
                lReason = "Customer Query Sub - no name and no collection "
                fnDebug(lReason)
                GoTo L2
            Else
            End If
        End If
        If pName = "" Then
            If pListID = "" Then
                If pFromModTime = "" Then
                Else
                    If pFromModTime = "" Then
                    Else
                        lCustomerNm = CStr(Year(CDate(pFromModDate))) + "-" + Format(Month(CDate(pFromModDate)), "00") + "-" + Format(Microsoft.VisualBasic.DateAndTime.Day(CDate(pFromModDate)), "00") +
" " + Format(Hour(CDate(pFromModTime)), "00") + ":" + Format(Minute(CDate(pFromModTime)), "00") + ":" + Format(Second(CDate(pFromModTime)), "00")
                    End If
                End If
                If pToModTime = "" Then
                Else
                    If pToModTime = "" Then
                    Else
                        lCustomerNm = CStr(Year(CDate(pToModDate))) + "-" + Format(Month(CDate(pToModDate)), "00") + "-" + Format(Microsoft.VisualBasic.DateAndTime.Day(CDate(pToModDate)), "00") +
" " + Format(Hour(CDate(pToModTime)), "00") + ":" + Format(Minute(CDate(pToModTime)), "00") + ":" + Format(Second(CDate(pToModTime)), "00")
                    End If
                End If
            End If
        End If
        ' A list ID takes precedence: when pListID is set, only Id is filled and the name is not
        ' used here.
        If pListID = "" Then
            If lSearchLName = "" Then
            Else
                If pMatchCriterion = "" Then
                    CustomerQuery.FullyQualifiedName = lSearchLName
                Else
                    CustomerQuery.FullyQualifiedName = lSearchLName 'need to use this for partial query!
                End If
            End If
        Else
            CustomerQuery.Id = pListID
        End If
        Dim lsrch As String = ""
        Dim lloop As Integer = 1
        ' The body runs once: it leaves through Exit While either when the query returns Nothing
        ' or after the results are processed.
        While lloop <> 0
            ' With no from date, lFromModDateTime keeps the default Date value when it is passed
            ' to the query.
            If pFromModDate = "" Then
            Else
                ' The parsed date is written back into pFromModDate as text, and being ByRef, into
                ' the caller's variable too.
                If Not Date.TryParse(pFromModDate, lFromModDateTime) Then
                    pOutReason = "Invalid from mod date " + pFromModDate
                    GoTo L2
                Else
                    pFromModDate = CStr(lFromModDateTime)
                    ' A from date without a time is passed to the query as that date at
                    ' midnight.
                    If pFromModTime = "" Then
                    Else
                        ' An invalid from time ends the call with False and the reason in
                        ' pOutReason.
                        If Not IsDate(pFromModTime) Then
                            pOutReason = "Invalid from mod date " + pFromModTime
                            GoTo L2
                        End If
                        ' Joins the date part of pFromModDate with the time part of pFromModTime
                        ' as text, which is then converted back to Date; a date with a time of
                        ' 14:30 becomes that date at 14:30:00.
                        lFromModDateTime = CDate(pFromModDate).ToString("yyyy-MM-dd") + " " + CDate(pFromModTime).ToString("HH:mm:ss")
                    End If

                End If
            End If
            If pName = "" Then
            Else
                If pListID = "" Then
                    If pEndingWildCard = "" Then
                    Else
                        ' EndsWith is a .NET method, so Option Compare Text does not make it
                        ' case-insensitive. For example, pName "Smi*" with pEndingWildCard "*"
                        ' becomes "Smi" and turns on a starting-with search; both are ByRef, so
                        ' the caller sees the trimmed name.
                        If pName.EndsWith(pEndingWildCard) Then
                            pDoStartingWith = True
                            pName = Left(pName, pName.Length - pEndingWildCard.Length)
                        End If
                    End If
                End If
            End If
            ' The result is stored in the shared QBAPIV3Cl.CustomerRetList, so other code reading
            ' that field sees this call's results; pOutReason is passed along for the API to fill.
            QBAPIV3Cl.CustomerRetList = QBAPIV3Cl.QBAPICustomerQuerySub(pName, pListID, , , , pEmail,, pFromCreateDateTime, lFromModDateTime, pDoStartingWith,, pToCreateDateTime, pOutReason)

            ' A Nothing result skips the records loop and leaves the function returning False.
            If QBAPIV3Cl.CustomerRetList Is Nothing Then
                Exit While
            End If

            ' The loop variable is the shared field QBAPIV3Cl.CustomerRet, so after the loop it
            ' still holds the last customer read.
            For Each QBAPIV3Cl.CustomerRet In QBAPIV3Cl.CustomerRetList
                lCnt += 1
                l1 = ""
                l2 = ""
                l4 = ""
                l3 = ""
                CustomerNm = ""
                pCol.Add(QBAPIV3Cl.CustomerRet)
                ' Errors while reading the name fields are skipped rather than sent to L3;
                ' whatever CompanyName holds, lCustomerNm ends as FullyQualifiedName.
                On Error Resume Next
                lCustomerNm = QBAPIV3Cl.CustomerRet.FullyQualifiedName
                If QBAPIV3Cl.CustomerRet.CompanyName Is Nothing Then
                Else
                    lCustomerNm = QBAPIV3Cl.CustomerRet.CompanyName
                End If
                lCustomerNm = QBAPIV3Cl.CustomerRet.FullyQualifiedName
                On Error GoTo L3
                lCustomerNm = QBAPIV3Cl.CustomerRet.FullyQualifiedName
                If pDoReverseAlso Then
                    If lInCustomerType = "" Then
                    Else
                        If QBAPIV3Cl.CustomerRetList.Count = 1 Then
                            If UCase(lCustomerNm) = UCase(lInCustomerType) Then
                                pOutIsOrigCustNm = False
                            Else
                                If UCase(lCustomerNm) = UCase(pName) Then
                                    pOutIsOrigCustNm = True
                                Else
                                End If
                            End If
                        End If
                    End If
                End If
                ' These outputs and the class fields are overwritten on each pass, so with several
                ' matches they describe the last record returned, while pCol holds all of them.
                CustomerNm = lCustomerNm
                ListID = QBAPIV3Cl.CustomerRet.Id
                EditSequence = QBAPIV3Cl.CustomerRet.SyncToken
                pOutName = QBAPIV3Cl.CustomerRet.FullyQualifiedName
                pOutListID = QBAPIV3Cl.CustomerRet.Id
                pOutEditSequence = QBAPIV3Cl.CustomerRet.SyncToken
                pOutRet = QBAPIV3Cl.CustomerRet
                ' Optionally registers each found customer through AddCustomerToARFromRet. If that
                ' fails and RetB holds Cancel, the call jumps to L2 before the result is set, so
                ' it returns False even though customers were found.
                If pAddToARandCollection Then
                    If QBAPIV3Cl.AddCustomerToARFromRet(QBAPIV3Cl.CustomerRet, QBAPIV3Cl.CustomerNdx, True, Nothing, True, "", False, -5, pOutReason) Then
                    Else
                        If RetB = vbCancel Then GoTo L2
                    End If
                End If
            Next
            Exit While
        End While
        ' Success is taken from aIsNothingOrEmpty on the shared result list, not from lCnt.
        CustomerQuerySub = Not aIsNothingOrEmpty(QBAPIV3Cl.CustomerRetList)
' Common exit: logs the result, the reason, the number of records read and the last list ID
' returned.
L2:     lReason = "Customer Query Sub end sub " + CStr(CustomerQuerySub) + " " + pOutReason + " count=" + CStr(lCnt) + " Out ListId=" + pOutListID
        fnDebug(lReason)

        Exit Function

' Handler for every statement run under On Error GoTo L3; the error number and text are kept in
' the shared Ern and Erd.
L3:     Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Query Sub Err=" + CStr(Ern) + " " + Erd
        ' In test mode, execution halts at Stop, and setting L in the debugger picks the next
        ' step: 3 restarts at L0, 0 retries the failing statement, 1 skips it and 2 returns False.
        If QBAPIV3Cl.MyTesting Then
            L = 0
            Stop
            If L = 3 Then
                Resume L0
            End If
            If L = 0 Then
                Resume
            End If
            If L = 1 Then
                Resume Next
            End If
            If L = 2 Then
                Return False
            End If
        End If
        fnDebug(Msg)
        ' In QuickBooks Online mode, the two listed error numbers make the connection close and
        ' reopen once per call after a five-second pause. The query is not retried, and the error
        ' is still reported below.
        If DoingQBOE Then
            If Ern = -2147220735 OrElse Ern = -2147220477 Then
                If lTriedReopen Then
                Else
                    lReason = "Re-opening QuickBooks Online "
                    fnDebug(lReason)
                    QBClose(False, "")
                    Sleep(5000)
                    lTriedReopen = True
                    Dim lOpenReason As String = ""
                    QBOpen(lOpenReason, True, , , , True)
                End If
            End If
        End If
        Msg = "Unable to complete Customer Query " + vbCrLf + Msg
        pOutReason = Msg
        ' The dialog's answer is left in RetB, and Cancel also sets the main form message; either
        ' way the handler resumes at L2, so the function returns False.
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (CUQ38)"
        End If
        Resume L2
    End Function

    ''' <summary>
    ''' Returns True when the add produced a Customer object. The pOut values are reset on entry and
    ''' filled by the API call.
    ''' </summary>
    Public Function CustomerAddSub(ByVal pName As String, Optional ByVal pLName As String = Nothing,
        Optional ByVal pFName As String = Nothing, Optional ByVal pMName As String = Nothing,
        Optional ByVal pSalutation As String = "", Optional ByVal pSuffix As String = "",
        Optional ByVal pCompany As String = Nothing, Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing, Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing,
        Optional ByVal pPhoneMobile As String = Nothing, Optional ByVal pFax As String = Nothing,
        Optional ByVal pBAddrAR() As String = Nothing, Optional ByVal pSAddrAR() As String = Nothing, Optional ByVal pEmail As String = Nothing,
        Optional ByVal pWeb As String = Nothing, Optional ByVal pActive As String = Nothing, Optional ByVal pContact As String = Nothing,
        Optional ByVal pContactAlt As String = Nothing, Optional ByVal pTaxCode As String = Nothing, Optional ByVal pTaxCodeId As String = Nothing, Optional ByVal pTaxItem As String = "",
        Optional ByVal pNotes As String = Nothing, Optional ByVal pIsJob As Boolean = False, Optional ByVal pBillWithParent As Boolean = False,
        Optional ByVal pPaymentMethod As String = Nothing, Optional ByVal pPaymentMethodId As String = Nothing, Optional ByVal pTerms As String = Nothing, Optional ByVal pTermsId As String = Nothing,
        Optional ByVal pDeliveryMethod As String = Nothing, Optional ByVal pResaleNum As String = Nothing,
        Optional ByVal pAccntNo As String = Nothing, Optional ByVal pCustomerType As String = "",
        Optional ByRef pOutInCustomerType As String = "", Optional ByVal pOpenBalStr As String = "", Optional ByVal pOpenBalDate As Date = Nothing, Optional ByVal pLimit As String = "",
        Optional ByVal pType As String = "", Optional ByRef pOutCustomer As Customer = Nothing, Optional ByRef pOutListID As String = "", Optional ByRef pOutEditSequence As String = "",
        Optional ByVal pRep As String = "", Optional ByVal pPager As String = "", Optional ByVal pCreditCardName As String = "",
        Optional ByVal pCreditCardAddr As String = "", Optional ByVal pCreditCardPostal As String = "", Optional ByVal pCreditCard As String = "",
        Optional ByVal pCreditCardDate As String = "", Optional ByVal pCreditCardMM As String = "", Optional ByVal pCreditCardYYYY As String = "",
        Optional ByRef pOutRetObj As Customer = Nothing, Optional pReportErr As Boolean = False, Optional pNew As Boolean = False,
        Optional pAddToARandCol As Boolean = False, Optional pIsTaxableStr As String = "", Optional pCurrencyName As String = "",
        Optional pCurrencyCode As String = "", Optional ByRef pOutInCurrencyId As String = "", Optional ByRef pOutNdx As Integer = -49, Optional ByVal pDisplayName As String = "",
        Optional ByRef pOutReason As String = "") As Boolean
        Dim lcnt As Integer = 0
        Dim lInCustomerType As String = ""
        Dim lCustomerAdded As Boolean
        Dim lServiceContext As ServiceContext = Nothing
        Dim lDataService As DataService = Nothing
        pOutReason = ""
        pOutListID = ""
        pOutEditSequence = ""
        pOutCustomer = Nothing
        pOutRetObj = Nothing
        ' -39 is the value left in pOutNdx if the API call does not overwrite it.
        pOutNdx = -39
        Try
            Dim lcrit As String = "Customer Add Sub entered name=" + pName
            fnDebug(lcrit)
            Dim lReason As String = ""
            ' Any exception from opening the connection or from the add goes to the Catch below.
            QBOpen(lReason, True, , , , True)
            ' The output parameters, including pOutCustomer, pOutListID, pOutEditSequence,
            ' pOutInCurrencyId, pOutNdx and pOutReason, are passed along for the API to fill.
            lCustomerAdded = QBAPIV3Cl.QBAPICustomerAddSub(pName, pDisplayName, pOutCustomer, pLName, pFName, pMName, pSalutation, pSuffix,
                                        pCompany, pParent, pParentId, pPhone, pPhoneAlt, pPhoneMobile, pFax,
                                        pBAddrAR, pSAddrAR, pEmail,
                                        pWeb, pActive, pContact, pContactAlt,
                                         pTaxCode, pTaxCodeId, pIsTaxableStr, pNotes, pIsJob, pBillWithParent,
                                    pPaymentMethod, pPaymentMethodId, pTerms, pTermsId, pDeliveryMethod, pResaleNum,
                                  pAccntNo, "", "", pLimit, pOpenBalStr, pOpenBalDate, pOutListID, pOutEditSequence, True, True,
                                  pAddToARandCol, pCurrencyName, pCurrencyCode, pOutInCurrencyId, 9, pOutNdx, pOutReason)
            ' The API's own return value is replaced; success depends only on whether a Customer
            ' object came back through pOutCustomer.
            lCustomerAdded = pOutCustomer IsNot Nothing
            ' Both customer outputs refer to the same object.
            pOutRetObj = pOutCustomer
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Customer Add Sub Err=" + CStr(Err.Number) + " " + ex.Message
            ' The reason is extended with the inner exception's message when one exists.
            If ex.InnerException Is Nothing Then
            Else
                pOutReason = pOutReason + " " + ex.InnerException.Message
            End If
            Dim lErrLoc As String = Right(ex.StackTrace, 10)
            If QBAPIV3Cl.MyTesting Then
                Stop
            End If
            ' The extra text is tab-separated: ERROR, the InCntWorkingOn value, TheName and the
            ' reason.
            Dim lExtra As String = "ERROR" + vbTab + CStr(InCntWorkingOn) + vbTab + TheName + vbTab + pOutReason
            ' After the dialog the function returns False; unlike the query, this path does not
            ' check the dialog's answer.
            DoErrorsNoReturn(pOutReason, lExtra, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
            lCustomerAdded = False
        End Try
        ' Exit log with the outcome and any reason, written on both the success and the error
        ' path.
        Dim lWork2 As String = "Customer Add Sub Exit " + CStr(lCustomerAdded) + " " + pOutReason
        fnDebug(lWork2)

        Return lCustomerAdded
    End Function
End Class
