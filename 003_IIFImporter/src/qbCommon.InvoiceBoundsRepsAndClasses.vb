' Keeps the module's ten parallel invoice arrays sized and turns rep names into short codes. It
' also finds customers and classes, first in the loaded lists and then by a QuickBooks query, and
' tells whether an account is receivable or payable. Lookups that fall back to QuickBooks add the
' result to shared state (the customer arrays at CustomerNdx, or ClassCollection), so a later call
' can find the entry locally. Several functions log their result through fnDebug on exit and send
' runtime errors to DoErrorsNoReturn. The invoice arrays must first be created with
' CheckInvoiceBounds and pNew True, because the growth path reads their upper bound.
Option Strict Off
Option Explicit On

Imports Intuit.Ipp.Data
Imports Microsoft.VisualBasic.Compatibility
Imports BRIRORO
Imports BRIRORO.QBAPIV3Cl
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Security.Permissions

Partial Module qbCommon

#Region "Variables"

#End Region

#Region "Check Invoice Bounds"
    ''' <summary>
    ''' Sizes the ten invoice arrays, which always share one upper bound. pNew resets InvoicePtr to
    ''' 0 and recreates the arrays with pInitVal as the bound. pRedim recreates them at pInitVal,
    ''' discarding their contents, only when InvoicePtr has reached v. Otherwise they grow, keeping
    ''' their data, once v reaches the current bound. The function returns True on every path,
    ''' including after an error.
    ''' </summary>
    Public Function CheckInvoiceBounds(Optional ByRef pNew As Boolean = False,
        Optional ByRef pInitVal As Integer = 100,
        Optional ByRef pIncrVal As Integer = 100,
        Optional ByRef pVal As Integer = -3,
        Optional ByRef pRedim As Boolean = False) As Boolean

        On Error GoTo ErrHandler

        Dim i As Integer
        Dim n As Integer
        Dim v As Integer
        v = InvoicePtr
        ' A pVal of zero or below leaves v at InvoicePtr, so the current write position is
        ' checked. A positive pVal checks that index instead: pVal 250 against bound 200 grows the
        ' arrays to 350 when pIncrVal is 100 and InvoicePtr is at most 250.
        If pVal <= 0 Then
        ElseIf pVal = 0 Then
        Else
            v = pVal
        End If
        If pNew Then
            InvoicePtr = 0
            n = pInitVal
            ' ReDim without Preserve drops every earlier entry; pInitVal 100 gives indexes 0 to
            ' 100.
            ReDim InvoiceRefNoAR(0 To n)
            ReDim InvoiceTxnIDAR(0 To n)
            ReDim InvoiceEditSequenceAR(0 To n)
            ReDim InvoiceAmtAR(0 To n)
            ReDim InvoiceAmtDblAR(0 To n)
            ReDim InvoiceBalRemDblAR(0 To n)
            ReDim InvoiceNameAR(0 To n)
            ReDim InvoiceListIDAR(0 To n)
            ReDim InvoiceDateAR(0 To n)
            ReDim InvoiceConfirmedAR(0 To n)
        ElseIf pRedim Then
            ' When pVal is zero or below, v equals InvoicePtr, so this test passes and the arrays
            ' are recreated. InvoicePtr itself is not reset here, unlike in the pNew branch.
            If InvoicePtr >= v Then
                n = pInitVal
                ReDim InvoiceRefNoAR(0 To n)
                ReDim InvoiceTxnIDAR(0 To n)
                ReDim InvoiceEditSequenceAR(0 To n)
                ReDim InvoiceAmtAR(0 To n)
                ReDim InvoiceAmtDblAR(0 To n)
                ReDim InvoiceBalRemDblAR(0 To n)
                ReDim InvoiceNameAR(0 To n)
                ReDim InvoiceListIDAR(0 To n)
                ReDim InvoiceDateAR(0 To n)
                ReDim InvoiceConfirmedAR(0 To n)
            End If
        Else
            ' Growth keeps existing entries, and the new upper bound comes from the larger of
            ' InvoicePtr and v. With InvoicePtr 100 and pIncrVal 100 it becomes 200, so there are 201
            ' slots. The arrays must already exist (pNew) or UBound raises and the error handler
            ' runs.
            If v >= UBound(InvoiceRefNoAR) Then
                n = Math.Max(InvoicePtr, v) + pIncrVal
                ReDim Preserve InvoiceRefNoAR(0 To n)
                ReDim Preserve InvoiceTxnIDAR(0 To n)
                ReDim Preserve InvoiceEditSequenceAR(0 To n)
                ReDim Preserve InvoiceAmtAR(0 To n)
                ReDim Preserve InvoiceAmtDblAR(0 To n)
                ReDim Preserve InvoiceBalRemDblAR(0 To n)
                ReDim Preserve InvoiceNameAR(0 To n)
                ReDim Preserve InvoiceListIDAR(0 To n)
                ReDim Preserve InvoiceDateAR(0 To n)
                ReDim Preserve InvoiceConfirmedAR(0 To n)
            End If
        End If
ExitHandler:
        Return True
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Invoice Bounds Err=" & CStr(Ern) & " " & Erd
        ' Under MyTesting, execution halts in the debugger and Resume retries the failing
        ' statement.
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        ' After the report, control reaches ExitHandler, so the caller still receives True.
        Resume ExitHandler
    End Function
#End Region

#Region "Get Rep Initials"
    ''' <summary>
    '''    set rep name from the part after the second colon when the rep has colons
    '''    otherwise from the initials of its words
    '''  if don't convert is checked return the rep as it is
    ''' </summary>
    Public Function GetRepInits(ByRef pTo As String, ByRef pRep As String) As Boolean
        Dim endP As Integer
        Dim lenS As Integer
        Dim startP As Integer
        Dim ws As String
        Dim ret As Boolean
        Dim num As Integer
        Dim i As Integer
        Dim a() As String

        If My.Forms.frmMain.chkDontRepConvert.Checked Then
            pTo = pRep
            ret = True
            GoTo ExitHandler
        End If

        ' endP holds the first colon and startP the second, or one past the end when there is no
        ' second colon; the result is everything after the second colon. "GE:3:JD" gives endP 3,
        ' startP 5 and lenS 1, so pTo is "JD". With one colon, as in "A:B", startP is 4 and Mid
        ' from 5 gives "". "A::B" gives lenS 0, so pTo stays "".
        endP = InStr(pRep, ":")
        pTo = ""
        If endP > 0 Then ' name found
            startP = InStr(endP + 1, pRep, ":")
            If startP = 0 Then startP = Len(pRep) + 1
            lenS = startP - endP - 1
            num = Val(Mid(pRep, endP + 1, lenS))
            If lenS > 0 Then '                       was getting GE-3 reps
                pTo = Mid(pRep, startP + 1) '                              sometimes
            End If
            ret = True
        Else
            ' Without colons, each space-separated word gives its first character: "John Q Smith"
            ' becomes "JQS". Doubled spaces yield empty words, which add nothing.
            a = Split(pRep, " ")
            num = UBound(a)
            If num >= 0 Then
                For i = 0 To num
                    a(i) = Trim(Microsoft.VisualBasic.Left(a(i), 1))
                Next
            End If
            ws = Trim(Join(a, ""))
            pTo = ws
            ret = True
        End If
