' Vendor lookup, payment-method and class creation, and customer-type listing are handled here in
' the partial QBCommonCL class. Each method hands the service request to QBAPIV3Cl or aQB and then
' reshapes the result into the caller's ByRef outputs. VendorQuerySub carries most of the logic:
' it builds modification-range strings and calls the vendor query. It then copies each returned
' Vendor into a Collection, a name array, a list of VendorStruct records and the last-seen id and
' sync token. Errors are recorded in the shared Ern and Erd fields and reported through
' DoErrorsNoReturn or DoErrorsNoReturnStd. Option Compare Text makes string comparisons such as
' pName = "" case-insensitive throughout.
Option Compare Text
Imports Intuit.Ipp.Data

Partial Public Class QBCommonCL

    ''' <summary>
    ''' Counter shared by the class's methods. ClassAddSub lowers it by one on every exit through
    ''' L0, and its error handler first sets it to -991, so after an error it ends at -992.
    ''' </summary>
    Private ae As Short

    ''' <summary>
    ''' The function name doubles as the result variable, so the result stays at its default False
    ''' unless at least one vendor comes back before any failure. Every ByRef output is reset at
    ''' entry, so a caller reusing variables never sees values left from an earlier call.
    ''' </summary>
    Public Function VendorQuerySub(Optional ByVal pName As String = "", Optional ByVal pMatchCriterion As Object = "", Optional ByVal pListID As String = "", Optional ByVal pActive As Object = 1, Optional ByRef pCol As Collection = Nothing, Optional ByRef pAR() As String = Nothing, Optional ByVal pUseIteration As Boolean = True, Optional ByVal pIterationMax As Integer = 100, Optional ByVal pFromModDate As String = "", Optional ByVal pFromModTime As String = "", Optional ByVal pToModDate As String = "", Optional ByVal pToModTime As String = "", Optional ByRef pOutRetObj As Intuit.Ipp.Data.Vendor = Nothing, Optional ByRef pOutListID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pAddToArAndCollection As Boolean = False, Optional pClearCol As Boolean = True, Optional ByVal pDateTimeCreateFromStr As String = "", Optional pDateTimeCreateToStr As String = "", Optional ByRef pOutVendorStructureLO As List(Of VendorStruct) = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim pVendor As String = ""
        Dim vLocalIOCount As Integer = 0 'ok to comment out
        Dim vLocalIOCount2 As Integer = 0 'ok to comment out
        Dim vLocalIOCount3 As Integer = 0 'ok to comment out
        Dim vLocalQBOEIOCount As Integer = 0 'ok to comment out 
        Dim vLocalQBOEIOCount2 As Integer = 0 'ok to comment out 

        Dim GotOne As Boolean
        Dim vCaption As String

        Dim vOutIteration As Integer
        Dim vARIndex As Integer
        Dim RetCnt As Integer = 0
        '
        pOutReason = ""
        pOutEditSequence = ""
        pOutListID = ""
        pOutRetObj = Nothing
        pOutVendorStructureLO = New List(Of VendorStruct)
        Try
            fnDebug("Vendor Query Sub Entered" & pName, 5, False, True, True, False, False)
            WhereAt = "VQS INIT"

            GotOne = False
            ' GotOne becomes True only for an iterated query that is not DoingQBOE, has a nonzero
            ' maximum, and has neither name nor ListID. The assignment further down sets it back
            ' to False before the loop reads it.
            If pUseIteration Then If DoingQBOE = False Then If pIterationMax <> 0 Then If pName = "" Then If pListID = "" Then GotOne = True
            ' A new collection is created only when the caller passed none. A passed collection is
            ' emptied unless pClearCol is False, in which case the vendors are appended to what it
            ' already holds.
            If pCol Is Nothing OrElse pClearCol Then
                If Not pCol Is Nothing Then
                    pCol.Clear()
                Else
                    pCol = New Collection
                End If
            End If

            ' ReDim without Preserve discards whatever array the caller passed and leaves a single
            ' empty slot; it is resized again once results arrive.
            ReDim pAR(0)

            QBOpen("", True, False, "", False, True, "XML", "")
            ' VendorQuery takes Id when pListID is given. Otherwise it takes FullyQualifiedName
            ' from pName, but only when pMatchCriterion has zero length, as with its default "".
            VendorQuery = New Intuit.Ipp.Data.Vendor
            If pListID <> "" Then
                VendorQuery.Id = pListID
            ElseIf pName <> "" Then
                If Len(pMatchCriterion) > 0 Then
                Else
                    VendorQuery.FullyQualifiedName = pName
                End If
            End If

            ' With GotOne False, both Exit Do checks inside the loop fire after the first pass, so
            ' the vendor query runs once per call.
            GotOne = False

            pVendor = ""
            vOutIteration = 1
            Do Until vOutIteration = 0

                ' Each range value is the date, a space, then the time. With a from-date and no
                ' from-time, the value is the date followed by a trailing space. With no
                ' from-date, it stays "".
                Dim pFromDateTimeToModDateStr As String = ""
                Dim pFromTimeToModTimeStr As String = ""
                Dim pTimeToModTimeToModTimeStr As String = ""
                If pFromModDate <> "" Then
                    If pFromModTime <> "" Then pTimeToModTimeToModTimeStr = "T" & pFromModTime

                    pFromDateTimeToModDateStr = pFromModDate & " " & pFromModTime
                End If

                pFromTimeToModTimeStr = ""
                pTimeToModTimeToModTimeStr = ""
                If pToModDate <> "" Then
                    If pToModTime <> "" Then pTimeToModTimeToModTimeStr = "T" & pToModTime
                    ' The value is the date, a space, then the time, which the query reads as one
                    ' date and time. With an empty time it is the date alone.
                    pFromTimeToModTimeStr = pToModDate & " " & pToModTime
                End If

                ' Only the created range and the from and to modification strings built above are
                ' passed as filters here; pActive and pMatchCriterion are not forwarded.
                VendorRetList = QBAPIV3Cl.QBAPIVendorQuerySub(pName, pListID, pDateTimeCreateFromStr, pDateTimeCreateToStr, pFromDateTimeToModDateStr, pFromTimeToModTimeStr, "", "", Nothing, pOutReason)
                If Not VendorRetList Is Nothing AndAlso VendorRetList.Count > 0 Then
                    ' The array gets Count+1 slots and is filled from vARIndex 0, so the last slot
                    ' stays Nothing. For example, three vendors give pAR(0) to pAR(3), with pAR(3)
                    ' empty.
                    ReDim pAR(VendorRetList.Count)
                    For Each VendorRet In VendorRetList
                        RetCnt = RetCnt + 1

                        VendorQuerySub = True

                        ' The array label prefers CompanyName, then FullyQualifiedName, then
                        ' DisplayName. A vendor with company "X" and display name "Y" is stored as
                        ' "X".
                        If Not VendorRet.FullyQualifiedName Is Nothing Then
                            pVendor = VendorRet.FullyQualifiedName
                        Else
                            pVendor = VendorRet.DisplayName
                        End If
                        If Not VendorRet.CompanyName Is Nothing Then
                            pVendor = VendorRet.CompanyName
                        End If
                        pCol.Add(VendorRet)
                        pAR(vARIndex) = pVendor
                        vARIndex += 1
                        ' These single-value outputs are overwritten for every vendor, so after a
                        ' multi-vendor result they describe the last one returned.
                        pOutListID = VendorRet.Id
                        pOutEditSequence = VendorRet.SyncToken
                        pOutRetObj = VendorRet

                        ' When pAddToArAndCollection is set, the vendor is also passed to
                        ' AddVendorToArray. If that returns False while RetB equals vbCancel,
                        ' control jumps to SkipTheRest, dropping this vendor's VendorStruct and
                        ' all vendors after it.
                        If pAddToArAndCollection Then


                            If QBAPIV3Cl.AddVendorToArray(VendorRet, True, True, -3, pOutReason) Then

                            ElseIf RetB = vbCancel Then
                                GoTo SkipTheRest
                            End If


                        End If

                        ' Each vendor is copied in its own Try. A failure on one record is
                        ' recorded in Ern and Erd, and that record is left out of
                        ' pOutVendorStructureLO while the rest continue.
                        Try
                            Dim wVendor As VendorStruct = Nothing
                            wVendor = New VendorStruct
                            wVendor._Id = VendorRet.Id
                            wVendor._Name = VendorRet.DisplayName
                            wVendor._SyncToken = VendorRet.SyncToken

                            wVendor._NameCompany = VendorRet.CompanyName
                            wVendor._NameContact = VendorRet.ContactName
                            wVendor._NameGiven = VendorRet.GivenName
                            wVendor._NameFamily = VendorRet.FamilyName

                            wVendor._PhoneBusiness = VendorRet.BusinessNumber
                            ' Hyphens, parentheses and spaces are removed, so "(555) 123-4567"
                            ' becomes "5551234567". The same rule is applied to the primary and
                            ' alternate phones below.
                            wVendor._PhoneBusiness = Replace(Replace(Replace(Replace(wVendor._PhoneBusiness, "-", ""), "(", ""), ")", ""), " ", "")
                            ' The primary phone has its own Try, so a failure there only sets Ern
                            ' and Erd, and the record still receives its remaining fields.
                            Try
                                If Not VendorRet.PrimaryPhone Is Nothing Then
                                    wVendor._PhonePrimary = VendorRet.PrimaryPhone.FreeFormNumber
                                    wVendor._PhonePrimary = Replace(Replace(Replace(Replace(wVendor._PhonePrimary, "-", ""), "(", ""), ")", ""), " ", "")

                                End If

                            Catch ex As Exception
                                Ern = Err.Number : Erd = ex.Message
                            End Try

                            wVendor._NameOnCheck = VendorRet.PrintOnCheckName
                            ' Active, Balance and the two timestamps are copied only when their
                            ' Specified flag is set; otherwise the struct keeps its default for
                            ' that field.
                            If VendorRet.ActiveSpecified Then
                                wVendor._Active = VendorRet.Active
                            End If
                            If Not VendorRet.AlternatePhone Is Nothing Then
                                wVendor._PhoneAlternative = VendorRet.AlternatePhone.FreeFormNumber
                                wVendor._PhoneAlternative = Replace(Replace(Replace(Replace(wVendor._PhoneAlternative, "-", ""), "(", ""), ")", ""), " ", "")

                            End If
                            If Not VendorRet.APAccountRef Is Nothing Then
                                wVendor._AccntName = VendorRet.APAccountRef.name
                                wVendor._AccntId = VendorRet.APAccountRef.Value
                            End If

                            If VendorRet.BalanceSpecified Then wVendor._Balance = VendorRet.Balance
                            If VendorRet.MetaData.CreateTimeSpecified Then wVendor._DTCreated = VendorRet.MetaData.CreateTime
                            If VendorRet.MetaData.LastChangedInQBSpecified Then wVendor._DTUpdated = VendorRet.MetaData.LastChangedInQB
                            pOutVendorStructureLO.Add(wVendor)
                        Catch ex As Exception
                            Ern = Err.Number : Erd = ex.Message
                        End Try


                    Next


                    If GotOne = False Then Exit Do

                Else
                    ' An empty or Nothing result is only logged; the result stays False and every
                    ' output keeps its reset value.
                    fnDebug("Vendor Query Sub nothing from QuickBooks", 5, False, True, True, False, False)
                End If

                If GotOne = False Then Exit Do
            Loop

        Catch ex As Exception
            ' The catch builds pOutReason from the error number, the message and any inner
            ' message, then reports it. Execution then falls through to SkipTheRest, so the
            ' function still logs and returns whatever result was set before the failure.
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Vendor Query Sub sub Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If

            Dim vstrStack As String = Right(ex.StackTrace, 20)
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try


        '************************
SkipTheRest:
        ' SkipTheRest is reached both normally and through the GoTo. The log shows RetCnt, which
        ' counts every vendor returned, next to the VendorStruct count, which leaves out records
        ' whose copy failed.
        vCaption = "none"
        If Not pOutVendorStructureLO Is Nothing Then vCaption = pOutVendorStructureLO.Count
        fnDebug("Vendor Query Sub sub exit " & VendorQuerySub & " " & pOutReason & " Count=" & RetCnt & " VendStructLO Count=" & vCaption, 5, False, True, True, False, False)
        Return VendorQuerySub
    End Function
    Public Function ShipMethodAddSub(ByRef pName As Object, Optional ByRef pReportErr As Object = True, Optional ByRef pOutRetObj As Object = Nothing, Optional ByRef pOutListID As Object = Nothing, Optional ByRef pOutReason As String = "") As Boolean
    End Function
    ''' <summary>
    ''' A blank name skips the call and returns False with the reason "name is blank ". Otherwise
    ''' the result, object, ListID and reason all come from aQB.qbAPIPaymentMethodAddSub. Either way
    ''' the exit is logged.
    ''' </summary>
    Public Function PaymentMethodAddSub(ByRef pName As String, Optional ByRef pReportErr As Boolean = True, Optional ByRef pOutRetObj As Intuit.Ipp.Data.PaymentMethod = Nothing, Optional ByRef pOutListID As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim vReturnCode As Boolean

        pOutReason = ""

        pOutListID = ""
        pOutRetObj = Nothing
        If pName = "" Then
            pOutReason = "name is blank "
        Else
            Dim vStringListID As String = ""
            vReturnCode = aQB.qbAPIPaymentMethodAddSub(pName, pOutRetObj, pOutListID, vStringListID, pOutReason)
        End If
        fnDebug("Payment Method Add Sub Exit " & vReturnCode & " " & pOutReason & " name=" & pName, 5, False, True, True, False, False)
        Return vReturnCode
    End Function

    Public Function TxnDisplayModSub(ByRef pTxnID As Object, ByRef pType As Object, Optional ByRef pReqMsgSet As Object = "", Optional ByRef pResMsgSet As Object = "", Optional ByRef pOutReason As String = "") As Boolean
    End Function
    Public Sub TxnDisplayAddSub(ByRef pType As String, Optional ByRef pReqMsgSet As Object = "", Optional ByRef pResMsgSet As Object = "")
    End Sub
    Public Function ListDisplayModSub(ByRef pListID As Object, ByRef pType As Object, Optional ByRef pReqMsgSet As Object = "", Optional ByRef pResMsgSet As Object = "", Optional ByRef pOutReason As String = "") As Boolean

        ' The function returns False at once, leaving pOutReason and the other arguments
        ' unchanged.
        Exit Function
' Handler block: it records the error in Ern and Erd, turns off trapping with On Error GoTo 0, and
' logs the error. It then copies the message into pOutReason and reports it as a WARNING.
ListDisplayModSubERRORMod:
        Ern = Err.Number : Erd = Err.Description
        Msg = "List Display Mod sub err=" & Ern & " " & Erd
        On Error GoTo 0
        If QBAPIV3Cl.MyTesting Then
            ' With MyTesting on, Stop breaks into the debugger, and continuing runs Resume, which
            ' retries the statement that raised the error.
            Stop : Resume
        End If
        fnDebug("List Display Mod sub err=" & Ern & " " & Erd, 5, False, True, True, False, False)
        If QBAPIV3Cl.MyTesting Then
            Stop : Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
    End Function
    Public Function GetCCInfo(ByRef pOutMM As String, ByRef pOutYY As String, ByRef pOutYYYY As String, Optional ByRef pOutMMYY As String = "", Optional ByRef pOutError As String = "", Optional ByRef pOutReason As String = "") As Boolean
    End Function
    Public Function QBClearAll() As Boolean

        Return True
    End Function
    Public Function CustomerTypeAddSub(ByVal pName As String, Optional ByVal pReportErr As Boolean = True, Optional ByVal pParentName As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim vLocalIOCount As Integer = 0 'ok to comment out
        Dim vLocalIOCount2 As Integer = 0 'ok to comment out
        Dim vLocalIOCount3 As Integer = 0 'ok to comment out
        Dim vLocalQBOEIOCount As Integer = 0 'ok to comment out 
        Dim vLocalQBOEIOCount2 As Integer = 0 'ok to comment out 
        Dim pOutName = ""
        Dim pOutParentName = ""
        Dim pOutFullName = ""
        Dim pNameToAdd = ""
        Dim pNamePart = ""
    End Function
    ''' <summary>
    ''' Only active customer types go into pColl and set the result to True. pOutLO keeps the full
    ''' list returned by the query, inactive ones included, and pOutRet ends as the last element
    ''' examined, active or not.
    ''' </summary>
    Public Function CustomerTypeQuerySub(Optional ByVal pName As String = "", Optional ByVal pListID As String = "", Optional ByVal pActive As ENActiveStatus = ENActiveStatus.asAll, Optional ByRef pColl As Collection = Nothing, Optional ByRef pOutLO As List(Of Intuit.Ipp.Data.CustomerType) = Nothing, Optional ByRef pOutRet As Intuit.Ipp.Data.CustomerType = Nothing, Optional ByRef pOutListID As String = "", Optional ByRef pOutName As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim vLocalIOCount2 As Integer = 0 'ok to comment out
        Dim vLocalIOCount3 As Integer = 0 'ok to comment out
        Dim vLocalQBOEIOCount As Integer = 0 'ok to comment out 
        Dim vLocalQBOEIOCount2 As Integer = 0 'ok to comment out 

        Dim vCount As Integer
        Dim vName As String
        Dim vFullName As String
        pOutReason = ""
        pOutListID = ""
        pOutLO = Nothing
        pOutName = ""

        Try

            CollectionClear(pColl)
            ' The third argument is always True, so the pActive parameter does not reach the
            ' query; filtering on Active happens in the loop below.
            pOutLO = QBAPIV3Cl.QBAPICustomerTypeQuerySub(pName, pListID, True, pOutReason)

            For vCount = 0 To pOutLO.Count - 1
                pOutRet = pOutLO(vCount)
                If pOutRet.Active = True Then
                    CustomerTypeQuerySub = True
                    vName = pOutRet.Name
                    vFullName = pOutRet.FullyQualifiedName
                    pColl.Add(pOutRet)
                End If
            Next

        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Customer Type Query Sub Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason &= " " & ex.InnerException.Message

            End If

            ' The last ten characters of the stack trace are appended to pOutReason before it is
            ' reported as CRITICAL.
            Dim vstrStack As String = Strings.Right(ex.StackTrace, 10)
            Dim ignore As Boolean = True
            pOutReason &= " " & vstrStack
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
        ' No Return statement follows, so the function name's value is returned. It is False when
        ' no active type was found or when an exception came before the first one.
        fnDebug("Customer Type Query Sub Exit " & CustomerTypeQuerySub & " " & pOutReason, 5, False, True, True, False, False)
    End Function
    ''' <summary>
    ''' Uses unstructured error handling. Any error jumps to ClassAddSubErrorHand, which may retry
    ''' the statement, skip past it, or return through L0 after setting ae.
    ''' </summary>
    Public Function ClassAddSub(ByVal pName As String, Optional ByVal pParent As String = "", Optional ByVal pActive As String = "", Optional ByRef pCol As Collection = Nothing, Optional ByRef pOutAR() As String = Nothing, Optional ByRef pOutRetObj As Intuit.Ipp.Data.[Class] = Nothing, Optional ByRef pOutListID As String = Nothing, Optional ByRef pOutEditSequence As String = Nothing, Optional ByRef pOutListOf As List(Of Intuit.Ipp.Data.[Class]) = Nothing, Optional ByRef pFNAR() As String = Nothing, Optional ByRef pNameAR() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim vLocalIOCount As Integer = 0 'ok to comment out
        Dim vLocalIOCount2 As Integer = 0 'ok to comment out
        Dim vLocalIOCount3 As Integer = 0 'ok to comment out
        Dim vLocalQBOEIOCount As Integer = 0 'ok to comment out 
        Dim vLocalQBOEIOCount2 As Integer = 0 'ok to comment out 
        Dim pName2 As String = ""
        Dim pParentName As String = ""
        Dim pFullName As String = ""
        Dim pNameToAdd As String = ""
        Dim pNamePart As String = ""
        Dim pNameSpare As String = ""
        On Error GoTo ClassAddSubErrorHand

        QBOpen("", True, False, "", False, True, "XML", "")
        pOutRetObj = Nothing
        pOutListID = ""
        ' The result, id, sync token and class object all come from QBAPIV3Cl.QBAPIClassAddSub.
        ' Only pName and pParent are forwarded from the inputs; pActive, pCol and the arrays are
        ' not used.
        ClassAddSub = QBAPIV3Cl.QBAPIClassAddSub(pName, pParent, "", pOutListID, pOutEditSequence, pOutRetObj, "", pOutReason)

L0:
        ae -= 1
        Exit Function
ClassAddSubErrorHand:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Class Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAt
        If QBAPIV3Cl.MyTesting Then
            Stop : Resume
        End If
        ' On qbErrNotInVer, no reason or prompt is produced, and the function carries on as if the
        ' failing statement had completed.
        If Err.Number = qbErrNotInVer Then
            Resume Next 'this version of QuickBooks doesn't support the data type or messageset specified in the request
        End If
        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        ' A Cancel answer held in RetB after the prompt sets the status text to a canceled
        ' message. ae is set to the error marker in every case before resuming at L0.
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation Canceled (CAS1231)"
        End If
        ae = -991
        Resume L0
    End Function
    Public Function VendorTypeAddSub(ByVal pName As String, Optional ByVal pReportErr As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
    End Function
    Public Function VendorTypeQuerySub(Optional ByVal pName As String = "", Optional ByVal pListID As String = "", Optional ByRef pActive As ENActiveStatus = ENActiveStatus.asAll, Optional ByRef pColl As Collection = Nothing, Optional ByRef pOutReason As String = "") As Boolean


    End Function
    ''' <summary>
    ''' Trims pClass in place, so the caller's variable loses its outer spaces. It returns True only
    ''' if something is left: "  A " becomes "A" and returns True, while "   " becomes "" and
    ''' returns False.
    ''' </summary>
    Public Function CheckClass(ByRef pClass As String, Optional ByRef pOutReason As String = "") As Boolean
        pClass = Trim(pClass)
        If pClass = "" Then
            CheckClass = False
        Else
            CheckClass = True
        End If
    End Function

End Class
