' Looks up QuickBooks entities and transactions through ByRef outputs, returning a success flag
' and putting failure text in pOutReason. EntityQuerySub turns a name into a customer, vendor or
' employee by trying each lookup in turn. DepositQuerySub and BillPaymentCheckQuerySub first check
' the optional modification date and time bounds, then hand the normalized dates to the matching
' QBAPI query routine. All three log on entry and exit through fnDebug, and the two query methods
' use the shared DT1 field as scratch space for parsing. Option Compare Text makes the string =
' and <> tests in this file case-insensitive.
Option Compare Text

Imports System.Runtime.InteropServices
Imports System.Web
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports BRIRORO.QBAPIV3Cl

Partial Public Class QBCommonCL

#Region "Private Vars"
#End Region

#Region "GetObjByName"
    ''' <summary>
    ''' Tries customers, then vendors, then employees, and stops at the first lookup that returns an
    ''' index above -1. The kind found goes into pOutTypeStr, the matched object into pOutObj, and
    ''' the index into pOutNdx. Only pName is used for matching.
    ''' </summary>
    Public Function EntityQuerySub(Optional pName As String = "", Optional pListID As String = "", Optional pMatchCriterion As String = "", Optional ByRef pOutObj As Object = Nothing,
                                      Optional ByRef pOutTypeV As Object = Nothing, Optional ByRef pOutTypeStr As String = "",
                                      Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutListID As String = "",
                                      Optional pDoReverseAlso As Boolean = False, Optional pIsOrigCustNm As Boolean = True, Optional ByRef pOutName As String = "",
                                      Optional ByRef pOutNdx As Integer = 0, Optional ByRef pCol As Collection = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        'do a query and return an object of some type.
        Dim bRetBool As Boolean
        Dim strDebug As String

        Try
            strDebug = "entity Query Sub entered " & pName
            fnDebug(strDebug, 5, False, True, True, False, False)
            ' Every output is reset first so that a not-found result or an exception never leaves
            ' values from an earlier call. pOutNdx starts negative so nothing counts as found
            ' until a lookup succeeds.
            pOutReason = ""
            pOutObj = Nothing
            pOutTypeV = ""
            pOutTypeStr = ""
            pOutNdx = -33
            pOutEditSequence = ""
            pOutListID = ""
            pIsOrigCustNm = False
            pOutName = ""


            ' On a customer hit only pOutObj, pOutName and pOutTypeStr are filled. pOutListID and
            ' pOutEditSequence keep the empty values set above.
            pOutNdx = GetCustomerNdx(pName, True, False, "", True, "", "", pOutObj, pOutName, "", False, "", False, pOutReason)
            If pOutNdx > -1 Then
                pOutTypeStr = "Customer"
            Else
                ' The vendor lookup is tried only when the customer lookup returned -1 or less. It
                ' receives pOutListID and pOutEditSequence ByRef along with pOutObj.
                pOutNdx = GetVendorNdx(pName, False, True, pOutListID, pOutEditSequence, pOutObj, "", pOutName, pOutReason)
                If pOutNdx > -1 Then
                    pOutTypeStr = "Vendor"
                    If pOutObj IsNot Nothing Then
                        ' A failure to record the vendor only changes pOutReason. The function
                        ' still returns True because success depends on pOutTypeStr alone.
                        If AddVendorToArray(pOutObj, True, True, -3, pOutReason) = False Then
                            pOutReason = "Failed to add Vendor " & pName & " to array and colletion "
                        End If
                    End If
                Else
                    ' The employee lookup is reached only when both the customer and vendor
                    ' lookups failed. On a hit, the ID and sync token are read from the employee
                    ' arrays at the returned index.
                    pOutNdx = GetEmployeeNdx(pName, False, True, pOutObj, "", "", "", pOutName, "", False, False, pOutReason)
                    If pOutNdx > -1 Then
                        pOutTypeStr = "Employee"
                        pOutListID = EmployeeIDAR(pOutNdx)
                        pOutEditSequence = EmployeeSyncTokenAR(pOutNdx)
                    End If

                End If
                ' For a vendor or employee hit that also returned an object, the object's id and
                ' synctoken replace the list ID and edit sequence set earlier. These are
                ' late-bound calls, because pOutObj is typed Object.
                If pOutNdx > -1 Then
                    If pOutObj IsNot Nothing Then
                        pOutListID = pOutObj.id
                        pOutEditSequence = pOutObj.synctoken
                    End If
                End If
            End If

            ' Success means one of the three branches set a type name. The index value is not
            ' checked again here.
            bRetBool = (pOutTypeStr <> "")
            If bRetBool Then
            Else
                pOutReason = "Not found " & pName
            End If



        Catch ex As Exception
            ' Error details go into the shared Ern, Erd and Msg fields as well as into pOutReason.
            ' The inner exception message is appended when there is one.
            Ern = Err.Number
            Erd = ex.Message
            Msg = "Enti"

            pOutReason = "Entity Query Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Dim strStack = Right(ex.StackTrace, 10)
            ' In testing mode the debugger breaks here. Otherwise the exception is swallowed and
            ' the function returns the current bRetBool, which is normally still False.
            If MyTesting Then
                Debugger.Break()
            End If
        End Try

        ' This exit log runs on every path, including after a caught exception.
        strDebug = "Entity Query Sub Exit " & bRetBool & " " & pOutReason & " name=" & pName & " Type=" & pOutTypeStr
        fnDebug(strDebug, 5, False, True, True, False, False)
        Return bRetBool
    End Function

    ''' <summary>
    ''' Returns True when the deposit query yields at least one record, with the records in
    ''' pOutListOf. Only some of the parameters reach QBAPIDepositQuerySub. The payment type is
    ''' fixed at Check, and the two modification times are never passed on separately.
    ''' </summary>
    Public Function DepositQuerySub(Optional ByVal pName As String = "", Optional pRefNo As String = "",
                           Optional pRefNoFrom As String = "", Optional pRefNoTo As String = "", Optional ByVal pGetLines As Boolean = True, Optional ByVal pShipMeth As String = "",
                           Optional ByVal pTxnID As String = "", Optional ByVal pGetLinked As Boolean = True,
                           Optional ByVal pFromTxnDate As String = "", Optional ByVal pToTxnDate As String = "",
                           Optional ByVal pPending As String = "",
                           Optional pFromModDate As String = "", Optional pFromModTime As String = "",
                           Optional pToModDate As String = "", Optional pToModTime As String = "",
                           Optional ByRef pColLines As Collection = Nothing,
                           Optional ByVal pUseIteration As Boolean = True, Optional ByVal pIterationMax As Integer = 500,
                           Optional ByRef pOutRetObj As Intuit.Ipp.Data.Deposit = Nothing,
                           Optional ByVal pListID As String = "", Optional pWithChildren As Boolean = False,
                           Optional pDoCollection As Boolean = False, Optional ByRef pCol As Collection = Nothing, Optional pColClear As Boolean = False, Optional pPaidStatus As enPaidStatus = enPaidStatus.psAll, Optional pTxnIDAR() As String = Nothing,
                           Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutCheckRetList As List(Of Purchase) = Nothing,
                           Optional ByVal pAccntBank As String = "", Optional ByVal pOutInAccntBankId As String = "", Optional ByVal pAccntAP As String = "", Optional ByVal pAccntAPId As String = "",
                           Optional ByRef pOutListOf As List(Of Intuit.Ipp.Data.Deposit) = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        Dim bRetBool As Boolean

        Dim strMsg As String = ""
        Dim strDebug As String

            ' strTime1 and strDt2 hold the from and to modification dates as yyyy-MM-dd strings.
            ' An empty string means that bound was not given.
            Dim strTime1 As String = ""
            Dim strDt2 As String = ""
            strDebug = "Deposit Query Sub Entry Name=" & pName & " Bank=" & pAccntBank & " BankId=" & pOutInAccntBankId & " Refno=" & pRefNo & " RefNo From=" & pRefNoFrom & " RefnoTo=" & pRefNoTo & " From Txn Date=" & pFromTxnDate & " ToTxnDate=" & pToTxnDate & " fromModDate=" & pFromModDate & " fromModTime=" & pFromModTime & " ToModDate=" & pToModDate & " ToModTime=" & pToModTime
            fnDebug(strDebug, 5, False, True, True, False, False)

            ' Date.TryParse reads the input using the current culture. A bad date sets pOutReason
            ' and jumps to Lexit, so the query is skipped, the result is False and pOutListOf
            ' stays as the caller passed it.
            If pFromModDate <> "" Then
                If Date.TryParse(pFromModDate, DT1) = False Then
                    pOutReason = "Invalid from Mod date " & pFromModDate
                    GoTo Lexit
                End If
                strTime1 = Format(DT1, "yyyy-MM-dd")
                If pFromModTime <> "" Then
                    ' The time is joined to the normalized date only to check that it parses.
                    ' strTime1 stays date-only, so the time part never reaches the query.
                    If Date.TryParse(strTime1 & " " & pFromModTime, DT1) = False Then
                        pOutReason = "Invalid from Mod time " & pFromModTime
                        GoTo Lexit
                    End If
                End If
            End If
            ' The upper bound follows the same steps as the lower bound. DT1 is overwritten, so it
            ' ends up holding the last value parsed.
            If pToModDate <> "" Then
                If Date.TryParse(pToModDate, DT1) = False Then
                    pOutReason = "Invalid To Mod date " & pToModDate
                    GoTo Lexit
                End If
                strDt2 = Format(DT1, "yyyy-MM-dd")
                If pToModTime <> "" Then
                    If Date.TryParse(strDt2 & " " & pToModTime, DT1) = False Then
                        pOutReason = "Invalid To Mod time " & pToModTime
                        GoTo Lexit
                    End If
                End If
            End If

            ' The new list is replaced at once by the list the query returns. pOutReason is passed
            ' through, so the query can set its own failure text.
            pOutListOf = New List(Of Intuit.Ipp.Data.Deposit)
            pOutListOf = QBAPIDepositQuerySub(pName, pTxnID, pRefNo, pRefNoFrom, pRefNoTo, PaymentTypeEnum.Check, pFromTxnDate, pToTxnDate,
                                                 strTime1, strDt2, "", "", pTxnIDAR, pOutTxnID, pOutEditSequence, pOutRetObj,
                                                 pAccntBank, pOutInAccntBankId,
                                                 pDoCollection, pColClear, pCol,
                                                 -4, "1000", pOutReason)
            ' An empty result replaces any reason the query set with "No Records found".
            If pOutListOf.Count = 0 Then
                pOutReason = "No Records found "
            Else
                bRetBool = (pOutListOf IsNot Nothing AndAlso pOutListOf.Count > 0)

            End If
' Reached both after a normal query and after a date or time validation failure. In the failure
' case bRetBool is still False, so pOutListOf.Count is not read.
Lexit:
            strMsg = ""
            If bRetBool Then
                strMsg = " Cnt=" & pOutListOf.Count
            End If
            strDebug = "Deposit Query Sub Exit " & bRetBool & " " & pOutReason & strMsg
            fnDebug(strDebug, 5, False, True, True, False, False)

            Return bRetBool

    End Function

    ''' <summary>
    ''' Follows the same validation and query flow as DepositQuerySub but for bill payments. The
    ''' results are then filtered so that only check payments are returned in pOutListOf.
    ''' </summary>
    Public Function BillPaymentCheckQuerySub(Optional ByVal pName As String = "", Optional pRefNo As String = "",
                          Optional pRefNoFrom As String = "", Optional pRefNoTo As String = "", Optional ByVal pGetLines As Boolean = True, Optional ByVal pShipMeth As String = "",
                          Optional ByVal pTxnID As String = "", Optional ByVal pGetLinked As Boolean = True,
                          Optional ByVal pFromTxnDate As String = "", Optional ByVal pToTxnDate As String = "",
                          Optional ByVal pPending As String = "",
                          Optional pFromModDate As String = "", Optional pFromModTime As String = "",
                          Optional pToModDate As String = "", Optional pToModTime As String = "",
                          Optional ByRef pColLines As Collection = Nothing,
                          Optional ByVal pUseIteration As Boolean = True, Optional ByVal pIterationMax As Integer = 500,
                          Optional ByRef pOutRetObj As Intuit.Ipp.Data.BillPayment = Nothing,
                          Optional ByVal pListID As String = "", Optional pWithChildren As Boolean = False,
                          Optional pDoCollection As Boolean = False, Optional ByRef pCol As Collection = Nothing, Optional pColClear As Boolean = False, Optional pPaidStatus As enPaidStatus = enPaidStatus.psAll, Optional pTxnIDAR() As String = Nothing,
                          Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutCheckRetList As List(Of Purchase) = Nothing,
                          Optional ByVal pAccntBank As String = "", Optional ByVal pOutInAccntBankId As String = "", Optional ByVal pAccntAP As String = "", Optional ByVal pAccntAPId As String = "",
                          Optional ByRef pOutListOf As List(Of Intuit.Ipp.Data.BillPayment) = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        Dim bRetBool As Boolean

        Dim strMsg As String = ""
        Dim strDebug As String

            Dim strTime1 As String = ""
            Dim strDt2 As String = ""
            strDebug = "Bill Payment Check Query Sub Entry Name=" & pName & " Bank=" & pAccntBank & " BankId=" & pOutInAccntBankId & " Refno=" & pRefNo & " RefNo From=" & pRefNoFrom & " RefnoTo=" & pRefNoTo & " From Txn Date=" & pFromTxnDate & " ToTxnDate=" & pToTxnDate & " fromModDate=" & pFromModDate & " fromModTime=" & pFromModTime & " ToModDate=" & pToModDate & " ToModTime=" & pToModTime
            fnDebug(strDebug, 5, False, True, True, False, False)

            ' The date and time checks match DepositQuerySub. A failure jumps to Lexit before
            ' pOutListOf is replaced.
            If pFromModDate <> "" Then
                If Date.TryParse(pFromModDate, DT1) = False Then
                    pOutReason = "Invalid from Mod date " & pFromModDate
                    GoTo Lexit
                End If
                strTime1 = Format(DT1, "yyyy-MM-dd")
                If pFromModTime <> "" Then
                    If Date.TryParse(strTime1 & " " & pFromModTime, DT1) = False Then
                        pOutReason = "Invalid from Mod time " & pFromModTime
                        GoTo Lexit
                    End If
                End If
            End If
            If pToModDate <> "" Then
                If Date.TryParse(pToModDate, DT1) = False Then
                    pOutReason = "Invalid To Mod date " & pToModDate
                    GoTo Lexit
                End If
                strDt2 = Format(DT1, "yyyy-MM-dd")
                If pToModTime <> "" Then
                    If Date.TryParse(strDt2 & " " & pToModTime, DT1) = False Then
                        pOutReason = "Invalid To Mod time " & pToModTime
                        GoTo Lexit
                    End If
                End If
            End If

            ' The raw query results are kept apart from pOutListOf so that the filter below can
            ' copy only the matching records into the output list.
            Dim pOutListRet As New List(Of Intuit.Ipp.Data.BillPayment)
            pOutListOf = New List(Of Intuit.Ipp.Data.BillPayment)
            ' The query is also asked for PaymentTypeEnum.Check, but each record's PayType is
            ' still tested below before it is kept.
            pOutListRet = QBAPIBillPaymentQuerySub(pName, pTxnID, pRefNo, pRefNoFrom, pRefNoTo, PaymentTypeEnum.Check, pFromTxnDate, pToTxnDate,
                                                 strTime1, strDt2, "", "", pTxnIDAR, pOutTxnID, pOutEditSequence, pOutRetObj,
                                                 pAccntBank, pOutInAccntBankId,
                                                 pDoCollection, pColClear, pCol,
                                                 -4, "1000", pOutReason)

            If pOutListRet.Count = 0 Then
                pOutReason = "No Records found "
            Else
                ' Records whose PayType is not Check are dropped. If every record is dropped, the
                ' function returns False and pOutReason keeps whatever the query set.
                For Each rec In pOutListRet
                    If rec.PayType = BillPaymentTypeEnum.Check Then
                        pOutListOf.Add(rec)
                    End If
                Next
                bRetBool = (pOutListOf IsNot Nothing AndAlso pOutListOf.Count > 0)

            End If
' The exit log reports the count after filtering, not the number of raw records the query
' returned.
Lexit:
            strMsg = ""
            If bRetBool Then
                strMsg = " Cnt=" & pOutListOf.Count
            End If
            strDebug = "Bill Payment Check Query Sub Exit " & bRetBool & " " & pOutReason & strMsg
            fnDebug(strDebug, 5, False, True, True, False, False)

            Return bRetBool

    End Function

#End Region

End Class
