Imports Microsoft.VisualBasic.FileIO
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Diagnostics
Imports Intuit.Ipp.Security

Imports Scripting
Imports BRIRORO
Imports System.Reflection
Imports MiscSupport

Partial Module aIIFImporterM

    ''' <summary>
    ''' Create a transfer based on the sign of the amount
    ''' </summary>
    ''' <param name="pOutReason"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransferLineAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        Dim RtnB As Boolean

        Dim TrnsAccnt As String
        Dim XferFromAccnt As String = ""
        Dim XferToAccnt As String = ""
        Dim SplAccnt As String = ""

        Dim ck As Decimal

        Dim InValue As Decimal
        Dim InValueStr As String
        Dim InXferAmt As Decimal
        Dim InPrice As Decimal

        Try
            'If diff account treatment then use the one that is from the TRNS line or one inferred from other info
            TrnsAccnt = ""

            GetFldTrnsNdxIfThere(InValueStr, pgmfAMOUNT)
            InValueStr = FixAmt(InValueStr, B1, True)

            'one trns line, but multiple splits.  theck must be the same as the Trans
            If Not Decimal.TryParse(InValueStr, InXferAmt) Then
                pOutReason = "Invalid TRNS amount " & InValueStr & " Record#=" & CStr(InCntWorkingOn)
                DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & vbTab & pOutReason,
                                           "YES to continue, NO to terminate, Cancel to cancel operation",
                                           MsgBoxStyle.YesNo, MsgBoxResult.No)
                Exit Try
            End If

            GetFldTrnsNdxIfThere(TrnsAccnt, pgmfACCNT)

            GetFldSNdxIfThere(InValueStr, pgmfAMOUNT)
            InValueStr = FixAmt(InValueStr, B1, True)

            ' A SPL amount that does not parse stops this transfer even when the TRNS amount is
            ' valid.
            If Not Decimal.TryParse(InValueStr, InValue) Then
                pOutReason = "Invalid SPL amount " & InValueStr & " Record#=" & CStr(InCntWorkingOn)
                DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & vbTab & pOutReason,
                                           "YES to continue, NO to terminate, Cancel to cancel operation",
                                           MsgBoxStyle.YesNo, MsgBoxResult.No)
                Exit Try
            End If

            GetFldTrnsNdxIfThere(TrnsAccnt, pgmfACCNT)
            GetFldSNdxIfThere(SplAccnt, pgmfACCNT)
            ' Both accounts are required because either one can end up as the source.
            If TrnsAccnt = "" OrElse SplAccnt = "" Then
                pOutReason = "From and/or to accounts missing " & InValueStr & " Record#=" & CStr(InCntWorkingOn)
                DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & vbTab & pOutReason,
                                           "YES to continue, NO to terminate, Cancel to cancel operation",
                                           MsgBoxStyle.YesNo, MsgBoxResult.No)
                Exit Try
            End If

            ' The sign of the TRNS amount sets the direction. For example, TRNS Checking -250 with
            ' SPL Savings books 250 from Savings to Checking. TRNS Checking 250 books 250 from
            ' Checking to Savings.
            If InXferAmt < 0 Then
                XferFromAccnt = SplAccnt
                XferToAccnt = TrnsAccnt
            Else
                XferFromAccnt = TrnsAccnt
                XferToAccnt = SplAccnt
            End If

            ' The target account comes before the source account in this call. The amount is
            ' always passed as a non-negative value.
            If Not TransferAddSubIIF(Math.Abs(InXferAmt), XferToAccnt, XferFromAccnt, pOutReason) Then
                pOutReason = "Failed to create Transfer " & pOutReason & vbCrLf & "Trans Account=" & TrnsAccnt & _
                    " SPL Account=" & SplAccnt & "Record#" & CStr(InCntWorkingOn)
                DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab &
                                           TrnsAccnt & vbTab & pOutReason,
                                           "YES to continue, NO to terminate, Cancel to cancel operation",
                                           MsgBoxStyle.YesNo, MsgBoxResult.No)
                Exit Try
            End If

            ' Any Exit Try above leaves RtnB False, so True means every step succeeded.
            RtnB = True
        Catch ex As Exception
            pOutReason = "Transfer Line Add Sub IIF Err=" & CStr(Err.Number) & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason,
                    "CRITICAL" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason,
                    "YES to continue, NO to terminate",
                    MsgBoxStyle.YesNo, MsgBoxResult.No)
        End Try
        fnDebug("Transfer Line Add Sub IIF exit " & CStr(RtnB) & " " & pOutReason)
        Return RtnB

    End Function

    ''' <summary>
    ''' To get a taxcode in the UK version based on the rate found in business if any
    ''' normally hit a build the UK version by first removing the original taxcode fields and then getting the new one net
    ''' </summary>
    ''' <param name="pOutTaxId"></param>
    ''' <param name="pOutReason"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTaxCodeBasedOnRate(Optional ByRef pOutTaxId As String = "", Optional ByRef pOutReason As String = "") As String
        Dim TaxId As Integer
        Dim TaxRateStr As String = ""
        Dim StoredRateStr As String = ""
        Dim TaxName As String = ""

        Dim Msg As String = ""

        pOutTaxId = ""

        If Not FormMain.chkUseFirstMatchingTaxCodeIfBlank.Checked OrElse thisPV < 7 Then
            pOutReason = "Not set or not Gold Edition or better "
        End If
        Msg = ("Tax Code/Item (INVITEM in the AUTOSTAX line) is missing.  ")

        GetFldIfThere(TaxRateStr, pgmfPRICE, AutoSTAXFlds, AutoSTAXNdxAR, , , B, 1, " ", True, , pOutReason)

        ' Only rates written with a trailing % are matched. For example, "17.5%" becomes "17.5"
        ' and then 17.5. Any other value returns an empty name.
        If TaxRateStr.EndsWith("%") Then
            TaxRateStr = Strings.Left(TaxRateStr, TaxRateStr.Length - 1)
            ' Val stops at the first character that is not numeric and yields 0 for text that is
            ' not a number.
            Dim RateVal As Decimal = Val(TaxRateStr)
            For Each TaxCodeA As Intuit.Ipp.Data.TaxCode In QBAPIV3Cl.TaxCodeCollection
                If TaxCodeA.SalesTaxRateList Is Nothing OrElse TaxCodeA.SalesTaxRateList.TaxRateDetail Is Nothing OrElse
                    TaxCodeA.SalesTaxRateList.TaxRateDetail.Length = 0 Then Continue For
                ' Only the first rate detail of each tax code is compared. IndexOf is
                ' case-sensitive, so TaxRateNmAR must hold upper-case names for a match.
                StoredRateStr = TaxCodeA.SalesTaxRateList.TaxRateDetail(0).TaxRateRef.name.ToUpper
                TaxId = Array.IndexOf(QBAPIV3Cl.TaxRateNmAR, StoredRateStr)
                ' TaxRateValAR is indexed in step with TaxRateNmAR.
                If TaxId > -1 AndAlso QBAPIV3Cl.TaxRateValAR(TaxId) = RateVal Then
                    TaxName = TaxCodeA.Name
                    pOutTaxId = TaxCodeA.Id
                    Msg = Msg & "using taxcode=" & TaxName & " which has equivalent rate of " & TaxRateStr
                    ' The first code in collection order with an equal rate wins, even if later
                    ' codes share the rate.
                    Exit For
                End If
            Next
        End If
        Msg = Msg & " Name=" & TheName & " Record#=" & CStr(InCntWorkingOn)
        ' The warning is written on every call. Without a match it only reports the missing tax
        ' code.
        WriteErr("WARNING" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & Msg)
        fnDebug("Get TaxCode Based on Rate exit " & TaxName & " reason=" & pOutReason)
        Return TaxName
    End Function

    ''' <summary>
    ''' if defined in the setings and the account is of the matching type and subtype, then replace the name 
    ''' with the last :block , first block, or the block joined by _ 
    ''' 
    ''' </summary>
    ''' <param name="pFlds">account for add</param>
    ''' <param name="pNdxAR">account for sign and dollar amount check</param>
    ''' <param name="pPgmNdx">transtype</param>
    ''' <returns></returns>
    ''' <remarks>only works for top level accounts</remarks>
    Public Function ReplaceUFAccnt(ByRef pFlds() As String, ByVal pNdxAR() As Short, Optional ByVal pPgmNdx As Short = -4,
                                   Optional ByVal pAccntName As String = "UNDEPOSITED FUNDS",
                                   Optional ByRef pOutReason As String = "") As Boolean
        Dim RtnB As Boolean
        Dim FoundB As Boolean

        Dim RecdNdx As Integer
        Dim AccntStr As String = ""
        Dim AccntAdd As String = ""
        Dim AccntSplit() As String

        pOutReason = ""
        retB = 0 'init
        Try
            fnDebug("Replace UF Accnt Entered " & pAccntName & " ndx=" & CStr(pPgmNdx))
            ' A negative index falls back to the account field.
            If pPgmNdx < 0 Then pPgmNdx = CommonHeaderM.pgmfACCNT
            If pAccntName = "" Then pAccntName = "UNDEPOSITED FUNDS"
            pAccntName = pAccntName.ToUpper
            If FormMain.optUFNameChangeDont.Checked Then
                pOutReason = "Inactive"
                Exit Try
            End If

            ' These guards must run before pNdxAR(pPgmNdx) is used to index pFlds.
            If pFlds Is Nothing OrElse pNdxAR Is Nothing OrElse pNdxAR(pPgmNdx) < 0 OrElse pFlds.Length <= pNdxAR(pPgmNdx) Then
                pOutReason = "Flds nothing or no accnt or less than accnt index"
                Exit Try
            End If

            ' The account is read through the SPL field lookup, but the rewrite below goes
            ' straight into pFlds.
            GetFldSNdxIfThere(AccntStr, pPgmNdx, False, FoundB)
            If AccntStr = "" Then
                pOutReason = "Accnt blank"
                Exit Try
            End If

            Dim Ndx = AccntStr.IndexOf(":")

            AccntSplit = AccntStr.Split(":")

            Dim TestingAccntsAR() As String = {"UndepositedFunds", "OpeningBalanceEquity", "RetainedEarnings", "CashReceiptIncome",
                                               "CashExpenditureExpense", "ExchangeGainOrLoss"}

            ' Names without ":" are left untouched. Only the parent, which is the first segment,
            ' is looked up.
            If AccntSplit.Length > 1 Then
                RecdNdx = QBAPIV3Cl.GetAccountNdx(AccntSplit.First, , , , , , , , , , , , , , , , , , pOutReason)
                ' If the parent account is unknown, the name stays as it is and the lookup's
                ' reason is kept.
                If RecdNdx < 0 Then Exit Try

                ' The rewrite applies only when the parent is a FixedAsset account whose subtype
                ' is listed in AcccountNoSubTypesAR.
                If QBAPIV3Cl.AccountTypeAR(RecdNdx) = Intuit.Ipp.Data.AccountTypeEnum.FixedAsset AndAlso
                      qbCommon.aQB.AcccountNoSubTypesAR.Contains(QBAPIV3Cl.AccountSubTypeStrAR(RecdNdx)) Then
                    ' For "Equipment:Truck", Remove gives "Equipment", ReplaceLast gives "Truck",
                    ' and ReplaceChar gives "Equipment_Truck". Deeper paths such as "A:B:C" give
                    ' "A", "C" and "A_B_C".
                    If FormMain.optUFNameChangeRemove.Checked Then
                        AccntAdd = AccntSplit.First.Trim
                    ElseIf FormMain.optUFNameChangeReplaceLast.Checked Then
                        AccntAdd = AccntSplit.Last.Trim
                    ElseIf FormMain.optUFNameChangeReplaceChar.Checked Then
                        AccntAdd = Strings.Replace(AccntStr, ":", "_")
                    End If
                    ' The field is written only when a setting produced a non-empty name that
                    ' differs from the original.
                    If AccntAdd <> "" AndAlso AccntStr <> AccntAdd Then
                        pFlds(pNdxAR(pPgmNdx)) = AccntAdd
                        RtnB = True
                    End If
                End If
            End If

        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Replace UF Accnt Err=" & CStr(Err.Number) & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim XX As String = Strings.Right(ex.StackTrace, 20)
            If MyTesting Then pOutReason = pOutReason & " " & ex.StackTrace.ToString : Stop
            DoErrorsNoReturn(pOutReason,
                    "CRITICAL" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason,
                    "YES to continue, NO to terminate",
                    MsgBoxStyle.YesNo, MsgBoxResult.No)
        End Try

        fnDebug("Replace UF Accnt exit " & CStr(RtnB) & " reason=" & pOutReason & " Was= & now=" & AccntAdd & " Ndx=" & CStr(pPgmNdx))

        Return RtnB

    End Function

    ''' <summary>
    ''' Look at the bank line and the amt and determine the best replacement for the transtype
    ''' </summary>
    ''' <param name="pOutReason"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReplacedUnknownTypeWith(Optional ByRef pOutReason As String = "") As String
        Dim RtnS As String = ""
        Dim RecdNdx As Integer
        Dim Accnt1 As String = ""
        Dim Accnt2 As String = ""
        Dim Accnt3 As String
        Dim FoundPaid As String = ""
        Dim FoundTR As String = ""
        Dim FoundAmt As String = ""


        Dim B As Boolean
        Dim B2 As Boolean

        Dim AccntVEType As Intuit.Ipp.Data.AccountTypeEnum
        Dim TestingAmt As Double
        Dim X As Object
        Dim SubAccnt As Intuit.Ipp.Data.AccountTypeEnum

        Dim PAYEEA() As String
        Dim ErrStr As String

        pOutReason = ""
        retB = 0 'init
        Try
            fnDebug("Replaced Unknown Type With Entered ")
            If FormMain.chkTypeUnknownRepDONT.Checked Then
                pOutReason = "Not enabled "
                Exit Try
            End If

            GetFldTrnsNdxIfThere(FoundTR, pgmfTRNSTYPE, True, B)

            'there are a bunch of variations on GENERAL/JOURNAL
            If UCase(FoundTR) = "GENERAL" OrElse UCase(FoundTR).StartsWith("GEN") OrElse UCase(FoundTR).Contains("JOURNAL") OrElse
                       UCase(FoundTR) = "JE" OrElse UCase(FoundTR) = "BANK" Then
                RtnS = "GENERAL JOURNAL"
                Exit Try
            ElseIf UCase(FoundTR) = "CC" Then
                RtnS = "CREDIT CARD"
                Exit Try
            End If

            GetFldTrnsNdxIfThere(Accnt2, pgmfACCNT)
            GetFldTrnsNdxIfThere(FoundAmt, pgmfAMOUNT)

            'See what type this account is.  check or cc may be wrong and deposit may be two different types  pr income
            AccntVEType = -1

            ' An empty or non-numeric amount gives 0. A zero amount leaves the type blank at every
            ' sign test.
            TestingAmt = Val(FoundAmt)
            RecdNdx = QBAPIV3Cl.GetAccountNdx(Accnt2)
            If RecdNdx > -1 Then AccntVEType = QBAPIV3Cl.AccountTypeAR(RecdNdx)


            ' This Contains is case-sensitive, unlike the tests above, so only upper-case CREDIT
            ' counts. A CREDIT type on a non-AP account becomes DEPOSIT before the AR test is
            ' reached.
            If qbCommon.ISAP(Accnt2) AndAlso FoundTR.Contains("CREDIT") Then
                RtnS = "BILL REFUND"
            ElseIf Not qbCommon.ISAP(Accnt2) AndAlso FoundTR.Contains("CREDIT") Then
                RtnS = "DEPOSIT"
            ElseIf qbCommon.ISAP(Accnt2) Then
                RtnS = "BILL"
            ElseIf qbCommon.ISAR(Accnt2) Then
                RtnS = qbCommon.Invoice
            Else
                pOutReason = pOutReason & " Account not AR/AP"
                If RtnS = "" AndAlso AccntVEType = Intuit.Ipp.Data.AccountTypeEnum.Bank Then
                    If TestingAmt > 0 Then
                        RtnS = "DEPOSIT"
                    ElseIf TestingAmt < 0 Then
                        RtnS = "CHECK"
                    Else
                        RecdNdx = RecdNdx
                    End If
                Else
                    RecdNdx = RecdNdx
                End If

                ' The name lookup runs only when nothing has been chosen yet. A C kind maps to
                ' sales types and a V kind to purchase types. For example, C with -100 gives an
                ' invoice and with +100 gives a credit memo.
                If TheName <> "" AndAlso RtnS = "" Then
                    ErrStr = ""
                    Accnt3 = ""
                    If Not qbCommon.aQBCom.EntityQuerySub(TheName, , , X, , Accnt3, , ErrStr, False, True, , 0, ,
                                             pOutReason) Then
                        pOutReason = pOutReason & " Name (" & TheName & ") not found in " & AccntAP
                    ElseIf Accnt3.StartsWith("C") Then
                        If TestingAmt < 0 Then
                            RtnS = qbCommon.Invoice
                        ElseIf TestingAmt > 0 Then
                            RtnS = "CREDIT MEMO"
                        Else
                            RecdNdx = RecdNdx
                        End If
                    ElseIf Accnt3.StartsWith("V") Then
                        If TestingAmt < 0 Then
                            RtnS = "BILL"
                        ElseIf TestingAmt > 0 Then
                            RtnS = "Vendor Credit"
                        Else
                            RecdNdx = RecdNdx
                        End If
                    End If


                Else
                    If RecsThisTrnsSPLCnt = 1 AndAlso AccntVEType = Intuit.Ipp.Data.AccountTypeEnum.Bank Then
                        GetFldSNdxIfThere(Accnt1, pgmfACCNT, False, B2)
                        If Accnt1 <> "" Then
                            RecdNdx = QBAPIV3Cl.GetAccountNdx(Accnt2)
                            SubAccnt = QBAPIV3Cl.AccountTypeAR(RecdNdx) 'what type of account is this.
                        End If
                    End If
                    pOutReason = pOutReason & " No Name"
                End If

            End If
            ' This applies only to invoices chosen from an AR account, so an invoice chosen from the
            ' name lookup is kept.
            If RtnS = qbCommon.Invoice AndAlso qbCommon.ISAR(Accnt2) Then
                'check for Paid and set as SR instead
                GetFldTrnsNdxIfThere(Accnt1, pgmFPaid, True)
                ' Only the first character is tested, and only upper-case Y or T, or 1, count as
                ' paid.
                Accnt1 = Microsoft.VisualBasic.Left(Accnt1, 1)
                ' A paid invoice with a positive amount becomes a sales receipt. An unpaid one
                ' stays an invoice.
                If TestingAmt > 0 Then
                    If Accnt1 = "Y" OrElse Accnt1 = "T" OrElse Accnt1 = "1" Then  'y
                        RtnS = "SALES RECEIPT"
                    End If
                Else 'if not 0 then neg value
                    ' Zero amounts also land here, so any invoice with a non-positive amount ends
                    ' as CREDIT MEMO.
                    RtnS = "CREDIT MEMO"
                End If
            ElseIf RtnS = "BILL" AndAlso TestingAmt > 0 Then 'if a bill but the amt if - AND the transaction is positive then we need to make it a vendor credit
                ' This also turns a plain AP BILL with a positive amount into a refund.
                RtnS = "BILL REFUND"
            End If

        Catch ex As Exception
            pOutReason = "Replaced Unknown Type With Err=" & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason,
                    "CRITICAL" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason,
                    "YES to continue, NO to terminate",
                    MsgBoxStyle.YesNo, MsgBoxResult.No)
        End Try

        fnDebug("Replaced Unknown Type With " & RtnS & " , Reason= for " & Accnt2 & " Paid=" & FoundPaid & " Amt=" & FoundAmt)
        ' An empty result means no type could be inferred, and pOutReason says why.
        Return RtnS
    End Function

    ''' <summary>
    ''' Use the old name as the key into a list of old names to find a new name
    ''' </summary>
    ''' <param name="pName"></param>
    ''' <param name="pTrnsType"></param>
    ''' <param name="pOutReason"></param>
    ''' <returns></returns>
    ''' <remarks>usually do a replace if lower case or whatever before this</remarks>
    Public Function NameReplace(ByVal pName As String, Optional ByVal pTrnsType As String = "",
                                Optional ByRef pOutReason As String = "") As String

        Dim nmerec1 As Integer
        Dim FullName As String = ""
        ' The result is trimmed even when no mapping applies.
        Dim NameStr As String = Trim(pName)
        Dim ReverseLastOrFirstOnly As String

        ' Reordering needs edition 3 or higher and a mapping setting that is not blank and does
        ' not start with "None".
        If thisPV >= 3 AndAlso
            FormSettings.cboNameMapping.Text <> "" AndAlso Not FormSettings.cboNameMapping.Text.StartsWith("None") Then
            'if there is a comma then it is instantly last, first if season and first last if no comma.   
            'may split often and try yeither but that is for the order but do look for the comma first then decide last first/first last 

            If FormSettings.cboNameMapping.Text.StartsWith("F") Then 'if first last
                'we tests for a comma firsdt.  If no comma then first last not last first....so could be "Frank Sinatra", "Ms. Hilton", "General Patton" as single
                'if starts with a comma...that may mean that the last was left blank and just first name (do not expect last missing and first there...it could be "Ms."
                FullName = CommonM.NameReverse(NameStr, "L", pOutReason)
            Else 'if last first
                FullName = CommonM.NameReverse(NameStr, "F", pOutReason)
            End If
            If FullName <> NameStr Then NameStr = FullName
            ' Editions 3 to 6 stop after reordering and skip the replacement list.
            If thisPV < 7 Then GoTo NameReplaceDone
        End If

        ' Editions below 3 get the trimmed name with no reordering.
        If thisPV < 7 Then pOutReason = "Not in Edition" : Return NameStr

        If ReplaceNamesFromLO Is Nothing Then

            pOutReason = "Nothing"
        ElseIf NameStr = "" Then
            pOutReason = "is blank"
        Else
            ' The name is upper-cased for matching, so patterns must be upper case. They may use
            ' Like wildcards, so "SMITH*" matches "Smith Co".
            FullName = UCase(NameStr)
            For nmerec1 = 0 To ReplaceNamesFromLO.Count - 1
                ' The first matching pattern wins, so the list order sets the priority.
                ' ReplaceNamesToLO must have an entry at every index used here.
                If FullName Like ReplaceNamesFromLO(nmerec1) Then

                    ' The replacement is returned exactly as stored, without upper-casing.
                    NameStr = ReplaceNamesToLO(nmerec1)
                    Exit For

                End If
            Next

        End If

NameReplaceDone:
        fnDebug("Name Replace Exit " & NameStr & ", Reason=" & pOutReason & " was " & pName)
        Return NameStr

    End Function

End Module