ExitHandler:
        ' Both the input and the result are logged at debug level 5; this point is reached on
        ' every path, including the pass-through.
        Dim s As String = "Get Rep Inits exit " & ret & " was=" & pRep & " to=" & pTo
        fnDebug(s, 5, False, True, True, False, "")
        Return ret
    End Function

    ''' <summary>
    ''' Performs the same conversion as GetRepInits on late-bound Object arguments, but has no
    ''' pass-through checkbox and no logging. Split with no delimiter splits on spaces, so the
    ''' initials come out the same. It returns True on every path.
    ''' </summary>
    Public Function GetRepInitsTI(ByRef pTo As Object, ByRef pRep As Object) As Boolean
        Dim startP As Integer = InStr(pRep, ":")
        Dim ret As Boolean = False
        pTo = ""
        If startP > 0 Then
            Dim endP As Integer = InStr(startP + 1, pRep, ":")
            If endP = 0 Then endP = Len(pRep) + 1
            Dim lenS As Integer = endP - startP - 1
            Dim num As Integer = Val(Mid(pRep, startP + 1, lenS))
            If lenS > 0 Then '                       was getting GE-3 reps
                pTo = Mid(pRep, endP + 1) '                              sometimes
            End If
            ret = True
        Else
            Dim a() As String = Split(pRep)
            Dim num As Integer = UBound(a)
            If num >= 0 Then
                For i As Integer = 0 To num
                    a(i) = Trim(Microsoft.VisualBasic.Left(a(i), 1))
                Next
            End If
            Dim ws As String = Trim(Join(a, ""))
            pTo = ws
            ret = True
        End If
        Return ret
    End Function

#End Region

#Region "Customer Query From Tab Or QuickBooks"
    ''' <summary>
    ''' Finds a customer in the loaded customer arrays by full name or, when pDoJob is set, by job
    ''' name, and sets ThisCustomerNdx to that slot. If nothing matches and pDoQuery is set, it
    ''' queries QuickBooks and appends the result at CustomerNdx, so a repeat call finds it locally.
    ''' </summary>
    Public Function CustomerQueryFromTabOrQB(ByRef pName As String,
                                             Optional ByRef pJob As String = "",
                                             Optional ByRef pDoJob As Boolean = True,
                                             Optional ByRef pDoQuery As Boolean = True,
                                             Optional ByRef pOutCustomerRet As Customer = Nothing,
                                             Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrHandler

        Dim ndx As Integer
        Dim upName As String
        Dim upJob As String
        Dim foundRet As Customer

        retB = False
        pOutReason = ""
        ' Makes sure the customer arrays exist before CustomerFNAR and CustomerNameAR are read
        ' below.
        CheckCustomerBounds(False, 500, 100, -33, False, False, "")

        ' -494 marks "no slot"; it stays set whenever the function returns False.
        ThisCustomerNdx = -494
        upName = UCase(pName)
        upJob = UCase(pJob) 'i've been burned before let's upper case

        If pDoJob Then
            ndx = ndx
        End If


        ' There is nothing to search for, so the function returns False without querying.
        If upName = "" AndAlso (pDoJob = False OrElse pJob = "") Then
            GoTo ExitHandler
        End If
        ' IndexOf needs an exact, case-sensitive match. On a hit the scan starts at that slot, and
        ' the slot then matches by name at once. Otherwise the scan covers every filled slot from
        ' 0 up to CustomerNdx - 1.
        ndx = Array.IndexOf(CustomerFNAR, pName)
        If ndx < 0 Then ndx = 0


        For ndx = ndx To QBAPIV3Cl.CustomerNdx - 1
            ' A name match wins; failing that, with pDoJob set, the job name is compared. With a
            ' non-blank name and a blank pJob, any entry whose job name is blank matches.
            If upName <> "" AndAlso upName = UCase(CustomerFNAR(ndx)) Then
            ElseIf pDoJob Then
                ' upJob and CustomerNameAR(ndx) are both compared in upper case.
                If upJob = UCase(CustomerNameAR(ndx)) Then
                Else
                    Continue For
                End If
            Else
                Continue For
            End If
FoundCustomerInDef:

            ThisCustomerNdx = ndx

            CustomerQueryFromTabOrQB = True
            GoTo ExitHandler
        Next ndx

        ' This is reached only when no slot matched. The query looks up pName alone; the job is
        ' not passed.
        If pDoQuery Then
            CustomerQueryFromTabOrQB = aQBCom.CustomerQuerySub(pName, "", "", "", "", "", "", "", True, 500, Nothing, False, "", False, "", "", foundRet, False, "", "", False, "", Date.MinValue, Date.MinValue, "", False, pOutReason)
            If CustomerQueryFromTabOrQB Then
                CustomerRet = foundRet
                pOutCustomerRet = foundRet
                ' The result goes into slot CustomerNdx, which becomes ThisCustomerNdx before
                ' CustomerNdx advances. The index advances even when AddCustomerToARFromRet fails;
                ' the failure is only noted in pOutReason.
                If AddCustomerToARFromRet(foundRet, QBAPIV3Cl.CustomerNdx, True, Nothing, "") = False Then
                    pOutReason = pOutReason & "Add customer to AR from Ret failed "
                End If
                QBAPIV3Cl.ThisCustomerNdx = QBAPIV3Cl.CustomerNdx
                QBAPIV3Cl.CustomerNdx += 1
            End If
        Else
            ndx = ndx
        End If


ExitHandler:
        Dim s As String = "Customer Query From Tab or QuickBooks exit " & CustomerQueryFromTabOrQB & " " & pOutReason & " ndx=" & CStr(ThisCustomerNdx)
        fnDebug(s, 5, False, True, True, False, "")
        Return CustomerQueryFromTabOrQB
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        ' The handler reports the error and jumps to ExitHandler, so the function returns whatever
        ' value it held at the time.
        Msg = "Customer Query From Tab OrElse QuickBooks " & CStr(Ern) & " " & Erd & " " & WhereAT
        If MyTesting Then Stop : Resume
        retB = False
        Msg = "The program had an error get the lists from QuickBooks " & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        GoTo ExitHandler
    End Function

#End Region

#Region "QB Set Value Fields FN"
    Public Function QBSetValFldsFN(ByVal pObj As Object, ByVal pDat As Integer,
        Optional ByVal pBlanksOK As Boolean = False, Optional ByVal pFlds() As String = Nothing,
        Optional pExceedsMaxLenIsErr As Boolean = False) As Integer

        ' Option Strict Off makes pObj late bound, so any object with a FullyQualifiedName works.
        ' Its value goes to QBSetValFlds with the last three arguments fixed, and that function's
        ' Integer is returned.
        With pObj
            QBSetValFldsFN = QBSetValFlds(.FullyQualifiedName, pDat, pBlanksOK,
                                          pFlds,
                                          pExceedsMaxLenIsErr, False, False, "")
        End With

    End Function

#End Region

#Region "Get Class Ndx"
    ''' <summary>
    ''' Returns the zero-based position in ClassCollection of the class whose FullyQualifiedName
    ''' equals pName, ignoring case and surrounding spaces. It returns -3 for a blank name and -4
    ''' when no class matches. The loop variable is the ByRef pOutClassRet, so on a match the caller
    ''' receives the matched class. For example, with "Admin" and then "Sales:East" in the
    ''' collection, " sales:east " returns 1.
    ''' </summary>
    Function GetClassNdx(Optional ByVal pName As String = "",
                             Optional ByRef pOutClassRet As [Class] = Nothing,
                             Optional ByVal pDoQuery As Boolean = True,
                             Optional ByRef pOutReason As String = "") As Integer


        Const MaskNotFound = -4
        Const MaskBlank As Integer = MaskNotFound + 1 ' -3
        Dim nextBounds As Integer
        Dim i As Integer
        Dim n As Integer
        Dim s As String
        Dim c As String

        ' The default is set before anything can fail, so the error path returns -4 unless a match
        ' was already recorded.
        GetClassNdx = MaskNotFound

        On Error GoTo ErrHandler

        ' pName is ByVal, so trimming leaves the caller's string unchanged.
        pName = Trim(pName)


        If pName = "" Then
            GetClassNdx = MaskBlank
            pOutReason = "Blank"

            GoTo ExitHandler
        Else
            c = UCase(pName)

        End If


        n = 0

        For Each pOutClassRet In ClassCollection
            s = pOutClassRet.FullyQualifiedName
            s = UCase(s)
            If c = s Then
                GetClassNdx = n
                GoTo ExitHandler
            End If
            n += 1
        Next pOutClassRet


        ' ClassQuerySub receives ClassCollection. The repeat lookup passes pDoQuery False, so
        ' QuickBooks is asked at most once per call, and a class that is still missing returns -4.
        ' The repeat call does not receive pOutReason, so the reason set by the query is kept.
        If pDoQuery Then
            ' When the query succeeds, the collection is searched again for the class.
            If aQBCom.ClassQuerySub(ClassCollection, pName, "", "", "", Nothing, Nothing, Nothing, "", Nothing, Nothing, Nothing, pOutReason) = False Then
                pOutReason = "Not Foound in QuickBooks"
            Else
                n = n
                GetClassNdx = GetClassNdx(pName, pOutClassRet, False)
            End If
        Else
            pOutReason = "Not Foound in Col"
        End If


ExitHandler:

        s = "Get Class Ndx Exit " & CStr(GetClassNdx) & " " & pOutReason & " class=" & pName
        fnDebug(s, 5, False, True, True, False, "")
        Return GetClassNdx

ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Class Query Ndx Err=" & CStr(Ern) & " " & Erd
        ' No Resume follows Stop here, so execution goes on to the report and then to ExitHandler.
        If MyTesting Then Stop
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        GoTo ExitHandler

    End Function
#End Region

#Region "Is AR Or AP"

#Region "Is AP"

#Region "Is AP"
    Public Function IsARorAP(ByVal pAccnt As String,
                             Optional ByRef pOutWhichAbv As String = "",
                             Optional ByRef pOutWhich As String = "") As Boolean

        ' Payable is tested first, so an input that matches both an AP and an AR account reports
        ' AP. The function returns True when either test matched.
        pOutWhichAbv = ""
        pOutWhich = ""

        If ISAP(pAccnt) Then
            pOutWhichAbv = "AP"
            pOutWhich = "Accounts Payable"
        ElseIf ISAR(pAccnt) Then
            pOutWhichAbv = "AR"
            pOutWhich = "Accounts Receivable"
        End If
        Return pOutWhich <> ""

    End Function

    Public Function ISAR(ByVal pAccnt As String,
                                        Optional ByRef pOutReason As String = "") As Boolean
        retB = False
        Dim i As String
        Dim u As String


        u = UCase(pAccnt)

        ' With no accounts loaded, the function returns False without searching.
        If AccountCollection Is Nothing OrElse AccountCollection.Count = 0 Then
            GoTo ExitHandler
        End If

        Dim UseAcctNums As Boolean = True

        ' Matching by account number stays on unless the company preferences explicitly say
        ' otherwise.
        If ThePreferences Is Nothing = False Then
            If ThePreferences.AccountingInfoPrefs.UseAccountNumbersSpecified Then
                UseAcctNums = ThePreferences.AccountingInfoPrefs.UseAccountNumbers
            End If
        End If

        u = UCase(pAccnt)


        ' AccountRet is not declared locally, so after a True result the shared variable still
        ' holds the matched account.
        For Each AccountRet In AccountCollection
            If UseAcctNums Then
                QBGetVal(AccountRet.AcctNum, i, False, False, False)
                ' An account with no number, or any account when numbers are off, gets a long dash
                ' placeholder. A blank input therefore cannot match by number, and the match falls
                ' to the names.
                If i = "" Then i = "----------------------------------------------------------------------"
            Else
                i = "----------------------------------------------------------------------"
            End If


            ' The match is case-insensitive on account number, Name or FullyQualifiedName, as in
            ' ISAP.
            If u = i OrElse u = UCase(AccountRet.Name) OrElse u = UCase(AccountRet.FullyQualifiedName) Then
                ' A name match with another account type does not end the search; a later account
                ' with the same name may still be receivable.
                If AccountRet.AccountType = AccountTypeEnum.AccountsReceivable Then
                    ISAR = True
                    GoTo ExitHandler
                End If
            End If

        Next

ExitHandler:
        Dim s As String = "IS AR Exit " & CStr(ISAR) & ", Reason=" & pOutReason & " Accnt=" & pAccnt
        fnDebug(s, 5, False, True, True, False, "")
        Return ISAR

    End Function
    Public Function ISAP(ByVal pAccnt As String,
                                        Optional ByRef pOutReason As String = "") As Boolean
        Dim a As Integer
        Dim i As String = ""
        Dim u As String = ""
        Dim sa As String = ""
        Dim sc As String = ""

        ' Mirrors ISAR for accounts payable. It reads the number through aQBCom.QBGetVal and
        ' compares against Name and FullyQualifiedName converted to upper case beforehand.
        pOutReason = ""
        i = UCase(pAccnt)
        If AccountCollection Is Nothing OrElse AccountCollection.Count = 0 Then
            GoTo ExitHandler
        End If

        Dim UseAcctNums As Boolean = True

        If ThePreferences Is Nothing = False Then
            If ThePreferences.AccountingInfoPrefs.UseAccountNumbersSpecified Then
                UseAcctNums = ThePreferences.AccountingInfoPrefs.UseAccountNumbers
            End If
        End If

        i = UCase(pAccnt)

        For Each AccountRet In AccountCollection
            If UseAcctNums Then
                aQBCom.QBGetVal(AccountRet.AcctNum, u, False, False, False)
                ' The same dash placeholder as in ISAR keeps a blank input from matching an
                ' account that has no number.
                If u = "" Then u = "----------------------------------------------------------------------"
            Else
                u = "----------------------------------------------------------------------"
            End If
            sa = UCase(AccountRet.Name)
            sc = UCase(AccountRet.FullyQualifiedName)


            If i = u OrElse i = sa OrElse i = sc Then
                ' As in ISAR, an account of another type with a matching name lets the loop
                ' continue, and on a match AccountRet is left holding that account.
                If AccountRet.AccountType = AccountTypeEnum.AccountsPayable Then
                    ISAP = True
                    GoTo ExitHandler
                End If

            End If
        Next

        a = a

ExitHandler:
        Dim s As String = "IS AP Exit " & CStr(ISAP) & ", Reason=" & pOutReason & " Accnt=" & pAccnt
        fnDebug(s, 5, False, True, True, False, "")
        Return ISAP

    End Function

#End Region

#End Region

#End Region

End Module
