' Keeps three shared parallel tax-code arrays and six shared parallel tax-rate arrays sized around
' their running indexes, and queries refund receipts through the Intuit QueryService bound to
' theContext. Each bounds check creates, grows, shrinks or clears its array group together, so one
' index addresses matching entries in every array of that group. The refund receipt query picks a
' path by which inputs are filled: no Id or DocNumber fetches up to 1000 receipts, a DocNumber
' fetches its matches, and an Id fetches one. Failures in the bounds checks and the query jump to
' On Error handlers that fill pOutReason and, when MyTesting is set, stop in the debugger.
Option Compare Text
Imports System
Imports System.Data.SqlClient
Imports System.Math
Imports System.Collections.Generic
Imports System.Web
Imports System.Web.Security
Imports Microsoft.VisualBasic
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Makes TaxCodeAR, TaxCodeIDAR and TaxCodeSyncTokenAR indexable at the working position by
    ''' resizing all three to one upper bound, returning True on success and False after reporting
    ''' an error. The working position is pVal when it is zero or more, otherwise TaxCodeNdx, so the
    ''' default of -33 means the current index is used.
    ''' </summary>
    Public Shared Function CheckTaxCodeBounds(Optional ByRef pNew As Boolean = False _
                        , Optional ByRef pInitVal As Integer = 10 _
                        , Optional ByVal pIncrVal As Integer = 10 _
                        , Optional ByVal pVal As Integer = -33 _
                        , Optional ByVal pForceReDim As Boolean = False _
                        , Optional ByVal pMakeNothing As Boolean = False _
                        , Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrHand
        Dim myMaxSize As Integer
        Dim firstNullElement As Integer
        Dim myVal As Integer = TaxCodeNdx
        firstNullElement = TaxCodeNdx
        If pVal > -1 Then
            myVal = pVal
            firstNullElement = pVal
        End If
        ' A missing TaxCodeAR or pNew rebuilds the group from scratch: TaxCodeNdx resets to 0 and
        ' each array gets upper bound pInitVal (11 elements with the default 10), discarding
        ' earlier contents.
        If pNew OrElse TaxCodeAR Is Nothing Then
            TaxCodeNdx = 0
            myMaxSize = pInitVal
            ReDim TaxCodeAR(myMaxSize)
            ReDim TaxCodeIDAR(myMaxSize)
            ReDim TaxCodeSyncTokenAR(myMaxSize)
        Else
            ' Resizing happens only when the position has reached the last slot or pForceReDim is
            ' set. Example: TaxCodeNdx 10, upper bound 10 and pIncrVal 10 give myMaxSize 20, so
            ' the arrays are extended to upper bound 20 with entries 0 to 10 kept.
            myMaxSize = myVal + pIncrVal
            If (myVal) >= UBound(TaxCodeAR) Or pForceReDim Then
                ' With pForceReDim the arrays are set to exactly the position and TaxCodeNdx is
                ' lowered to it if it was beyond; for example pVal 5 with TaxCodeNdx 12 leaves
                ' upper bound 5 and TaxCodeNdx 5. Without the flag this branch runs only when
                ' pIncrVal is negative.
                If pForceReDim OrElse myVal > myMaxSize Then
                    If pForceReDim AndAlso myVal < TaxCodeNdx Then
                        TaxCodeNdx = myVal
                    End If
                    myMaxSize = myVal
                Else
                    If myMaxSize < TaxCodeAR.Length - 1 Then
                        myMaxSize = TaxCodeAR.Length + 5
                    End If
                End If
                ' ReDim Preserve keeps elements up to the smaller of the old and new bounds, and
                ' sharing one bound keeps the three arrays parallel.
                ReDim Preserve TaxCodeAR(myMaxSize)
                ReDim Preserve TaxCodeIDAR(myMaxSize)
                ReDim Preserve TaxCodeSyncTokenAR(myMaxSize)
            End If
        End If
        ' Clearing runs after any resizing above, so a successful call with pMakeNothing ends with
        ' all three arrays Nothing, TaxCodeNdx 0 and ThisTaxCodeNdx at -999.
        If pMakeNothing Then
            TaxCodeAR = Nothing
            TaxCodeIDAR = Nothing
            TaxCodeSyncTokenAR = Nothing
            TaxCodeNdx = 0
            ThisTaxCodeNdx = -999
        End If
        Return True
' Records the error code and text in the shared Ern, Erd and Msg; under MyTesting the debugger
' stops and Resume retries the failing statement, otherwise the message goes to pOutReason and
' DoErrorsNoReturn before False is returned.
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check TaxCode Bounds Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Return False
    End Function
    ''' <summary>
    ''' Same steps as CheckTaxCodeBounds, applied to the six tax-rate arrays under TaxRateNdx, with
    ''' 20 as the default initial upper bound and growth step.
    ''' </summary>
    Public Shared Function CheckTaxRateBounds(Optional ByRef pNew As Boolean = False _
                        , Optional ByRef pInitVal As Integer = 20 _
                        , Optional ByVal pIncrVal As Integer = 20 _
                        , Optional ByVal pVal As Integer = -33 _
                        , Optional ByVal pForceReDim As Boolean = False _
                        , Optional ByVal pMakeNothing As Boolean = False _
                        , Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrHand
        Dim myMaxSize As Integer
        Dim firstNullElement As Integer
        Dim myVal As Integer = TaxRateNdx
        firstNullElement = TaxRateNdx
        If pVal > -1 Then
            myVal = pVal
            firstNullElement = pVal
        End If
        If pNew OrElse TaxRateNmAR Is Nothing Then
            TaxRateNdx = 0
            myMaxSize = pInitVal
            ReDim TaxRateNmAR(myMaxSize)
            ReDim TaxRateIdAR(myMaxSize)
            ReDim TaxRateValAR(myMaxSize)
            ReDim TaxRateSyncTokenAR(myMaxSize)
            ReDim TaxRateDateTimeCreatedStrAR(myMaxSize)
            ReDim TaxRateConfirmedAR(myMaxSize)
        Else
            myMaxSize = myVal + pIncrVal
            If (myVal) >= UBound(TaxRateNmAR) Or pForceReDim Then
                If pForceReDim OrElse myVal > myMaxSize Then
                    If pForceReDim AndAlso myVal < TaxRateNdx Then
                        TaxRateNdx = myVal
                    End If
                    myMaxSize = myVal
                Else
                    If myMaxSize < TaxRateNmAR.Length - 1 Then
                        myMaxSize = TaxRateNmAR.Length + 5
                    End If
                End If
                ReDim Preserve TaxRateNmAR(myMaxSize)
                ReDim Preserve TaxRateIdAR(myMaxSize)
                ReDim Preserve TaxRateValAR(myMaxSize)
                ReDim Preserve TaxRateSyncTokenAR(myMaxSize)
                ReDim Preserve TaxRateDateTimeCreatedStrAR(myMaxSize)
                ReDim Preserve TaxRateConfirmedAR(myMaxSize)
            End If
        End If
        ' Clearing releases all six arrays and then resets ThisTaxRateNdx to -999 and TaxRateNdx
        ' to 0, matching the tax-code version.
        If pMakeNothing Then
            TaxRateNmAR = Nothing
            TaxRateIdAR = Nothing
            TaxRateValAR = Nothing
            TaxRateSyncTokenAR = Nothing
            TaxRateDateTimeCreatedStrAR = Nothing
            TaxRateConfirmedAR = Nothing

            ThisTaxRateNdx = -999
            TaxRateNdx = 0
        End If
        Return True
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check TaxRate Bounds Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Return False
    End Function
    ''' <summary>
    ''' Returns the last dot-separated part of the runtime type name, so an
    ''' Intuit.Ipp.Data.RefundReceipt instance gives "RefundReceipt"; Nothing gives an empty string.
    ''' </summary>
    Public Shared Function GetQBTypeStr(ByVal pObj As Object) As String
        GetQBTypeStr = ""
        Dim myTypeStrs() As String = Nothing
        If pObj IsNot Nothing Then
            GetQBTypeStr = pObj.GetType.ToString
            myTypeStrs = Split(GetQBTypeStr, ".")
            If myTypeStrs.Length > 0 Then GetQBTypeStr = myTypeStrs.Last
        End If
        Return GetQBTypeStr
    End Function


    ''' <summary>
    ''' Returns refund receipts matching pId or pDocNum, or up to 1000 receipts when both are empty,
    ''' with pId taking precedence when both are given. pOutCollection receives the raw query result
    ''' on the unfiltered and DocNumber paths and stays Nothing on the Id path.
    ''' </summary>
    Public Shared Function QBAPIRefundReceiptQuerySub(Optional ByVal pName As String = Nothing _
                                        , Optional ByVal pId As String = Nothing _
                                        , Optional ByVal pDocNum As String = Nothing _
                                        , Optional ByVal pTxnDateFrom As String = Nothing _
                                        , Optional ByVal pTxnDateTo As String = Nothing _
                                        , Optional ByVal pModDateFrom As String = Nothing _
                                        , Optional ByVal pModTimeFrom As String = Nothing _
                                        , Optional ByVal pModDateTo As String = Nothing _
                                        , Optional ByVal pModTimeTo As String = Nothing _
                                        , Optional ByRef pOutCollection As Object = Nothing _
                                        , Optional ByRef pOutReason As String = "") As List(Of RefundReceipt)
        Dim myId As String = pId
        Dim aQuery As String = Nothing
        Dim myCustomer As String = Nothing
        Dim aRetc As List(Of RefundReceipt) = New List(Of RefundReceipt)
        Dim aRet As RefundReceipt
        On Error GoTo ErrHand
        ' Outputs are cleared first so a caller never sees values left from an earlier call.
        pOutReason = ""
        pOutCollection = Nothing
        ' The query service relies on the shared theContext being set up before this call.
        Dim aQbase As Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.RefundReceipt) = New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.RefundReceipt)(theContext)
        Dim myCompanyVersion As Object = Nothing
        Dim myCount As Object = Nothing
        ' Nothing and "" compare equal here, so omitted Id and DocNumber both lead to this
        ' unfiltered path, which returns without writing the debug log at the end.
        If pId = "" AndAlso pDocNum = "" Then
            ' SELECT * from Bill  Where DocNumber = "1035"   Select * from Bill Where MetaData.LastUpdatedTime > '2014-03-04T13:00:43-0800' Startposition 1 MaxResults 2

            aQuery = "SELECT * FROM RefundReceipt  MaxResults 1000 "
            ' Each receipt found is copied into the typed list, and B ends up True whenever at
            ' least one receipt came back.
            pOutCollection = aQbase.ExecuteIdsQuery(aQuery)
            If pOutCollection IsNot Nothing Then
                For Each aRet In pOutCollection
                    If aRet.CustomerRef IsNot Nothing Then myCustomer = aRet.CustomerRef.name
                    B = True
                    aRetc.Add(aRet)
                Next
            End If
            Return aRetc
        End If
        ' Single quotes in the Id are escaped with a backslash before it goes inside the quoted
        ' query literal; the query itself runs further down.
        If pId <> "" Then
            ' SELECT * from Bill  Where Id = "17"   MaxResults 2
            aQuery = "SELECT * FROM RefundReceipt WHERE Id = '" & pId.Replace("'", "\'") & "' MaxResults 2 "
        Else
            ' A DocNumber can match several receipts, so this path allows up to 1000 results and
            ' returns as soon as they are copied.
            If pDocNum <> "" Then
                ' SELECT * from Bill  Where DocNumber = "1035"   MaxResults 2 
                aQuery = "SELECT * FROM RefundReceipt WHERE DocNumber = '" & pDocNum.Replace("'", "\'") & "'  MaxResults 1000 "
                pOutCollection = aQbase.ExecuteIdsQuery(aQuery)
                If pOutCollection IsNot Nothing Then
                    For Each aRet In pOutCollection
                        If aRet.CustomerRef IsNot Nothing Then myCustomer = aRet.CustomerRef.name
                        B = True
                        aRetc.Add(aRet)
                    Next
                End If
                Return aRetc
            Else
                If Not String.IsNullOrEmpty(pTxnDateFrom) OrElse Not String.IsNullOrEmpty(pTxnDateTo) Then
                Else
                    If Not String.IsNullOrEmpty(pModDateFrom) OrElse Not String.IsNullOrEmpty(pModDateTo) OrElse Not String.IsNullOrEmpty(pModTimeFrom) OrElse Not String.IsNullOrEmpty(pModTimeTo) Then
                    Else
                        If pName = "" AndAlso pId = "" AndAlso pDocNum = "" Then
                            aQuery = "SELECT * FROM RefundReceipt  MaxResults 1000 "
                            pOutCollection = aQbase.ExecuteIdsQuery(aQuery)
                        End If
                    End If
                End If
            End If
        End If

        ' The Id path keeps only the first result, so the list holds one receipt or none.
        If pId <> "" Then
            aRet = aQbase.ExecuteIdsQuery(aQuery).FirstOrDefault
            If aRet IsNot Nothing Then
                aRetc.Add(aRet)
            End If
        End If
        ' The log text carries the result count and the query that was run, which on this path is
        ' the Id query.
        myCustomer = " Nothing " & aQuery
        If aRetc IsNot Nothing Then myCustomer = " Cnt=" & aRetc.Count & " " & aQuery
        fnDebug("AB API Refund Receipt Query Sub Exit " & myCustomer & " " & pOutReason & myCustomer, 5, False, True, True, False, False)
        Return aRetc
' pOutReason gets the error code and text. Under MyTesting the debugger stops with L at 0, and
' setting L there chooses to retry the failing statement (0), return the receipts gathered so far
' (1) or continue after it (2).
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "AB API Refund Receipt Query Sub Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then
                Resume
            End If
            If L = 1 Then
                QBAPIRefundReceiptQuerySub = aRetc
            Else
                If L = 2 Then
                    Resume Next
                End If
            End If
        End If
        ' Outside testing the function's own result variable is still Nothing here, so callers get
        ' Nothing rather than an empty list and should check pOutReason.
        Return QBAPIRefundReceiptQuerySub
    End Function

End Class
