' Reads a tab-separated log, finds each line that records an added record, and asks the QuickBooks
' Online API wrapper `aQB` to look that record up and delete it. `DoDeleteFromLog` parses each
' line for a name token, an ID, a sync token and a TRNS reference number. It sends lines with a
' TXNID= field to `DoDeleteOnTxnType` and all other lines to `DoDeleteOnListType`; both query by
' ID and hand the result to an `aQB` delete call. Results pass back through the shared ByRef
' `pOutReason` and shared globals such as `retB`, `Ern` and `Erd`. The remaining routines are
' standalone helpers: a transaction-reversal map, an amount-sign check, a string reverser and a
' REST call to a disconnect endpoint.
Option Explicit On
Imports System.IO
Imports Intuit.Ipp.Data
Imports BRIRORO.QBAPIV3Cl
Imports RestSharp

Module DeleteFromLogM
    Public TrnsTypeNirmalSignDict As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Maps a transaction type to a comma-separated list of the types that reverse it;
    ''' `LoadTrnsTypeReverseDict` replaces it with a fresh, filled instance.
    ''' </summary>
    Public TrnsTypeReverseDict As New Dictionary(Of String, String)
    ''' <summary>
    ''' Returns True once every line has been visited without an exception, whatever the individual
    ''' lookups return. It returns False when the file is missing or anything throws. For a missing
    ''' file the incoming `pOutReason` is kept and prefixed.
    ''' </summary>
    Public Function DoDeleteFromLog(pFfn As String, Optional ByRef pOutReason As String = "") As Boolean
        DoDeleteFromLog = False
        ' Field 3 of the tab split is read into `pTypeID`; an ADDED line with fewer than four tab
        ' fields throws here and is reported by the handler below.
        Dim LogEr = 3    ' Array location of Type in log file
        Dim pTxnID As String = ""

        Try
            fnDebug("Do Delete From Log Entered " & pFfn, 5, False, True, True, False, "")

            If Not File.Exists(pFfn) Then
                pOutReason = "Does not exists " & pOutReason
                GoTo DoneDeleteFromLog
            End If

            If pFfn.Contains("\Err") Then
            End If
            ' The file is split only on CRLF, so a file using bare LF line endings is treated as
            ' one long line.
            Dim pC As String = System.IO.File.ReadAllText(pFfn)
            Dim pLines = Split(pC, vbCrLf)
            Dim l As Integer = pLines.Length - 1
            Dim pType As String = ""
            Dim pSyncToken As String = "0"
            Dim s As String

            ' Walks from the last line to the first, so entries logged later are handled before
            ' the entries logged ahead of them.
            For l = pLines.Length - 1 To 0 Step -1
                Dim pRefNo As String = ""
                s = pLines(l)
                If s.Trim = "" Then Continue For

                ' `i`, `n` and `o` end up as the index of the value field after a marker field.
                ' `IndexOf` gives -1 when the marker is absent, so adding 1 makes 0 mean "not
                ' found". Example: LISTID= at index 5 gives `i` = 6, and `sAR(6)` is the ID.
                Dim i As Integer = -5
                Dim n As Integer = -5
                Dim o As Integer = -5
                Dim pID As String = ""
                ' Reset for every line, so a sync token from one line never carries over to the
                ' next.
                pSyncToken = "0"

                ' Only lines containing "(ADDED)" or " ADDED ", in any case, are acted on; all
                ' other lines are ignored.
                If s.ToUpper.Contains("(ADDED)") OrElse s.ToUpper.Contains(" ADDED ") Then
                    ' `sAR` keeps the original case for values, while `sAR3` is upper-cased for
                    ' marker lookups. Both split on the same tabs, so their indexes line up.
                    sAR = s.Split(vbTab)
                    Dim sAR3() As String = s.ToUpper.Split(vbTab)
                    ' A marker must be a whole tab field spelled exactly LISTID= (any case). A
                    ' TXNID= field is looked for only when there is no LISTID= field. If neither
                    ' is present, both `i` and `n` are 0 and the list branch reads field 0 as the
                    ' ID.
                    i = Array.IndexOf(sAR3, "LISTID=") + 1
                    If i <= 0 Then n = Array.IndexOf(sAR3, "TXNID=") + 1 ' TXNID=
                    o = Array.IndexOf(sAR3, "SYNCTOKEN=") + 1

                    Dim l2 As Integer = Array.IndexOf(sAR, "(ADDED)")
                    If l2 < 1 Then l2 = Array.IndexOf(sAR, " ADDED ")
                    ' `ls` is the 0-based position of the marker. A marker at position 0 leaves
                    ' `ls` below 1 and the line is skipped, since no name can precede it.
                    Dim ls As Integer = s.ToUpper.IndexOf("(ADDED)")
                    If ls < 1 Then ls = s.ToUpper.IndexOf(" ADDED ")
                    If ls >= 1 Then
                        sAR2 = Split(s.ToUpper.Replace("  ", " "), " ")
                        Dim l2x As Integer = Array.IndexOf(sAR2, "ADDED")
                        If l2x < 1 Then l2x = Array.IndexOf(sAR2, "(ADDED)")

                        Dim l4 As Integer
                        ' `ls` is reused as a 1-based `Mid$` position, so the scan starts on the
                        ' character just before the marker and walks left to the nearest space or
                        ' tab. If neither is found, the loop ends with `l4` at 0 and `Mid$`
                        ' throws.
                        For l4 = ls To 1 Step -1
                            Dim c As String = Mid$(s, l4, 1)
                            If c = " " OrElse c = vbTab Then Exit For
                        Next
                        ' Example: for "ab<tab>INV(ADDED)", `ls` is 6 and the scan stops on the
                        ' tab at 3. `l4` is stepped past the tab to 4, so the next step cuts
                        ' `Mid$(s,4,3)` = "INV". A space delimiter is not stepped past, so it is
                        ' trimmed afterwards instead.
                        If Mid$(s, l4, 1) = vbTab Then l4 += 1
                        '  ORIGINAL(CHANGED)	NEW(ADDED)
                        l2 = ls
                        ' THIS PULLS OUT the NEW NAME
                        pTxnID = Mid$(s, l4, l2 - l4 + 1)    ' e.g. InvoiceID: ASDF-1978912213-COMPLETED : 14427
                        ' Strips one leading space or parenthesis and one trailing parenthesis.
                        ' For example, " INV" becomes "INV", and "(NAME)" becomes "NAME".
                        If pTxnID.StartsWith(" ") Then pTxnID = Mid$(pTxnID, 2)
                        If pTxnID.StartsWith("(") Then pTxnID = Mid$(pTxnID, 2)
                        If pTxnID.EndsWith(")") Then pTxnID = Left(pTxnID, Len(pTxnID) - 1)
                        Dim pTypeID As String = sAR(LogEr)   ' e.g. INVOICEID: ASDF-1978912213-COMPLETED 
                        ' Pull Bill Ref# from TRNS
                        Dim pPos As Integer
                        ' Finds the first upper-cased field after field 0 that starts with TRNS or
                        ' TRANS and holds REFNO=. The value begins 7 characters after the 0-based
                        ' index of REFNO=, counted 1-based for `Mid$`, and at most 20 characters
                        ' are taken.
                        For l4 = 1 To sAR3.Length - 1
                            Dim t As String = sAR3(l4)
                            If t.StartsWith("TRNS") OrElse t.StartsWith("TRANS") Then
                                pPos = t.IndexOf("REFNO=")
                                If pPos > 0 Then
                                    pRefNo = Mid$(t, pPos + 7, 20)
                                    Dim l3 As Integer = pRefNo.IndexOf(" ")
                                    Dim l5 As Integer = pRefNo.IndexOf(",")
                                    ' Cuts at whichever of a space or a comma comes first.
                                    ' Example: "1234,AMT=5" gives `l3` = 4, so the reference is
                                    ' "1234".
                                    If l5 >= 0 AndAlso (l3 < 0 OrElse l5 < l3) Then l3 = l5
                                    ' With no delimiter, or an empty value (delimiter at 0), the
                                    ' up-to-20-character text is kept uncut. The reference is
                                    ' always upper case, because it comes from `sAR3`.
                                    If l3 <= 0 Then Exit For
                                    pRefNo = Left(pRefNo, l3)
                                    Exit For
                                End If
                            End If
                        Next
                        If pTypeID <> pRefNo Then
                            pPos = pPos
                        End If
                        l2 = l4
                        ' SYNCTOKEN= is optional; when it is absent, the "0" set for this line is
                        ' passed on.
                        If o > 0 Then
                            ' This is optional
                            pSyncToken = sAR(o)
                        End If
                        Dim l4s As String = Left(pTxnID, 3).ToUpper
                        ' The choice between the transaction and list helpers rests only on
                        ' whether a TXNID= field was found; the name token goes in as the type and
                        ' is matched by its leading letters.
                        If n > 0 Then    ' Has TxnID 
                            ' Keeps the ID up to its first space, for example "145 extra" becomes
                            ' "145". A leading space is kept, because the cut needs a position
                            ' above 0.
                            pID = sAR(n)
                            pPos = pID.IndexOf(" ")
                            If pPos > 0 Then pID = Left(pID, pPos)
                            '  Delete INV/BIL/SAL/Bill etc first
                            If l4s = "INV" OrElse l4s = "SAL" OrElse l4s = "EST" OrElse l4s = "BIL" Then
                                n = 0
                            End If
                            ' Passes `pDeleteNow` as False and no name, so `DoDeleteOnTxnType`
                            ' only looks the record up and compares the reference number before
                            ' returning False. Its reason overwrites the shared `pOutReason`.
                            If Not DoDeleteOnTxnType(pTxnID, pID, pSyncToken, pRefNo, "", False, pOutReason) Then
                                iNop = iNop
                            End If
                        Else
                            pID = sAR(i)
                            pPos = pID.IndexOf(" ")
                            If pPos > 0 Then pID = Left(pID, pPos)
                            If l4s = "CUS" OrElse l4s = "VEN" OrElse l4s = "EMP" OrElse l4s = "ITE" Then
                                ' delete the next lines (WHEN they get here) FIRST. Not all Item have a Customer
                                o = -3
                            End If
                            ' `DoDeleteOnListType` matches its type prefixes case-sensitively
                            ' against upper-case text. The name token taken from the original-case
                            ' line must therefore already be upper case, for example "CUSTOMER",
                            ' to match.
                            If Not DoDeleteOnListType(pTxnID, pID, pSyncToken, pOutReason) Then
                                iNop = iNop
                            End If
                        End If

                        s = "{""SyncToken"": """ & pSyncToken & """, ""Id"": """ & pID & """ }"
                    End If
                End If
            Next

            ' Reached only when the loop finishes; the missing-file jump skips this line, so the
            ' result stays False in that case.
            DoDeleteFromLog = True

        Catch ex As Exception
            ' Stores the error number and message in the shared `Ern` and `Erd`, and replaces
            ' `pOutReason` with them plus any inner exception message. It then passes a
            ' tab-separated ERROR line with the current counter and name to `ErrLogHandling`.
            Dim exStackTrace As String = ""
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Do Delete From Log Err=" & Err.Number & " " & ex.Message

            If Not ex.InnerException Is Nothing Then pOutReason &= " " & ex.InnerException.Message
            exStackTrace = Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            If MyTesting Then Stop

            ErrLogHandling.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
DoneDeleteFromLog:
        fnDebug("Do Delete From Log Exit " & DoDeleteFromLog & " " & pOutReason, 5, False, True, True, False, "")
    End Function
    ''' <summary>
    ''' Returns an Object that starts as False and becomes True only after a successful delete. The
    ''' found record must also pass the optional name check and the reference-number check. Every
    ''' failure leaves its cause in `pOutReason`.
    ''' </summary>
    Public Function DoDeleteOnTxnType(pType As String, pID As String, Optional pST As String = "0", Optional pRefNo As String = "", Optional pName As String = "",
                                     Optional pDeleteNow As Boolean = False, Optional ByRef pOutReason As String = "") As Object
        '  Returns Obj of the 1 Typespecific
        DoDeleteOnTxnType = False
        Dim pQBO As New List(Of Object)
        Dim n As Integer

        Try
            ' Upper-casing and removing spaces lets "Sales Receipt" or "Credit Memo" reach the
            ' "SALESR" and "CREDITM" prefixes. The branch order decides ties; for example, any
            ' type containing JOURNAL is taken as a journal entry before the prefix tests.
            pType = pType.ToUpper.Replace(" ", "")
            If pType = "" Then Exit Try
            ' Each branch queries by ID and keeps only the first match; CHECK and PURCHASE both go
            ' to the Purchase query.
            If pType.Contains("JOURNAL") Then
                Dim pList As List(Of JournalEntry) = aQB.QBAPIJournalEntryQuerySub(Nothing, pID, Nothing, CType(-3, PaymentTypeEnum), Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", Nothing, BRIRORO.QBAPIV3Cl.ENMatchCriterion.None, "", pOutReason)
                If pList IsNot Nothing AndAlso pList.Count > 0 Then pQBO.Add(pList(0))
            ElseIf pType.StartsWith("INV") Then
                Dim pList As List(Of Invoice) = aQB.QBAPIInvoiceQuerySub(Nothing, pID, "", "", "", "", "", "", "", "", "", "", "", Nothing, Nothing, Nothing, Nothing, Nothing, enPaidStatus.None, "", "", Nothing, Nothing, "", False, False, "", False, pOutReason)
                If pList IsNot Nothing AndAlso pList.Count > 0 Then pQBO.Add(pList(0))
            ElseIf pType.StartsWith("SALESR") Then
                Dim pList As List(Of SalesReceipt) = aQB.QBAPISalesReceiptQuerySub(Nothing, Nothing, pID, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", Nothing, "", True, True, False, pOutReason)
                If pList IsNot Nothing AndAlso pList.Count > 0 Then pQBO.Add(pList(0))
            ElseIf pType.StartsWith("RECEIVEP") Then
                Dim pList As List(Of Payment) = aQB.QBAPIPaymentQuerySub(Nothing, pID, "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, enPaidStatus.None, "", "", Nothing, Nothing, True, False, pOutReason)
                If pList IsNot Nothing AndAlso pList.Count > 0 Then pQBO.Add(pList(0))
            ElseIf pType.StartsWith("CREDITM") Then
                Dim pList As List(Of CreditMemo) = aQB.QBAPICreditMemoQuerySub(Nothing, pID, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", Nothing, "", pOutReason)
                If pList IsNot Nothing AndAlso pList.Count > 0 Then pQBO.Add(pList(0))
            ElseIf pType.StartsWith("CHECK") OrElse pType.StartsWith("PURCHASE") Then
                Dim pList As List(Of Purchase) = aQB.QBAPIPurchaseQuerySub(Nothing, pID, Nothing, CType(-3, PaymentTypeEnum), Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", Nothing, "", "", "", "1000", pOutReason)
                If pList IsNot Nothing AndAlso pList.Count > 0 Then pQBO.Add(pList(0))
                ' NO Purchase ORDERS this is intial sale by a QBO Company
            ElseIf pType.StartsWith("EST") Then
                Dim pList As List(Of Estimate) = aQB.QBAPIEstimateQuerySub(Nothing, pID, "", "", "", "", "", "", "", "", "", Nothing, Nothing, Nothing, Nothing, Nothing, enPaidStatus.None, "", "", Nothing, Nothing, False, pOutReason)
                If pList IsNot Nothing AndAlso pList.Count > 0 Then pQBO.Add(pList(0))
            ElseIf pType.StartsWith("BILL") Then
                Dim pList As List(Of Bill) = aQB.QBAPIBillQuerySub(Nothing, pID, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, enPaidStatus.None, "", "", Nothing, Nothing, "", pOutReason)
                If pList IsNot Nothing AndAlso pList.Count > 0 Then pQBO.Add(pList(0))
            ElseIf pType.StartsWith("VENDORC") Then
                Dim pList As List(Of VendorCredit) = aQB.QBAPIVendorCreditQuerySub(Nothing, pID, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, enPaidStatus.None, "", "", Nothing, pOutReason)
                If pList IsNot Nothing AndAlso pList.Count > 0 Then pQBO.Add(pList(0))
            ElseIf pType.StartsWith("DEPOSIT") Then
                Dim pList As List(Of Deposit) = aQB.QBAPIDepositQuerySub("", pID, "", "", "", CType(-3, PaymentTypeEnum), "", "", "", "", "", "", Nothing, "", "", Nothing, "", "", False, False, Nothing, BRIRORO.QBAPIV3Cl.ENMatchCriterion.None, "1000", pOutReason)
                If pList IsNot Nothing AndAlso pList.Count > 0 Then pQBO.Add(pList(0))
            Else
                pOutReason = "Unsupported type " & pType
                Exit Try
            End If

            ' When the ID matched nothing, the result is False, with whatever reason the query
            ' left.
            If pQBO.Count = 0 Then Exit Try
            Dim pCName As String = ""
            Dim pRefNoF As String = ""
            ' Members are read late-bound through Object. The customer name is used for invoices,
            ' sales receipts and estimates, and the vendor name for bills; other types skip the
            ' name check.
            If pType.StartsWith("INV") OrElse pType.StartsWith("SALESR") OrElse pType.StartsWith("EST") Then
                pCName = pQBO(0).CustomerRef.name
            ElseIf pType.StartsWith("BILL") Then
                pCName = pQBO(0).VendorRef.name
            End If
            ' Runs only when both names are non-empty, and ignores case, so "acme" and "ACME"
            ' pass.
            If pName <> "" AndAlso pCName <> "" Then
                If pName.ToUpper = pCName.ToUpper Then

                Else
                    pOutReason = "Name mismatch, requested=" & pName & " found=" & pCName
                    Exit Try
                End If
            End If
            ' Runs only when a reference was requested and the record has a document number, and
            ' ignores case.
            If pRefNo <> "" Then
                If pQBO(0).DocNumber IsNot Nothing Then
                    pRefNoF = pQBO(0).DocNumber
                    If pRefNo.ToUpper = pRefNoF.ToUpper Then

                    Else
                        pOutReason = "Ref# mismatch, requested=" & pRefNo & " found=" & pRefNoF
                        Exit Try
                    End If
                End If
            End If
            ' Without `pDeleteNow`, the function stops after the checks and returns False.
            If pDeleteNow = False Then Exit Try

            ' Actual delete step 
            If pQBO Is Nothing OrElse pQBO.Count = 0 Then Exit Try
            Dim DeleteResultsB() As Boolean
            ' The deletion of the single found record is delegated to `aQB`. On failure, the
            ' shared `retB` is compared with `ERRCANCEL`; both outcomes leave the result False and
            ' reach the exit log.
            If Not aQB.QBAPIDeleteFromTxnSub(pQBO, "", False, DeleteResultsB, 0, 0, Nothing, pOutReason) Then
                If retB = ERRCANCEL Then
                    GoTo DoneDeleteT
                End If
            Else
                DoDeleteOnTxnType = True
            End If

        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Deo Delete On Txn Type Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim exStackTrace = Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
DoneDeleteT:
        fnDebug("Do Delete On Trns Type Exit " & DoDeleteOnTxnType & " " & pOutReason, 5, False, True, True, False, "")
    End Function
    ''' <summary>
    ''' Unlike the transaction helper, this one does not upper-case the type. Each query's first
    ''' element is added directly, so an empty result list throws and is reported by the handler. A
    ''' type matching no prefix leaves `pQBO` empty, and it is still passed to the delete call.
    ''' </summary>
    Public Function DoDeleteOnListType(pType As String, pID As String, Optional pST As String = "0",
                                      Optional ByRef pOutReason As String = "") As Boolean
        DoDeleteOnListType = False
        Dim pQBO As New List(Of Object)
        Dim pCName As String = ""
        Dim pRefNoF As String = ""
        Try

            If pType.StartsWith("ACCOUNT") Then
                pQBO.Add((aQB.QBAPIAccountQuerySub("", "", Nothing, pID, Nothing, Nothing, Nothing, pCName, "", False, True, Nothing, "true", pOutReason))(0))
            ElseIf pType.StartsWith("CUST") Then
                pQBO.Add((aQB.QBAPICustomerQuerySub("", pID, Nothing, pCName, pRefNoF, "", 0, Date.MinValue, Date.MinValue, False, False, Date.MinValue, pOutReason))(0))
            ElseIf pType.StartsWith("VEND") Then
                pQBO.Add((aQB.QBAPIVendorQuerySub("", pID, "", "", "", "", pRefNoF, pCName, Nothing, pOutReason))(0))
            ElseIf pType.StartsWith("ITEMS") Then
                pQBO.Add((aQB.QBAPIItemQuerySub("", pID, "", False, -1, "", Nothing, True, True, False, BRIRORO.QBAPIV3Cl.ENMatchCriterion.None, "", "", False, "", False, Nothing, 0, -33, CType(-3, ItemTypeEnum), Nothing, Nothing, False,
                                                pCName, pRefNoF, "", "", "", "", "", "", "", "", False, "", pOutReason))(0))
            ElseIf pType.StartsWith("EMP") Then
                pQBO.Add((aQB.QBAPIEmployeeQuerySub("", pID, "", Nothing, pRefNoF, pOutReason))(0))
            End If
            Dim DeleteResultsB() As Boolean
            ' Returns True only when `aQB` reports success. On failure, a `retB` equal to
            ' `ERRCANCEL` falls through, while any other value jumps to the exit log; both leave
            ' the result False.
            If Not aQB.QBAPIDeleteFromListSub(pQBO, "", False, DeleteResultsB, 0, 0, Nothing, pOutReason) Then
                If retB = ERRCANCEL Then
                Else
                    GoTo DoneDeleteL
                End If
            Else
                DoDeleteOnListType = True
            End If
            Dim s = "{""SyncToken"":""" & pST & """,""Id"": """ & pID & """}"
        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Deo Delete On List Type Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim exStackTrace = Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
DoneDeleteL:
        fnDebug("Do Delete On List Type Exit " & DoDeleteOnListType & " " & pOutReason, 5, False, True, True, False, "")
    End Function

    ' November 24
    Public Sub LoadTrnsTypeReverseDict()
        ' Replaces the dictionary before adding, so calling this again does not throw on duplicate
        ' keys. Keys are spelled as given, for example "BILL PAYMENT" with a space and
        ' "SALESRECEIPT" without, and lookups must match that spelling.
        TrnsTypeReverseDict = New Dictionary(Of String, String)
        TrnsTypeReverseDict.Add("INVOICE", "CREDIT MEMO")
        TrnsTypeReverseDict.Add("SALESRECEIPT", "CREDIT MEMO,CHECK")
        TrnsTypeReverseDict.Add("BILL", "VENDOR CREDIT")
        TrnsTypeReverseDict.Add("BILL PAYMENT", "VENDOR CREDIT")
    End Sub

    ''' <summary>
    ''' Returns True when the amount's sign suits the type. Positive types accept amounts of 0 or
    ''' more, and negative types accept 0 or less, so zero passes both. `pOutNormalSign` stays "0"
    ''' and `pOutNormalSignInt` is left unchanged for types that have no sign.
    ''' </summary>
    Public Function TrnsIsRightSign(pTransNow As String, pAmt As Decimal, Optional ByRef pOutNormalSignInt As Integer = 0, Optional ByRef pOutNormalSign As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' Determine Number sign for Trans to see If it's right
        '       e.g. Invoice=+# / Credit = -#
        TrnsIsRightSign = False
        pOutReason = "" : retB = 0
        pOutNormalSign = ""
        pOutNormalSign = CStr(0)

        ' Example: " Credit Memo " becomes "CREDITMEMO". With an amount of -50, that yields "-",
        ' -1 and True; "Invoice" with -10 yields "+", 1 and False.
        pTransNow = UCase(Trim(pTransNow)).Replace(" ", "")
        If pTransNow = "" Then
            pOutReason = "No trans"
            GoTo DoneTrnsIsRightSign
        End If
        ' A zero amount only sets a reason and goes on. The result still depends on the type, and
        ' later cases may overwrite this reason.
        If pAmt = 0 Then
            pOutReason = "Amount is zero"
        End If
        ' Estimate, transfer, journal and unknown types return False, each with its own reason.
        Select Case pTransNow

            Case "INVOICE", "SALESRECEIPT", "SALESORDER", "CASHSALE", "DEPOSIT", "VENDORCREDIT", "BILLREFUND"
                pOutNormalSign = "+" : pOutNormalSignInt = 1
                TrnsIsRightSign = (pAmt >= 0)
            Case "ESTIMATE"
                pOutReason = "Has no opposite"
            Case "CHECK", "BILL", "CREDITMEMO", "BILLPMT", "BILLPAYMENT"
                pOutNormalSign = "-" : pOutNormalSignInt = -1
                TrnsIsRightSign = (pAmt <= 0)
            Case "TRANSFER"
                pOutReason = "Has not sign"
            Case Else
                If pTransNow.Contains("JOURNAL") Then
                    pOutReason = "Has no sign"
                Else
                    pOutReason = "No suppored"
                End If
        End Select
DoneTrnsIsRightSign:
        fnDebug("Trns Is Right Sign Exit " & TrnsIsRightSign & pOutReason & " Tr=" & pTransNow & " Amt=" & pAmt & " NormSign=" & pOutNormalSign & "/" & pOutNormalSignInt, 5, False, True, True, False, "")
    End Function

    ''' <summary>
    ''' Builds the reversed text by appending characters from last to first, so "abc" gives "cba"
    ''' and an empty string gives "". The counter is an Object, and `l + 1` converts the 0-based
    ''' index to `Mid$`'s 1-based position.
    ''' </summary>
    Public Function ReverseIt(pS) As String
        ReverseIt = ""
        Dim l2 As String = ""
        For l As Object = pS.Length - 1 To 0 Step -1
            l2 = l2 & Mid$(pS, l + 1, 1)
        Next
        ReverseIt = l2
    End Function

    ''' <summary>
    ''' Returns True only when the service at `pURL` answers with a body equal to "true", ignoring
    ''' case. `pStr` is only logged and checked for being non-empty; it is not added to the request.
    ''' </summary>
    Public Function QBORestClient(Optional pStr As String = "",
                         Optional pURL As String = "", Optional pRealmID As String = "", Optional pCompanyName As String = "",
                         Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        Dim res As IRestResponse

        Try
            fnDebug("QBO Rest Client user=" & Oauth2user & " Str=" & pStr & " Realm=" & pRealmID, 5, False, True, True, False, "")
            If pStr = "" Then
                pOutReason = "no string"
                GoTo DoneGetOuthBlob
            End If
            ' When no realm is given, the realm of the current OAuth profile is used.
            If pRealmID = "" Then pRealmID = _ippRealmOAuthProfile.realmId
            If Not pStr Is Nothing AndAlso pStr <> "" Then
                Dim cl = New RestClient(pURL) ' Base URL for client

                ' The format text has no placeholder, so the request path relative to `pURL` is
                ' exactly "api/Disconnect/", and RestSharp's default method applies.
                Dim rq = New RestRequest(String.Format("api/Disconnect/", Method.GET))
                rq.RequestFormat = DataFormat.Json
                rq.Parameters.Add(New Parameter("appNo", 1S, ParameterType.QueryString))
                ' Always sends appNo=1, plus the realm ID when it is a real value. The "*" and "%"
                ' wildcards fall back to company_name, and nothing more is sent when the company
                ' name is empty too.
                If pRealmID <> "" AndAlso pRealmID <> "*" AndAlso pRealmID <> "%" Then
                    rq.Parameters.Add(New Parameter("realmID", pRealmID, ParameterType.QueryString))
                ElseIf pCompanyName <> "" Then
                    rq.Parameters.Add(New Parameter("company_name", pCompanyName, ParameterType.QueryString))
                End If
                res = cl.Execute(rq)
                ' Any other body, such as "false" or an error JSON text, is treated as failure.
                ' The failure clears `Oauth2Profiles` and reports the body in `pOutReason`.
                If res.Content.ToLower <> "true" OrElse (res.Content <> "" AndAlso res.Content.ToString.Contains("""An error has occurred""")) Then
                    Oauth2Profiles = Nothing   ' Force refresh
                    pOutReason = "Call Service Error has occurred " & res.Content.ToString
                    GoTo DoneGetOuthBlob
                End If
                QBORestClient = True
            Else
                pOutReason = "OAuth2user Is empty"
            End If

        Catch ex As Exception
            ' Unlike the delete helpers, errors here are not passed to `ErrLogHandling`. They
            ' reach only `pOutReason`, the shared `Ern` and `Erd`, and the exit debug line.
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "QBO Rest Client  Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim exStackTrace = Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            If MyTesting Then Stop
        End Try
DoneGetOuthBlob:
        fnDebug("QBO Rest Client  Exit " & QBORestClient & ", Reason=" & pOutReason, 5, False, True, True, False, "")
    End Function


End Module
