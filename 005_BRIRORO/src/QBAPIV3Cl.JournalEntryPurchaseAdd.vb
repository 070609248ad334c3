' Builds Intuit.Ipp JournalEntry and Purchase objects in memory from mostly string arguments, and
' returns True only when the object was filled in; otherwise pOutReason carries the reason. Each
' function first makes sure a service context exists through QBAPIHouseKeeper. It then resolves a
' named Customer, Vendor or Employee to an id, querying by name when no id was passed, and copies
' the document number, transaction date and notes. The purchase builder also adjusts the shared
' context's Include list, resolves the account through GetAccountNdx, and parses the amount and an
' optional address array. Option Compare Text makes every = and <> string test here
' case-insensitive.
Option Compare Text
Option Strict Off
Imports DevDefined.OAuth.Framework
Imports System.Web
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Utility

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Fills pJournalEntry, creating it when Nothing, and returns False with pOutReason set on an
    ''' unknown name type, an unresolved name or an unparsable date.
    ''' </summary>
    Public Shared Function QBAPIJournalEntryAddSub(ByRef pJournalEntry As JournalEntry, _
                                               Optional ByVal pTxnDate As String = Nothing, _
                                               Optional ByVal pDocNum As String = Nothing,
                                               Optional ByVal pName As String = Nothing, _
                                               Optional ByVal pNameId As String = Nothing, _
                                               Optional ByVal pNameTypeStr As String = Nothing, _
                                               Optional ByVal pPrivateNote As String = Nothing, _
                                               Optional ByVal pClass As String = Nothing, _
                                               Optional ByVal pClassId As String = Nothing, _
                                               Optional ByVal pDepartment As String = Nothing, _
                                               Optional ByVal pDepartmentId As String = Nothing, _
                                               Optional ByVal pDoLineTest As Boolean = False, _
                                               Optional ByRef pOutReason As String = "") As Boolean
        Dim I1 As Integer = 0
        Dim LDate As Date
        Dim LCustomerID As String = ""
        Dim myRetBool As Boolean = False
        Dim EntityRef As New ReferenceType

        Dim LDataService As DataService = Nothing
        Dim LContext As ServiceContext = Nothing

        pOutReason = ""

        Dim realmId As String = ""
        Dim appToken As String = ""
        Dim consumerKey As String = ""
        Dim consumerSecret As String = ""
        Dim aToken As String = ""
        ' The housekeeper runs only when no shared context exists yet; if it fails, the function
        ' returns False with whatever reason the housekeeper put in pOutReason.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(realmId, appToken, consumerKey, consumerSecret, aToken, LContext, LDataService, False, Nothing, pOutReason) Then Return False
        End If
        ' From here on the context and data service come from the shared fields, not from the
        ' locals passed to the housekeeper.
        LContext = theContext
        LDataService = TheDataService

        Dim TaxCodeSv As QueryService(Of TaxCode) = New QueryService(Of TaxCode)(LContext)
        Dim TheTaxCode As TaxCode = Nothing
        Dim LTaxCodeID As String = Nothing
        Dim EntityTypeRef As New EntityTypeRef

        Try
            If pJournalEntry Is Nothing Then pJournalEntry = New JournalEntry()

            LCustomerID = pNameId
            EntityRef.name = pName
            EntityRef.type = pNameTypeStr
            ' A Nothing pName compares equal to "" in VB, so the name block runs only when a name
            ' or an id was supplied.
            If pName <> "" OrElse Not String.IsNullOrEmpty(pNameId) Then
                ' The type must equal Customer, Vendor or Employee, in any letter case; any other
                ' text, including a blank type, fails with "Unknown NameType".
                If pNameTypeStr = "Customer" Then
                    If String.IsNullOrEmpty(LCustomerID) Then
                        ' The lookup runs only when no id was passed. When several records match
                        ' the name, the first one's Id is used.
                        Dim TheQBO = QBAPICustomerQuerySub(pName, Nothing, Nothing, "", "", "", 0, Date.MinValue, Date.MinValue, False, False, Date.MinValue, "")
                        If TheQBO IsNot Nothing Then
                            If TheQBO.Count > 0 Then
                                LCustomerID = TheQBO(0).Id
                            End If
                        End If
                    End If
                ElseIf pNameTypeStr = "Vendor" Then
                    If String.IsNullOrEmpty(LCustomerID) Then
                        Dim TheQBO = QBAPIVendorQuerySub(pName, Nothing, "", "", "", "", "", "", Nothing, "")
                        If TheQBO IsNot Nothing Then
                            If TheQBO.Count > 0 Then
                                LCustomerID = TheQBO(0).Id
                            End If
                        End If
                    End If
                ElseIf pNameTypeStr = "Employee" Then
                    If String.IsNullOrEmpty(LCustomerID) Then
                        Dim TheQBO = QBAPIEmployeeQuerySub(pName, "", "", Nothing, "", "")
                        If TheQBO IsNot Nothing Then
                            If TheQBO.Count > 0 Then
                                LCustomerID = TheQBO(0).Id
                            End If
                        End If
                    End If
                Else
                    pOutReason = "Unknown NameType=" & pNameTypeStr
                    Return False
                End If

                ' The check applies whether the id came from the caller or from the lookup, so an
                ' empty query result ends the call here.
                If String.IsNullOrEmpty(LCustomerID) Then
                    pOutReason = pNameTypeStr & " not found=" & pName
                    Return False
                End If

                EntityRef.Value = LCustomerID
            End If

            If pDocNum <> "" Then
                pJournalEntry.DocNumber = QBTrunc(pDocNum, 21, False, "")
            End If


            ' DateTime.TryParse uses the current culture. Text it rejects stops the call, and
            ' TxnDateSpecified is set only after a successful parse.
            If aIsNotNil(pTxnDate) Then
                If Not DateTime.TryParse(pTxnDate, LDate) Then
                    pOutReason = "Invalid date " & pTxnDate
                    Return False
                End If
                pJournalEntry.TxnDate = LDate
                pJournalEntry.TxnDateSpecified = True
            End If
            If Not String.IsNullOrEmpty(pPrivateNote) Then pJournalEntry.PrivateNote = pPrivateNote

            CommonStubNew.WhereAt = "Do pJournalEntry addr"
            myRetBool = True

        Catch ex As System.Exception
            ' The inner exception's message is appended with no separator.
            pOutReason = "AB API Journal Entry Add Sub Err=" & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= ex.InnerException.Message
            ' Stop only has an effect when MyTesting is set, where it breaks into the debugger.
            If MyTesting Then
                Stop
            End If
        End Try
        ' Each early Return False above leaves before this line, so only a completed run or a
        ' caught exception is logged here.
        CommonStubNew.fnDebug("AB API Journal Entry Add Sub Exit " & myRetBool & " " & pOutReason, 5, False, True, True, False, False)
        Return myRetBool
    End Function
    ''' <summary>
    ''' Fills pOutPurchase, creating it when Nothing, and returns True only when it gets to the end.
    ''' Every failure uses Exit Try, so the exit log always runs and myRetBool stays False.
    ''' pOutInAccntID and pOutInClassID are ByRef so the resolved ids can be handed back.
    ''' </summary>
    Public Shared Function QBAPIPurchaseAddSub(ByRef pOutPurchase As Purchase, ByVal pAmtStr As String, _
                                           ByVal pNameTypeStr As String, _
                                           ByVal pPaymentType As PaymentTypeEnum, _
                                           Optional ByVal pNameId As String = Nothing, _
                                           Optional ByVal pName As String = Nothing, _
                                           Optional ByVal pAccnt As String = Nothing, _
                                           Optional ByRef pOutInAccntID As String = Nothing,
                                           Optional ByVal pDepartment As String = Nothing, _
                                           Optional ByVal pDepartmentId As String = Nothing,
                                           Optional ByVal pTxnDate As String = Nothing, _
                                           Optional ByVal pDocNum As String = Nothing, _
                                           Optional ByVal pDoLineTest As Boolean = False, _
                                           Optional ByVal pPrivateNote As String = Nothing, _
                                           Optional ByVal pMemo As String = Nothing, _
                                           Optional ByVal pClass As String = Nothing, _
                                           Optional ByRef pOutInClassID As String = Nothing, _
                                           Optional ByVal pPrintStatus As PrintStatusEnum = -1, _
                                           Optional ByVal pAddrAR() As String = Nothing, _
                                           Optional ByVal pCredit As Boolean = False, _
                                           Optional ByVal pSparse As Boolean = False, _
                                           Optional ByVal pAllowDupDocNum As Boolean = False, _
                                           Optional ByVal pIncludeQueryParam As List(Of String) = Nothing, _
                                           Optional ByRef pOutReason As String = "") As Boolean
        Dim I1 As Integer = 0
        Dim LDate As Date
        Dim LCustomerID As String = ""
        Dim myRetBool As Boolean = False
        Dim EntityRef As New ReferenceType

        Dim LDataService As DataService = Nothing
        Dim LCurrencyRef As String = Nothing
        Dim pFilterCustomerID As String = pNameId
        Dim LCustomerMemo As String = Nothing
        pOutReason = ""
        Dim TLstr As String

        Dim realmId As String = ""
        Dim appToken As String = ""
        Dim consumerKey As String = ""
        Dim consumerSecret As String = ""
        Dim aToken As String = ""
        Try
            TLstr = "AB API Purchase Add Sub Entered nametype=" & pNameTypeStr & " name=" & pName & " id=" & pNameId
            CommonStubNew.fnDebug(TLstr, 5, False, True, True, False, False)
            If pOutPurchase Is Nothing Then pOutPurchase = New Purchase()

            ' Unlike the journal version, a housekeeper failure overwrites its reason with a fixed
            ' " Initialization failed " text.
            If theContext Is Nothing Then
                If Not QBAPIHouseKeeper(realmId, appToken, consumerKey, consumerSecret, aToken, theContext, LDataService, False, Nothing, pOutReason) Then
                    pOutReason = " Initialization failed "
                    Exit Try
                End If
            End If
            ' The Include list lives on the shared context and carries over to later calls. So the
            ' duplicate-doc-number flag is added only when asked for, and removed again when a
            ' later call asks for neither it nor an explicit list.
            If pAllowDupDocNum OrElse pIncludeQueryParam IsNot Nothing Then
                ' When a caller gives an explicit list, that list replaces Include as is, and
                ' pAllowDupDocNum adds nothing to it.
                If pIncludeQueryParam Is Nothing Then
                    If pAllowDupDocNum AndAlso pIncludeQueryParam Is Nothing Then
                        If (Not theContext.Include.Contains("allowduplicatedocnum")) Then
                            ' The current entries are copied into a new list, the flag is
                            ' appended, and the result becomes Include. Entries already present
                            ' are kept.
                            pIncludeQueryParam = New List(Of String)(theContext.Include)
                            pIncludeQueryParam.Add("allowduplicatedocnum")
                            theContext.Include = pIncludeQueryParam
                        End If
                    End If
                Else
                    theContext.Include = pIncludeQueryParam
                End If
            Else
                ' Reached when the caller passed neither option. A flag left over from an earlier
                ' call is removed here.
                If Not pAllowDupDocNum AndAlso theContext.Include IsNot Nothing AndAlso theContext.Include.Contains("allowduplicatedocnum") Then
                    ' A flag that is the only entry is removed by clearing the list. With more
                    ' entries, only that item is removed by its index.
                    If theContext.Include.Count = 1 Then
                        theContext.Include.Clear()
                    ElseIf theContext.Include.Count > 1 Then
                        I1 = theContext.Include.IndexOf("allowduplicatedocnum")
                        If I1 < 0 Then
                            TLstr = "AB API Purchase Add Sub - ******  Unable to clear allowduplicatedocnum " & I1
                            CommonStubNew.fnDebug(TLstr, 5, False, True, True, False, False)
                        Else
                            theContext.Include.RemoveAt(I1)
                        End If
                    End If
                End If
            End If
            Dim TaxCodeSv As QueryService(Of TaxCode) = New QueryService(Of TaxCode)(theContext)
            If Not getQBIds(pFilterCustomerID, pFilterCustomerID, pFilterCustomerID, LCustomerID, LCurrencyRef, LCustomerMemo, pName, pName, pName, Nothing, pClass, pDepartment, Nothing, Nothing, Nothing, "") Then
            End If

            ' Credit and sparse are always sent: setting each Specified flag makes the XML
            ' serializer write the value even when it is False.
            pOutPurchase.Credit = pCredit
            pOutPurchase.CreditSpecified = True

            pOutPurchase.sparse = pSparse
            pOutPurchase.sparseSpecified = True

            ' An account name or an account id is required; the call fails with "Account is
            ' missing" when both are nil.
            If aIsNil(pAccnt) AndAlso aIsNil(pOutInAccntID) Then
                pOutReason = "Account is missing"
                Exit Try
            End If

            ' The default -1 means no print status was given; leaving PrintStatusSpecified False
            ' keeps the field out of the request.
            If pPrintStatus > -1 Then
                pOutPurchase.PrintStatus = pPrintStatus
                pOutPurchase.PrintStatusSpecified = True
            Else
                pOutPurchase.PrintStatusSpecified = False
            End If
            If pAccnt <> "" OrElse pOutInAccntID <> "" Then
                ' A negative index means the account was not found. Otherwise the index points
                ' into the parallel AccountFNAR and AccountIDAR arrays.
                I1 = GetAccountNdx(pAccnt, False, pOutInAccntID, True, "", -3, False, 0, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                If I1 < 0 Then
                    pOutReason = Convert.ToString("Account not found ") & pAccnt & "/" & pOutInAccntID
                    Exit Try
                End If
                ' Both name and id are replaced from those arrays. Because pOutInAccntID is ByRef,
                ' the caller gets the resolved id even when it passed only a name.
                pAccnt = AccountFNAR(I1)
                pOutInAccntID = AccountIDAR(I1)
            End If
            pOutPurchase.AccountRef = New ReferenceType With {
            .name = pAccnt,
            .Value = pOutInAccntID
        }

            If pName <> "" OrElse pNameId <> "" Then
                ' Resets the filter id to the caller's id before the lookup below.
                pFilterCustomerID = pNameId
                EntityRef.name = pName
                EntityRef.type = pNameTypeStr

                ' Trim turns Nothing into "", so a missing type reaches the blank check and fails
                ' there instead of throwing.
                pNameTypeStr = Trim(pNameTypeStr)
                If pNameTypeStr = "" Then
                    pOutReason = "Blank NameType= len=" & pNameTypeStr.Length
                    Exit Try
                End If

                ' Besides the full word, any type beginning with the capital letter matches,
                ' tested in the order Customer, Vendor, Employee. "Vend" selects Vendor, but
                ' "vend" fails, because StartsWith is case-sensitive even under Option Compare
                ' Text.
                If pNameTypeStr = "Customer" OrElse pNameTypeStr.StartsWith("C") Then
                    If String.IsNullOrEmpty(pFilterCustomerID) Then
                        Dim TheQBO = QBAPICustomerQuerySub(pName, Nothing, Nothing, "", "", "", 0, Date.MinValue, Date.MinValue, False, False, Date.MinValue, "")
                        If TheQBO IsNot Nothing Then
                            If TheQBO.Count > 0 Then
                                pFilterCustomerID = TheQBO(0).Id
                            End If
                        End If
                    End If
                ElseIf pNameTypeStr = "Vendor" OrElse pNameTypeStr.StartsWith("V") Then
                    If String.IsNullOrEmpty(pFilterCustomerID) Then
                        Dim TheQBO = QBAPIVendorQuerySub(pName, Nothing, "", "", "", "", "", "", Nothing, "")
                        If TheQBO IsNot Nothing Then
                            If TheQBO.Count > 0 Then
                                pFilterCustomerID = TheQBO(0).Id
                            End If
                        End If
                    End If
                ElseIf pNameTypeStr = "Employee" OrElse pNameTypeStr.StartsWith("E") Then
                    If String.IsNullOrEmpty(pFilterCustomerID) Then
                        Dim TheQBO = QBAPIEmployeeQuerySub(pName, "", "", Nothing, "", "")
                        If TheQBO IsNot Nothing Then
                            If TheQBO.Count > 0 Then
                                pFilterCustomerID = TheQBO(0).Id
                            End If
                        End If
                    End If
                Else
                    pOutReason = "Unknown NameType=" & pNameTypeStr
                    Exit Try
                End If

                ' An empty lookup result, or a missing id, stops the call before EntityRef is set.
                If String.IsNullOrEmpty(pFilterCustomerID) Then
                    pOutReason = pNameTypeStr & " not found=" & pName
                    Exit Try
                End If

                ' Only the id goes into the purchase's EntityRef; the name and type are not set on
                ' it.
                pOutPurchase.EntityRef = New ReferenceType With {
            .Value = pFilterCustomerID
        }

                EntityRef.Value = pFilterCustomerID
            End If

            ' The payment type is always sent, since it is a required parameter.
            pOutPurchase.PaymentType = pPaymentType
            pOutPurchase.PaymentTypeSpecified = True

            If pDocNum <> "" Then
                pOutPurchase.DocNumber = QBTrunc(pDocNum, 21, False, "")
            End If


            ' Dates are parsed the same way as in the journal function, but the failure text says
            ' "Invalid TxnDate".
            If aIsNotNil(pTxnDate) Then
                If Not DateTime.TryParse(pTxnDate, LDate) Then
                    pOutReason = "Invalid TxnDate " & pTxnDate
                    Exit Try
                End If
                pOutPurchase.TxnDate = LDate
                pOutPurchase.TxnDateSpecified = True
            End If
            If Not String.IsNullOrEmpty(pPrivateNote) Then pOutPurchase.PrivateNote = pPrivateNote

            If Not String.IsNullOrEmpty(pMemo) Then pOutPurchase.Memo = pMemo

            ' An empty amount leaves TotalAmt unsent. "12.50" becomes 12.50D with
            ' TotalAmtSpecified True, while text that Decimal.TryParse rejects in the current
            ' culture stops the call.
            If pAmtStr <> "" Then
                Dim LnTot As Decimal = 0D
                If Decimal.TryParse(pAmtStr, LnTot) Then
                    pOutPurchase.TotalAmtSpecified = True
                    pOutPurchase.TotalAmt = LnTot
                Else
                    pOutReason = "Amount not numeric " & pAmtStr
                    Exit Try
                End If
            End If

            ' Only arrays with at least 16 elements become a remit-to address; shorter arrays are
            ' skipped without an error.
            If pAddrAR IsNot Nothing Then
                If pAddrAR.Length >= 16 Then
                    pOutPurchase.RemitToAddr = DoCommonAddr(pAddrAR)
                End If
            End If

            ' Reached only after all checks pass; every Exit Try above leaves myRetBool False.
            myRetBool = True

        Catch ex As Exception
            ' The VB error number and the exception message are stored on CommonStubNew before the
            ' reason text is built. An inner message is appended after a space.
            CommonStubNew.Ern = Err.Number : CommonStubNew.Erd = ex.Message
            pOutReason = "AB API Purchase Add Sub  Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Dim LstackT As String = Right(ex.StackTrace, 20)
            If MyTesting Then
                Stop
            End If
            ' The reason, together with CommonStubNew.InCntWorkingOn and CommonStubNew.TheName,
            ' goes to DoErrorsNoReturn with a yes/no continue prompt, and the function still
            ' returns False afterward.
            CommonStubNew.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CommonStubNew.InCntWorkingOn & vbTab & CommonStubNew.TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
        ' Because failures leave through Exit Try instead of Return, this log line runs on every
        ' path.
        CommonStubNew.fnDebug("AB API Purchase Add Sub Exit " & myRetBool & " " & pOutReason, 5, False, True, True, False, False)
        Return myRetBool
    End Function

End Class
