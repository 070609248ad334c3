' Recovers from a failed add of an IIF record by reading the returned error text, finding which
' referenced list entry was missing, and creating that entry. AddListsFunctions parses the reply
' into a record type (LoopCount) and a name (OutCall). It uses one reply layout for the desktop
' path and another when DoingQBOE is set. It then dispatches to the account, terms, vendor, class
' or payment-method add calls and logs each success. Two small helpers look at the shared
' TrnsRecsAR array around the current position, using InCnt for the next record and InCntWorkingOn
' for the previous one.
Imports System.Math

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Imports RestSharp
Imports RestSharp.Authenticators
Imports RestSharp.Authenticators.OAuth

Partial Module aIIFImporterM

    ''' <summary>
    ''' Acts only while the IIF simulation box is checked; otherwise it goes straight to the exit
    ''' log and returns False. pItemObj is the record whose add failed, and pStatusMessage and
    ''' pStatusCode hold that failure. pFromWhere = "ET" selects the transaction-based account type
    ''' rules below. Returns True only when a terms, vendor, class or payment-method add succeeded.
    ''' </summary>
    Public Function AddListsFunctions(ByRef pItemObj As Object, ByRef pStatusMessage As String, ByRef pStatusCode As Integer, Optional pFromWhere As String = "", Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler
        retB = 0
        ' pOutReason is cleared here, so any reason text seen afterward comes from this call or
        ' from the add calls it makes.
        pOutReason = ""

        Dim AddListsFunctionsRet As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim NameStr As String
        Dim Istr As String
        Dim mtL As Integer
        Dim EDesc As String
        Dim ReturnId As String
        Dim ReturnName As String
        Dim InCall As String
        Dim OutCall As String
        Dim AccntReqType As AccountTypeEnum
        Dim LoopCount As String

        If FormMain.chkQBIIFSimulation.Checked Then
            If Not (pItemObj Is Nothing) Then
                ' InCall is the lowercased type of the record being added. Later branches compare
                ' it with the missing type so a record does not try to add a missing entry of its
                ' own kind.
                InCall = LCase(pItemObj.Type.ToString)
            End If

            Istr = pStatusMessage
            If Not DoingQBOE Then
                ' 3140 marks a missing reference in the desktop reply; other codes leave LoopCount
                ' and OutCall empty, so nothing is added.
                If pStatusCode = 3140 Then 'the account was not found
                    mtL = InStr(Istr, "There is an invalid reference to QuickBooks ")
                    If mtL > 0 Then
                        mtL = mtL + Len("There is an invalid reference to QuickBooks ")
                        i = InStr(mtL, Istr, """")
                        If i > 0 Then
                            i = i + Len("""")
                            j = InStr(i, Istr, """")  'look to end of requestor's name
                            If j > 0 Then
                                OutCall = Trim(Mid(Istr, i, j - i))
                                mtL = mtL
                            End If

                            ' The same first quote is found again, so LoopCount becomes the words
                            ' between the prefix and that quote. A reply of 'There is an invalid
                            ' reference to QuickBooks Account "Sales" ...' gives LoopCount
                            ' "account" and OutCall "Sales".
                            i = InStr(mtL, Istr, """")
                            'look for type  First
                            If i > 0 Then
                                LoopCount = LCase(Trim(Mid(Istr, mtL, (i - mtL))))
                            End If
                        End If
                    End If
                End If
            Else
                ' j starts at -3 as a not-found marker. The backward scan stops at the last " in "
                ' in the text, and ReturnName becomes what follows it, the field that held the
                ' missing reference. With no " in " present, mtL ends at 0 and ReturnName stays
                ' empty.
                j = -3  'looking for " in "
                mtL = Len(Istr)
                Do While mtL >= 1 And j < -2
                    If Mid(Istr, mtL, Len(" in ")) = " in " Then 'looking at end of string
                        j = mtL
                        Exit Do
                    End If
                    mtL = mtL - 1
                Loop
                If mtL > 1 Then 'at given name of record, the one that did not find need, (AccountRef or the like)
                    j = j + Len(" in ")
                    ReturnName = Trim(Mid(Istr, j))
                End If

                mtL = InStr(Istr, "Invalid reference to ")
                If mtL > 0 Then  'start of reply looking for the record type
                    mtL = mtL + Len("Invalid reference to ")
                    i = InStr(mtL, Istr, ":")  'look for need Type
                    If i > 0 Then
                        i = i + 1
                        j = InStr(i, Istr, " in ")  'look to end of requestors Name
                        If j > 0 Then
                            ' Example: "Invalid reference to Account:Sales in AccountRef" gives
                            ' OutCall "Sales" (up to the first " in "), LoopCount "account" (the
                            ' text before the colon) and ReturnName "AccountRef".
                            OutCall = Trim(Mid(Istr, i, (j - i))) 'OutCall is the Name
                            If LoopCount = "" OrElse DoingQBOE = False Then
                                LoopCount = LCase(Mid(Istr, mtL, (i - mtL - 1))) 'LoopCount is the record type
                            End If
                            ' Fallback for when the backward scan found nothing: take everything
                            ' after the first " in " found here.
                            If ReturnName = "" Then
                                j = j + Len(" in ")
                                i = Len(Istr) + 1
                                ReturnName = Trim(Mid(Istr, j, (i - j)))
                            End If
                        End If
                    End If
                End If

            End If

            ' -4 means no account type has been chosen; the exit debug line still shows it when a
            ' non-account entry was handled.
            AccntReqType = -4
            ' Nothing is added unless both the missing type and the missing name were parsed.
            If LoopCount <> "" AndAlso OutCall <> "" Then
                If (LoopCount <> "" AndAlso LoopCount.Contains("account")) OrElse InStr(LoopCount, "deposit to account") > 0 OrElse (Left(InCall, 7) <> "account" AndAlso LoopCount = "") Then
                    AccntReqType = 0
                    ' ReturnName picks the account type. An empty name matches Case Nothing.
                    ' "OverrideItemAccountRef", or "AccountRef" on an INVITEM row with no
                    ' pFromWhere, gives type 10. Other names, and the AccountRef or empty-name
                    ' cases that fail their test, share the NotAnExpCog rules.
                    Select Case ReturnName
                        Case "AccountRef"
                            If Flds(0) = "INVITEM" AndAlso pFromWhere = "" Then
                                AccntReqType = 10
                            Else
                                GoTo NotAnExpCog
                            End If
                        Case "OverrideItemAccountRef"
                            AccntReqType = 10
                        Case Nothing
                            ' AndAlso binds tighter than OrElse, so this reads as (INVITEM row and
                            ' no pFromWhere) or an SPL row or "lineitem itemaccount" within the
                            ' type text.
                            If Flds(0) = "INVITEM" AndAlso pFromWhere = "" OrElse Flds(0) = "SPL" OrElse InStr(LoopCount, "lineitem itemaccount") > 0 Then
                                AccntReqType = 10
                            Else
                                GoTo NotAnExpCog
                            End If
                        Case Else
NotAnExpCog:
                            ' For "ET" calls the type comes from the transaction type column of
                            ' the TRNS header (TrnsFlds) or of the current split row (Flds),
                            ' located through tNdxAR and sNdxAR. A -1 index means the column is
                            ' absent, and the type stays 0. For example, a BILL header with
                            ' LoopCount "ap account" gives 5, and any other account under a BILL
                            ' header gives 12.
                            If pFromWhere = "ET" Then
                                If TrnsFlds(0) = "TRNS" AndAlso tNdxAR(pgmfTRNSTYPE) > -1 Then
                                    If TrnsFlds(tNdxAR(pgmfTRNSTYPE)) = "INVOICE" OrElse Left(TrnsFlds(tNdxAR(pgmfTRNSTYPE)), 6) = "CASH R" Then
                                        If Flds(0) = "TRNS" Then
                                            AccntReqType = 1
                                        Else
                                            AccntReqType = 10
                                        End If
                                    ElseIf TrnsFlds(tNdxAR(pgmfTRNSTYPE)) = "BILL" Then
                                        If LoopCount = "ap account" Then
                                            AccntReqType = 5
                                        Else
                                            AccntReqType = 12
                                        End If
                                    End If
                                ElseIf Flds(0) = "SPL" AndAlso sNdxAR(pgmfTRNSTYPE) > -1 Then
                                    If Flds(sNdxAR(pgmfTRNSTYPE)) = "INVOICE" OrElse Left(Flds(sNdxAR(pgmfTRNSTYPE)), 6) = "CASH R" Then
                                        AccntReqType = 10
                                    ElseIf Flds(sNdxAR(pgmfTRNSTYPE)) = "BILL" Then
                                        AccntReqType = 10
                                    End If
                                End If
                            End If

                            If AccntReqType < 0 Then
                                If Flds(0) = "INVITEM" Then
                                    AccntReqType = 10
                                End If
                                AccntReqType = 0
                            End If
                    End Select

                    ' The add result is not used, so this branch leaves the function returning
                    ' False. With automatic account creation off, the user is instead asked
                    ' whether to continue, stop or cancel.
                    If FormMain.chkDynaAddAccnts.Checked Then
                        If Not AccountAddSubIIF(sNdxAR, OutCall, AccntReqType, "", -4, "", ReturnId, NameStr, AccountRet, Nothing, "", pOutReason) Then
                        End If
                    Else
                        pOutReason = "Accnt not found in " & AccntAP & " " & Istr & " record#=" & InCntWorkingOn
                        Call DoErrorsNoReturnStdCancel(pOutReason, _
                                "ERROR" & vbTab & InCntWorkingOn & vbTab & OutCall & vbTab & pOutReason, _
                                "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, False, False, True, 1, True, "")
                    End If

                ElseIf Left(LoopCount, 4) = "term" AndAlso Left(InCall, 4) <> "term" Then
                    ' For terms, the last word of the name gives the days due: "Net 30" yields
                    ' ReturnId "30", while a non-numeric last word leaves "0".
                    Istr = Trim(OutCall)
                    ReturnId = "0"
                    mtL = Len(Istr) + 1
                    i = Len(Istr)
                    Do While i >= 1
                        If Mid(Istr, i, 1) = " " Then
                            Exit Do
                        End If
                        i = i - 1
                    Loop
                    If i > 0 Then
                        NameStr = Trim(Mid(Istr, i, (mtL - i)))
                        If IsNumeric(NameStr) Then
                            ReturnId = NameStr
                        End If
                    Else
                        ' With no space in the name, the default is "30" for QBOE and empty
                        ' otherwise. A name such as "NET15" is read as 15 days through Val.
                        If DoingQBOE Then
                            ReturnId = "30"
                        Else
                            ReturnId = ""
                        End If
                        If Left(UCase(Istr), 3) = "NET" Then
                            i = Val(Mid(Istr, 4))
                            If i > 0 Then
                                ReturnId = i
                            End If
                        End If
                    End If
                    If aQBCom.StandardTermsAddSub(OutCall, ReturnId, "", "", StandardTermsRet, Nothing, pOutReason) Then
                        On Error Resume Next
                        ' A successful add that returns no record is only written to the log as a
                        ' note; the function still reports success.
                        If StandardTermsRet Is Nothing Then
                            EDesc = "Terms added but Return is nothing " & OutCall
                            Call WriteLog(EDesc, False, False, "", "", "", "", "", "", "")
                        Else
                            If Not MyTesting Then
                                On Error Resume Next
                            End If
                            EDesc = "INFO" & vbTab & InCntWorkingOn & vbTab & OutCall & vbTab & "Terms" & OutCall & " Added via ref=" & TheRefNo _
                             & " Rec#=" & InCntWorkingOn
                            Call DoWriteLog(OutCall, "", "", "", "Terms", EDesc, StandardTermsRet, "Added", "", "")
                            On Error GoTo ErrorHandler
                        End If
                        AddListsFunctionsRet = True
                    End If
                ElseIf Left(LoopCount, 6) = "vendor" AndAlso Left(InCall, 6) <> "vendor" Then
                    ' Only the vendor name is passed, with every other vendor field left empty.
                    ' VendorRet is taken from Response.Detail for the log entry.
                    If aQBCom.VendorAddSub(OutCall, Nothing, Nothing, Nothing, "", "", "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, "", "", "", Nothing, "", "", Nothing, "", "", "", Nothing, False, pOutReason) Then
                        AddListsFunctionsRet = True
                        VendorRet = Response.Detail
                        EDesc = "INFO" & vbTab & InCntWorkingOn & vbTab & OutCall & vbTab & "Vendor " & OutCall & " Added via ref=" & TheRefNo _
                            & " Rec#=" & InCntWorkingOn
                        Call DoWriteLog(OutCall, "", "", "", "VENDOR", EDesc, VendorRet, "Added", "", "")
                        AddListsFunctionsRet = True
                    End If
                Else
                    ' Both "class" and "klass" lead here. The GoTo skips the payment-method test
                    ' once a class add has been tried, and the add's own result becomes the return
                    ' value.
                    If Left(LoopCount, 5) = "class" OrElse Left(LoopCount, 5) = "klass" Then
                        If Left(InCall, 5) <> "class" Then
                            AddListsFunctionsRet = aQBCom.ClassAddSub(OutCall, "", "", Nothing, Nothing, ClassRet, Nothing, Nothing, Nothing, Nothing, Nothing, pOutReason)
                            If AddListsFunctionsRet Then
                                Istr = "INFO" & vbTab & InCntWorkingOn & vbTab & OutCall & vbTab & "Class " & OutCall & " Added via ref=" & TheRefNo _
                                    & " Rec#=" & InCntWorkingOn
                                Call DoWriteLog(OutCall, "", "", "", "CLASS", Istr, ClassRet, "Added", "", "")
                            End If
                            GoTo GoodBack
                        End If
                    End If
                    ' A payment method needs the exact lowercased type text, not a prefix match.
                    If LoopCount = "paymentmethod" Then
                        If aQBCom.PaymentMethodAddSub(OutCall, True, Nothing, Nothing, "") Then
                            Call DoWriteLog(OutCall, "", "", "", "PAYMENTMETHOD", "", Response.Detail, "Added", "", "")
                            AddListsFunctionsRet = True
                        End If
                    End If
                End If
            End If
        End If

GoodBack:
        ' Every normal exit passes here, logging the result, reason, name, caller tag and chosen
        ' account type at debug level 5.
        Call fnDebug("Add List Functions Exit " & AddListsFunctionsRet & " " & pOutReason & " name=" & OutCall & " from " & pFromWhere & " AType=" & AccntReqType, 5, False, True, True, False, "")
        Return AddListsFunctionsRet

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Lists Functions Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            ' Error 438 (object does not support the member) and -2147220725 are skipped with
            ' Resume Next, both in testing and in normal runs. In testing, other errors stop in
            ' the debugger, and Resume retries the failing line.
            If Ern = 438 OrElse Ern = -2147220725 Then
                Resume Next
            End If
            Stop
            If Ern = 438 OrElse Ern = -2147220725 Then
                Resume Next
            End If
            Resume
        End If
        If Ern = 438 OrElse Ern = -2147220725 Then
            Resume Next
        End If
        Msg = "Error occurred attempting to add an item" & vbCrLf & Msg
        ' After the prompt the function ends without assigning a result, so it returns False.
        Call DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, 1, True, "")
    End Function

    ''' <summary>
    ''' InCnt is read as the index of the next record in TrnsRecsAR, so this peeks ahead without
    ''' moving. The record is trimmed before the "ENDTRNS" prefix test, so leading spaces do not
    ''' hide the marker.
    ''' </summary>
    Public Function IsNextEndTrnsIIF(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo EndOfArrayHit

        If TrnsRecsAR Is Nothing Then
            pOutReason = "Is Nothing"
            Return False
        End If
        ' Past the last element there is no next record, so this returns False with "Out of
        ' Bounds" rather than letting the array access raise.
        If InCnt <= UBound(TrnsRecsAR) Then
            Return StartsWith(Trim(TrnsRecsAR(InCnt)), "ENDTRNS", True) 'look at next record
        End If

        pOutReason = "Out of Bounds"
        Return False

EndOfArrayHit:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Is Next End Trans IIF Err=" & Ern & " " & Erd
        If MyTesting Then
            ' In testing the debugger stops and Resume retries the failing line; otherwise the
            ' error text is handed back in pOutReason.
            Stop
            Resume
        End If
        pOutReason = Msg
        Return False
    End Function

    ''' <summary>
    ''' Checks the record before the one being worked on (InCntWorkingOn counts the records from 1,
    ''' so that one is TrnsRecsAR(InCntWorkingOn - 1)). The first record has no previous record and
    ''' reports "Out of Bounds".
    ''' </summary>
    Public Function IsPrevTrnsIIF(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo EndOfArrayHit

        If TrnsRecsAR Is Nothing Then
            pOutReason = "Is Nothing"
            Return False
        End If
        ' The element read is InCntWorkingOn - 2: with InCntWorkingOn = 3 it tests TrnsRecsAR(1).
        ' Values of 1 or less report "Out of Bounds".
        If InCntWorkingOn > 1 AndAlso (InCntWorkingOn - 2) <= UBound(TrnsRecsAR) Then
            IsPrevTrnsIIF = StartsWith(Trim(TrnsRecsAR(InCntWorkingOn - 2)), "TRNS", True) 'look at previous record
        Else
            pOutReason = "Out of Bounds"
            IsPrevTrnsIIF = False
        End If

        ' Exit Function keeps a normal return from running into the error handler below.
        Exit Function
EndOfArrayHit:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Is Prev Trans IIF Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg
        Return False
    End Function

End Module
