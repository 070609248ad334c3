' Looks up a customer's slot in a set of parallel cached customer arrays (name, Id, full name,
' sync token and more), indexed together and filled up to the count in CustomerNdx.
' GetThisCustomerNdx scans that cache by Id, full name or name prefix and, when allowed, queries
' the customer service through QBAPICustomerQuerySub. Any query result, which is read back from
' the shared CustomerRet, is stored through AddCustomerToARFromRet. That helper overwrites the
' slot already holding the same Id, or fills slot CustomerNdx and advances the count.
' ThisCustomerListID, ThisCustomerEditSequence, ThisCustomerQueriedBol and WhereAt are shared
' state that both callers and these methods read and set.
Option Compare Text

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports BRIRORO.CommonStubNew
Imports System.Windows.Forms


Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.LinqExtender
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports System.Web
Imports System.Xml.Serialization
Imports Intuit.Ipp.Diagnostics


Partial Public Class QBAPIV3Cl


#Region "Customer"



    ''' <summary>
    ''' Returns the cache slot of the customer, or a negative value when none is found or stored. In
    ''' Cust1 mode (pLstOptCust1Name) it returns 0 and leaves the real slot in Cust1Ndx. pOutCnt and
    ''' pOutCustomersLO are filled only when a query actually runs.
    ''' </summary>
    Public Function GetThisCustomerNdx(pName As String, Optional pDoQueryAlways As Boolean = False, Optional ByVal pThisCust As Boolean = False,
                                       Optional pListID As String = "", Optional pIgnoreSettings As Boolean = False,
                                       Optional pLstOptCust1Name As Boolean = False, Optional pLstOptsNameLookup As Boolean = False,
                                       Optional pDoQueryIfNotInList As Boolean = False,
                                       Optional pEmail As String = "", Optional pExpectedNo As Integer = -9,
                                       Optional ByRef pOutCnt As Integer = 0,
                                       Optional pEndingWildCard As String = "", Optional pDoStartingWith As Boolean = False,
                                       Optional ByRef pOutCustomersLO As List(Of Customer) = Nothing, Optional ByRef pOutReason As String = "") As Integer
        Dim FoundNdx As Integer
        Dim FNTemp As String = ""
        Dim IDTemp As String = ""
        Dim HoldName As String = Trim(UCase(pName))
        Dim tstr As String
        Dim DidCustomerAdd As Boolean
        Dim DontUseNdx As Boolean
        Dim NewNdx As Integer
        Dim DontUseNdx2 As Boolean
        Dim NewNdx2 As Integer

        Try

            tstr = "Get This Customer Ndx entered " & pName & " ListId=" & pListID & " email=" & pEmail & " Always=" & pDoQueryAlways & " Not in=" & pDoQueryIfNotInList
            fnDebug(tstr, 5, False, True, True, False, False)
            WhereAt = "GTCN, Enter "
            ' Sentinel for not found; every later test only checks FoundNdx < 0, so any negative
            ' value means the same thing.
            FoundNdx = -2929
            pOutCnt = 0
            pOutCustomersLO = Nothing
            pName = Trim(pName)
            pListID = Trim(pListID)

            ' With nothing to search on, this jumps straight to the exit log and returns the
            ' sentinel without querying.
            If pName = "" AndAlso pListID = "" AndAlso pEmail = "" Then
                pOutReason = "Name, Email, Id is blank nothing to saarch on "
                GoTo FinishUp1
            End If

            ' Example: pName "SMITH*" with pEndingWildCard "*" becomes "SMITH", and prefix
            ' matching is switched on.
            If (pName <> "") AndAlso (pEndingWildCard <> "") AndAlso pName.EndsWith(pEndingWildCard) Then
                pDoStartingWith = True
                If pName.EndsWith(pEndingWildCard) Then pName = Left(pName, pName.Length - pEndingWildCard.Length)
            End If

            ' With no Id given, IDTemp keeps this uppercased name, and the loop compares it with
            ' each uppercased cached full name.
            IDTemp = UCase(pName)
            HoldName = UCase(pName)

            Dim DeepCopy As Integer = 0

            ' Array.IndexOf below throws on a Nothing array, so CheckCustomerBounds is called
            ' first.
            If CustomerFNAR Is Nothing Then
                CheckCustomerBounds(True, 5, 100, -33, False, False, pOutReason)
            End If
            ' Array.IndexOf is an exact, case-sensitive match that Option Compare Text does not
            ' affect, and it only picks where the scan starts. If the cache holds "Smith" and
            ' pName is "SMITH", it returns -1 and the scan starts at 0. The case-insensitive =
            ' tests in the loop still find the entry.
            If pListID <> "" Then 'find anyone with matching name in range
                DeepCopy = Array.IndexOf(CustomerIDAR, pListID)
                IDTemp = pListID
            Else
                DeepCopy = Array.IndexOf(CustomerFNAR, pName)
            End If
            If DeepCopy < 0 Then
                DeepCopy = 0
            End If
            Dim StartingIDX As Integer = DeepCopy
            ' CustomerNdx counts the filled slots, so the last one is CustomerNdx - 1. When the
            ' count is 0 the loop does not run.
            Dim EndingIDX As Integer = CustomerNdx - 1
            'find the index of this user, it it has been successfully added do not add it again.
            Dim i As Integer
            For i = StartingIDX To EndingIDX

                FNTemp = UCase(CustomerFNAR(i))
                If pListID <> "" Then IDTemp = CustomerIDAR(i)

                ' A slot is a candidate on an equal Id when an Id is given, or on an equal full
                ' name when none is. In prefix mode, a full name that starts with HoldName also
                ' qualifies, even when an Id was given.
                If ((pListID <> "") AndAlso (IDTemp = pListID)) OrElse ((pListID = "") AndAlso (IDTemp = FNTemp)) OrElse ((pDoStartingWith) AndAlso
                    (HoldName <> "") AndAlso
                        FNTemp.StartsWith(HoldName)) Then
                    ThisCustomerNdx = i
                    WhereAt = "GTCN, opt Name " & i

                    ' In normal mode a candidate is accepted only on an exact Id, an exact full
                    ' name, or, with pLstOptsNameLookup, an exact name in CustomerNameAR. A
                    ' prefix-only candidate keeps the loop going, but ThisCustomerNdx still
                    ' records it.
                    If pLstOptCust1Name = False Then
                        Dim ThisNameMatches As Boolean = ((pListID = CustomerIDAR(i)) AndAlso (pListID <> ""))
                        Dim NamesMatch As Boolean = ((HoldName = UCase(CustomerFNAR(i))) AndAlso (HoldName <> ""))
                        Dim NameLookupMatches As Boolean = ((HoldName = UCase(CustomerNameAR(i))) AndAlso (HoldName <> ""))
                        If (ThisNameMatches) OrElse (NamesMatch) OrElse ((NameLookupMatches) AndAlso (pLstOptsNameLookup)) Then
                            FoundNdx = i
                            GoTo FinishUp
                        End If
                    Else
                        ' In Cust1 mode the first candidate with a non-blank Id wins. The jump to
                        ' FinishUp1 also bypasses the pDoQueryAlways refresh.
                        WhereAt = "GTCN, opt 1 Name " & i

                        If CustomerIDAR(i) <> "" Then
                            Cust1ListID = CustomerIDAR(i)
                            ThisCustomerListID = Cust1ListID
                            Cust1Ndx = i
                            FoundNdx = 0
                            GoTo FinishUp1
                        End If

                    End If
                End If
            Next
            ' This cache miss leads to a service query only when pDoQueryIfNotInList allows it.
            If (FoundNdx < 0) AndAlso
                    (pDoQueryIfNotInList = True) Then
                WhereAt = "GTCN,  NotInList Qed "
                ThisCustomerQueriedBol = pThisCust
                ' This is set before the query so the FinishUp refresh does not query a second
                ' time, even if this query returns nothing.
                DidCustomerAdd = True

                pOutCustomersLO = QBAPICustomerQuerySub(pName, Nothing, CustomerRet, "", "", pEmail, pOutCnt, Nothing, Nothing, pDoStartingWith, False, Nothing, pOutReason)

                If Not aIsNothingOrEmpty(pOutCustomersLO, "") Then
                    ThisCustomerListID = CustomerRet.Id
                    ThisCustomerEditSequence = CustomerRet.SyncToken
                    ' CustomerNdx is passed as the slot for a new entry. If the Id is already
                    ' cached, DontUseNdx comes back True and NewNdx holds that slot. Otherwise the
                    ' helper advanced the count: with CustomerNdx 40, slot 40 is written, the
                    ' count becomes 41, and FoundNdx is 40.
                    If AddCustomerToARFromRet(CustomerRet, CustomerNdx, , , , , DontUseNdx, NewNdx, pOutReason) = False Then 'adding new cust
                        i = i
                        pOutReason = "Add Customer To AR From Ret failed "
                    Else
                        If (Not DontUseNdx) Then
                            FoundNdx = CustomerNdx - 1
                        Else
                            FoundNdx = NewNdx
                        End If
                    End If
                End If
            End If
            WhereAt = "GTCN, Not found " & i
            ' This is reached only after the scan misses, because a match jumps to FinishUp. If
            ' the first query ran with pThisCust True, ThisCustomerQueriedBol is already True, so
            ' this second query is skipped unless pIgnoreSettings is set.
            If (Not pLstOptCust1Name) OrElse (pIgnoreSettings) Then
                If (pThisCust = False) AndAlso
                (pIgnoreSettings = False) Then
                    i = i
                    WhereAt = "GTCN, This Cust "

                ElseIf (Not ThisCustomerQueriedBol) OrElse (pIgnoreSettings) Then
                    WhereAt = "GTCN, This Cust not Qed "
                    ThisCustomerQueriedBol = pThisCust
                    DidCustomerAdd = True

                    pOutCustomersLO = QBAPICustomerQuerySub(pName, Nothing, CustomerRet, "", "", pEmail, pOutCnt, Nothing, Nothing, pDoStartingWith, False, Nothing, pOutReason)
                    If Not aIsNothingOrEmpty(pOutCustomersLO, "") Then
                        ThisCustomerListID = CustomerRet.Id
                        ThisCustomerEditSequence = CustomerRet.SyncToken
                        ' This is the same store-and-pick-slot sequence as above, with
                        ' confirmation passed explicitly.
                        If AddCustomerToARFromRet(CustomerRet, CustomerNdx, True, , , , DontUseNdx2, NewNdx2, pOutReason) = False Then 'adding new cust
                            i = i
                            pOutReason = "Add Customer To AR From Ret failed "
                        Else
                            If (Not DontUseNdx2) Then
                                FoundNdx = CustomerNdx - 1
                            Else
                                FoundNdx = NewNdx2
                            End If
                        End If
                    End If
                End If
            End If

FinishUp:
            ' When neither earlier query ran, for example after a cache hit, pDoQueryAlways
            ' queries again so ThisCustomerEditSequence carries the service's current SyncToken.
            If (pDoQueryAlways) AndAlso (Not DidCustomerAdd) Then
                WhereAt = "GTCN, 18028"
                pOutCustomersLO = QBAPICustomerQuerySub(pName, Nothing, CustomerRet, "", "", pEmail, pOutCnt, Nothing, Nothing, pDoStartingWith, False, Nothing, pOutReason)
                If Not aIsNothingOrEmpty(pOutCustomersLO, "") Then
                    ThisCustomerEditSequence = CustomerRet.SyncToken
                    If FoundNdx < 0 Then
                        ' FoundNdx is passed as the helper's out-slot, so on success it already
                        ' holds the written slot.
                        If AddCustomerToARFromRet(CustomerRet, CustomerNdx, , , , , B5, FoundNdx, pOutReason) = False Then 'adding new cust
                            i = i
                            pOutReason = "Add Customer To AR (18039) From Ret failed "
                        ElseIf Not B5 Then
                            FoundNdx = CustomerNdx - 1
                        End If
                        ' Only an entry added or updated by this call gets its cached sync token set
                        ' here. A customer matched by the loop refreshes only ThisCustomerEditSequence.
                        If FoundNdx > -1 Then CustomerSyncTokenAR(FoundNdx) = ThisCustomerEditSequence
                    End If
                Else
                    ' The reason is appended to, so a message from the query call is kept.
                    pOutReason = pOutReason & " not found 18038"

                End If
            End If

            WhereAt = "GTCN, Exit "
        Catch ex As System.Exception
            ' FoundNdx keeps whatever value it had when the exception hit, and control falls
            ' through to the exit log.
            pOutReason = "Get This Customer Ndx Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                                         "Hit YES to continue, NO to terminate", vbYesNo,
                                         vbNo, False, False, True, 1, True, Nothing)
        End Try
' This sits outside the Try, so early exits, normal flow and the error path all log the result
' here.
FinishUp1:
        fnDebug("Get This Customer Ndx exit " & FoundNdx & " " & pOutReason & " Name=" & pName &
                " do Q=" & pDoQueryAlways & " this cust=" & pThisCust, 5, False, True, True, False, False)
        Return FoundNdx
    End Function


    ''' <summary>
    ''' Copies one service Customer into the parallel arrays and returns True on success. If its Id
    ''' is already cached, that slot is overwritten and nothing new is added. Otherwise slot pNdx is
    ''' filled, the object is added to CustomerCollection, and CustomerNdx grows by one.
    ''' </summary>
    Public Shared Function AddCustomerToARFromRet(ByRef pRet As Intuit.Ipp.Data.Customer,
                                                  ByRef pNdx As Integer,
                                                  Optional ByRef pMarkConfirmed As Boolean = True,
                                                    Optional ByRef pCustomerDeltaRet As Intuit.Ipp.Data.Customer = Nothing,
                                                    Optional ByRef pAddToCOl As Boolean = True,
                                                    Optional pFrmSettings_cboExternalLinkCustomer_Text As String = "",
                                                  Optional ByRef pOutDontUseCustomerNdxBol As Boolean = False,
                                                  Optional ByRef pOutNdx As Integer = -5,
                                                  Optional ByRef pOutReason As String = "") As Boolean
        Dim ret As Boolean
        Dim DoNotAddNewToList As Boolean
        pOutReason = ""
        Dim er As Integer
        Dim tstr As String

        Try
            tstr = "Add Customer To AR From Ret Entered "

            fnDebug(tstr, 5, False, True, True, False, False)

            ' This is called with the target slot before any array is written.
            CheckCustomerBounds(False, 500, 100, pNdx, False, False, "")
            pOutDontUseCustomerNdxBol = False
            pOutNdx = -9

            ' The delta name is written to slot pNdx before the Id lookup, so it goes there even
            ' when this Id is cached in another slot.
            If pCustomerDeltaRet IsNot Nothing Then
                QBGetVal(pCustomerDeltaRet.FullyQualifiedName, CustomerNameAR(pNdx))
            End If

            If pRet Is Nothing Then
                pOutReason = "Ret is nothing "
                GoTo FinishUp
            End If

            ' er is the cached slot of this Id, or -1 when it is not cached.
            er = Array.IndexOf(CustomerIDAR, pRet.Id)

            pOutNdx = pNdx
            ' An existing Id is updated in place, so the collection add and the count increment
            ' below are skipped.
            If er > -1 Then
                DoNotAddNewToList = True
                pOutNdx = er
            End If
            QBGetValFN(pRet, CustomerFNAR(pOutNdx))

            QBGetVal(pRet.FullyQualifiedName, CustomerNameAR(pOutNdx))

            QBGetValRN(pRet.CustomerTypeRef, CustomerTypeAR(pOutNdx))

            If (pRet.AlternatePhone IsNot Nothing) Then
                QBGetVal(pRet.AlternatePhone.FreeFormNumber, CustomerOtherPhAR(pOutNdx))
            End If

            QBGetVal(pRet.AcctNum, CustomerAccntNoAR(pOutNdx))

            If (pRet.PrimaryEmailAddr IsNot Nothing) Then
                QBGetVal(pRet.PrimaryEmailAddr.Address, CustomerEmailAR(pOutNdx))
            End If

            CustomerIDAR(pOutNdx) = pRet.Id
            CustomerSyncTokenAR(pOutNdx) = pRet.SyncToken
            QBGetValRN(pRet.DefaultTaxCodeRef, CustomerTaxCodeAR(pOutNdx))
            QBGetValRV(pRet.DefaultTaxCodeRef, CustomerTaxCodeIdAR(pOutNdx))

            ' When the tax code reference has a value but no name, the name is looked up through
            ' GetTaxCodeNdx. This reuses er, which is safe because DoNotAddNewToList already holds
            ' the cached-slot result.
            If (CustomerTaxCodeAR(pOutNdx) = "") AndAlso (CustomerTaxCodeIdAR(pOutNdx) <> "") Then
                er = GetTaxCodeNdx("", False, CustomerTaxCodeIdAR(pOutNdx), pOutReason)
                If er > -1 Then CustomerTaxCodeAR(pOutNdx) = TaxCodeAR(er)
            End If
            CustomerTaxNameAR(pOutNdx) = CustomerTaxCodeAR(pOutNdx)

            QBGetValRN(pRet.CurrencyRef, CustomerCurrencyNameAR(pOutNdx))
            QBGetValRV(pRet.CurrencyRef, CustomerCurrencyCodeAR(pOutNdx))

            ' Taxable is copied only when the service marked it as specified, so an unset flag
            ' keeps the value already cached.
            If pRet.TaxableSpecified Then
                QBGetVal(pRet.Taxable, CustomerTaxableAR(pOutNdx))
            End If

            QBGetVal(pRet.PreferredDeliveryMethod, CustomerDeliveryMethodAR(pOutNdx))

            ' Passing False leaves the confirmed flag as it was, rather than clearing it.
            If pMarkConfirmed Then CustomerConfirmedAR(pOutNdx) = True
            If (pAddToCOl) AndAlso (pRet IsNot Nothing) Then
                If CustomerCollection Is Nothing Then CustomerCollection = New Collection
                If Not DoNotAddNewToList Then
                    CustomerCollection.Add(pRet)
                    ' Collection positions start at 1, so the first customer added stores 1 here.
                    CustomerColPtrRel1AR(pOutNdx) = CustomerCollection.Count
                End If
            End If

            ' Only new entries advance the count, so the next new customer lands in the next free
            ' slot.
            If Not DoNotAddNewToList Then CustomerNdx = CustomerNdx + 1


            pOutDontUseCustomerNdxBol = DoNotAddNewToList

            ret = True

        Catch ex As System.Exception
            ' ret stays False on this path, so callers see failure alongside the message in
            ' pOutReason.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Add Customer To AR from Ret Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim MyS As String = Right(ex.StackTrace, 20)
            If MyTesting Then
                pOutReason = pOutReason & " " & ex.StackTrace.ToString
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                             "Hit YES to continue, NO to terminate", vbYesNo,
                             vbNo, False, False, True, 1, True, Nothing)
        End Try
' Both the jump for a Nothing customer and every other path reach this exit log.
FinishUp:
        tstr = "Add Customer To AR from Ret Exit " & ret & " " & pOutReason & " ndx=" & pNdx & " outNdx=" & pOutNdx
        fnDebug(tstr, 5, False, True, True, False, False)

        Return ret

    End Function


#End Region

End Class
