' Updates a customer through the Intuit IPP data service, queries vendors with optional Id, name
' and date filters and paging, and records class and department objects into shared parallel
' arrays and keyed collections. The customer update relies on the shared service context and the
' customer common-fill routine, then writes the new sync token back into the cached customer
' arrays. The vendor query builds a query string, runs it page by page and gathers every vendor
' into one list. The two array routines put each object's name, full name, Id and sync token at
' the current index of their arrays and then advance that index. Every routine reports failure
' through a ByRef reason string and logs through fnDebug at level 5. Option Compare Text makes the
' = and <> string tests here case-insensitive.
Option Compare Text
Imports System.Web
Imports System.Xml
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.LinqExtender
Imports OAuthBase
Imports BRIRORO.CommonStubNew
Imports System.Math

Imports System.Linq ' for sort AR

Partial Public Class QBAPIV3Cl

#Region "Customer Sub"
    ''' <summary>
    ''' Sends a change to one customer and returns True only when the service hands back an updated
    ''' object. The caller either passes a customer object or, when the object is Nothing, must give
    ''' both pId and pSyncToken. The optional fields are handed to the common add/mod routine, which
    ''' fills the object before the update is sent. pOutCustomer and pOutIsProject are reset on
    ''' entry, so on failure they stay Nothing and False.
    ''' </summary>
    Public Shared Function QBAPICustomerModSub(ByRef pOutCustomer As Intuit.Ipp.Data.Customer,
                                               ByVal pCustomer As Intuit.Ipp.Data.Customer,
                                               Optional ByVal pName As String = "",
                                               Optional ByVal pLName As String = Nothing,
                                               Optional ByVal pFName As String = Nothing,
                                               Optional ByVal pMName As String = Nothing,
                                               Optional ByVal pTitle As String = "",
                                               Optional ByVal pSuffix As String = "",
                                               Optional ByVal pCompany As String = Nothing,
                                               Optional ByVal pParent As String = Nothing,
                                               Optional ByVal pParentId As String = Nothing,
                                               Optional ByVal pPhone As String = Nothing,
                                               Optional ByVal pPhoneAlt As String = Nothing,
                                               Optional ByVal pPhoneMobile As String = Nothing,
                                               Optional ByVal pFax As String = Nothing,
                                               Optional ByVal pBAddrAR() As String = Nothing,
                                               Optional ByVal pSAddrAR() As String = Nothing,
                                               Optional ByVal pEmail As String = Nothing,
                                               Optional ByVal pWeb As String = Nothing,
                                               Optional ByVal pActive As String = Nothing,
                                               Optional ByVal pContact As String = Nothing,
                                               Optional ByVal pContactAlt As String = Nothing,
                                               Optional ByVal pTaxCode As String = Nothing,
                                               Optional ByVal pTaxCodeId As String = Nothing,
                                               Optional ByVal pIsTaxableStr As String = "",
                                               Optional ByVal pNotes As String = Nothing,
                                               Optional ByVal pIsJob As Boolean = False,
                                               Optional ByVal pBillWithParent As Boolean = False,
                                               Optional ByVal pPaymentMethod As String = Nothing,
                                               Optional ByVal pPaymentMethodId As String = Nothing,
                                               Optional ByVal pTerms As String = Nothing,
                                               Optional ByVal pTermsId As String = Nothing,
                                               Optional ByVal pDeliveryMethod As String = Nothing,
                                               Optional ByVal pResaleNum As String = Nothing,
                                               Optional ByVal pAccntNo As String = Nothing,
                                               Optional ByVal pSparse As Boolean = True,
                                               Optional ByVal pRep As String = "",
                                               Optional ByVal pId As String = "",
                                               Optional ByVal pSyncToken As String = "",
                                               Optional ByVal pOutSyncToken As String = "",
                                               Optional ByVal pDisplayName As String = "",
                                               Optional ByRef pOutIsProject As Boolean = False,
                                               Optional ByRef pOutReason As String = "") As Boolean
        Dim Ndx As Integer = 0
        Dim RetBool As Boolean = False
        Dim HKDataService As Intuit.Ipp.DataService.DataService = Nothing
        Dim HKContext As Intuit.Ipp.Core.ServiceContext = Nothing
        Dim HKOutStr1 As String = ""
        Dim HKOutStr2 As String = ""
        Dim HKOutStr3 As String = ""
        Dim HKOutStr4 As String = ""
        Dim HKOutStr5 As String = ""
        pOutCustomer = Nothing
        pOutIsProject = False
        ' Only when no shared context exists yet is the housekeeper run, and a failed housekeeper
        ' ends the call with False before anything is logged. Its five output strings, context and
        ' data service are held only in locals here.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(HKOutStr1, HKOutStr2, HKOutStr3, HKOutStr4, HKOutStr5, HKContext, HKDataService, False, Nothing, pOutReason) Then Return RetBool
        End If
        If pCustomer IsNot Nothing Then
            ' sparse and sparseSpecified both follow pSparse. A non-empty sync token then forces
            ' sparse to True, while sparseSpecified keeps the caller's value, so pSparse=False
            ' with a token gives sparse=True and sparseSpecified=False.
            pCustomer.sparse = pSparse
            pCustomer.sparseSpecified = pSparse
            If pSyncToken <> "" Then pCustomer.sparse = True
        End If
        If pCustomer Is Nothing Then
            ' Without an object, both an Id and a sync token are required. If either is blank,
            ' control jumps to the exit log and the call returns False.
            If pId = "" OrElse pSyncToken = "" Then
                pOutReason = "Not object and ID or SyncToken is blank "
                GoTo L0
            End If
        End If
        ' The common routine is shared with the add path, and the literals after pAccntNo are
        ' fixed settings for a modify call. On failure its reason gets a prefix and the call
        ' returns at once, so this path skips the exit log at L0.
        If Not QBAPICustomerAddModCommonSub(pCustomer, pName, pLName, pFName, pMName, pTitle, pSuffix, pDisplayName, False,
                                            pCompany, pParent, pParentId, Nothing, pPhone, pPhoneAlt, pPhoneMobile, pFax,
                                            pBAddrAR, pSAddrAR, pEmail, pWeb, pActive, pContact, pContactAlt, pTaxCode, pTaxCodeId,
                                            pIsTaxableStr, pNotes, pIsJob, pBillWithParent, pPaymentMethod, pPaymentMethodId,
                                            pTerms, pTermsId, pDeliveryMethod, pResaleNum, pAccntNo, "", "", True, "", "", "",
                                            True, Nothing, 9, pOutReason) Then
            pOutReason = " Add / Mod Common Failed " & pOutReason
            Return RetBool
        End If
        Try
            ' The returned object carries the service's new SyncToken, which differs from the one
            ' that was sent.
            pOutCustomer = TheDataService.Update(Of Intuit.Ipp.Data.Customer)(pCustomer)
            RetBool = pOutCustomer IsNot Nothing
            If RetBool Then
                ' Looks up the customer's slot in the cached arrays by Id and stores the new token
                ' there. The next update of the same customer then sends a current token, which
                ' the service requires for its concurrency check. A result of -1 means the
                ' customer is not cached, and nothing is stored.
                Ndx = GetCustomerNdx("", False, False, pCustomer.Id, False, "", "", Nothing, "", "", False, "", pOutIsProject, pOutReason)
                If Ndx > -1 Then CustomerSyncTokenAR(Ndx) = pOutCustomer.SyncToken
            End If
        Catch ex As Exception
            pOutReason = "AB API Customer Mod Sub Err=" & ex.Message
            ' Service errors often arrive wrapped, so the inner exception is tested for an
            ' IdsException that carries the detailed inner errors.
            Dim IdsEx As IdsException = TryCast(ex.InnerException, IdsException)
            If MyTesting Then
                L = 0
                Stop
            End If
            ' When inner errors exist, the reason is replaced by the IdsException message, and the
            ' outer message built just above is dropped.
            If IdsEx IsNot Nothing AndAlso IdsEx.InnerExceptions IsNot Nothing AndAlso IdsEx.InnerExceptions.Count > 0 Then pOutReason = vbCrLf & IdsEx.Message
            If pCustomer IsNot Nothing Then
                ' Appends the serialized request object so that the logged reason shows exactly
                ' what was sent.
                pOutReason &= vbCrLf & "XML=" & vbCrLf & XmlSerializeObj2String(pCustomer, "", "")
            End If
        End Try
L0:
        ' Reached after a completed update attempt, whether it succeeded or failed, and after the
        ' missing Id or SyncToken check.
        Dim LogStr As String = "AB API Customer Mod Sub Exit " & RetBool & " " & pOutReason & " Name=" & pName
        fnDebug(LogStr, 5, False, True, True, False, False)
        Return RetBool
    End Function
#End Region ' \Customer Sub

#Region "Vendor Sub"
    ''' <summary>
    ''' Returns a list of vendors that match an Id, an exact DisplayName, or all vendors, optionally
    ''' narrowed by create and last-updated time ranges. The returned list is never Nothing. When
    ''' exactly one vendor is found it also goes out through pOutRetObj, and pOutID and pOutName
    ''' carry the Id and DisplayName of the last vendor read.
    ''' </summary>
    Public Shared Function QBAPIVendorQuerySub(ByVal pName As String,
                                               Optional ByVal pId As String = Nothing,
                                               Optional ByVal pDateTimeCreateFromStr As String = "",
                                               Optional ByVal pDateTimeCreateToStr As String = "",
                                               Optional ByVal pDateTimeLastUpdatedFromStr As String = "",
                                               Optional ByVal pDateTimeLastUpdatedToStr As String = "",
                                                Optional ByRef pOutName As String = "",
                                               Optional ByRef pOutID As String = "",
                                               Optional ByRef pOutRetObj As Intuit.Ipp.Data.Vendor = Nothing,
                                               Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Vendor)
        Dim TempStr As String = pId
        Dim SqlStr As String = Nothing
        Dim OutStr As String = ""
        Dim RetStr As String = ""
        Dim LogStr As String = ""
        Dim RetCnt As Integer
        Dim RetAR As New List(Of Intuit.Ipp.Data.Vendor)
        ' The page size comes from QBOGetLimit. A single Id or name lookup lowers it to "1".
        Dim ReturnLimit As String = QBOGetLimit
        Dim QBOQueryService = New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Vendor)(theContext)
        Dim entities = Nothing
        Dim RetEntityModel = Nothing
        ' Paging with STARTPOSITION is used only when both Id and name are blank, that is, when
        ' reading every vendor.
        Dim ReadThemAllFlag As Boolean = pName = "" AndAlso pId = ""
        Dim AndStr As String
        pOutReason = "" ' We want to see reason AB API level because reason could be no Accts Exists
        pOutID = ""
        pOutName = ""
        pOutRetObj = Nothing
        AndStr = " WHERE "
        If pName = "" And pId = "" Then
            If ThisIsAWebApp Then SqlStr = "SELECT * FROM Vendor "
        End If
        ' Id takes precedence over name. With pId="5" and pName="Acme" the query is WHERE Id = '5'
        ' and the name is ignored. EscapeQBOFld is applied to both values before they go inside
        ' the quoted literals.
        If pId <> "" Then
            SqlStr = "SELECT * FROM Vendor WHERE Id = '" & EscapeQBOFld(pId) & "' " : ReturnLimit = "1" : AndStr = " AND "
        ElseIf pName <> "" Then
            SqlStr = "SELECT * FROM Vendor WHERE DisplayName = '" & EscapeQBOFld(pName) & "' " : AndStr = " AND " : ReturnLimit = "1"
        Else
            SqlStr = "SELECT * FROM Vendor "
        End If

        ' DT1 is shared state reused by all four date filters. A date that does not parse jumps to
        ' L2, which returns an empty list with the reason set. The formatted time has its space
        ' replaced by T so that the query gets a yyyy-MM-ddTHH:mm:ss value. After the first
        ' clause, AndStr joins any further filters with AND.
        If pDateTimeCreateFromStr <> "" Then
            If Not DateTime.TryParse(pDateTimeCreateFromStr, DT1) Then pOutReason = "Invalid Date Time Create From " & pDateTimeCreateFromStr : GoTo L2
            ' " SELECT * from Payment where Metadata.LastUpdatedTime > 'Sep 1, 2011 11:03:02 PM'
            SqlStr &= AndStr & " MetaData.CreateTime >= '" & Replace(Format(DT1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' " : AndStr = " AND "
        End If
        If pDateTimeCreateToStr <> "" Then
            If Not DateTime.TryParse(pDateTimeCreateToStr, DT1) Then pOutReason = "Invalid Date Time Create To " & pDateTimeCreateToStr : GoTo L2
            ' " SELECT * from Payment where Metadata.LastUpdatedTime > 'Sep 1, 2011 11:03:02 PM'
            SqlStr &= AndStr & " MetaData.CreateTime <= '" & Replace(Format(DT1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' " : AndStr = " AND "
        End If
        If pDateTimeLastUpdatedFromStr <> "" Then
            If Not DateTime.TryParse(pDateTimeLastUpdatedFromStr, DT1) Then pOutReason = "Invalid Date Time LastUpdatedTime From " & pDateTimeLastUpdatedFromStr : GoTo L2
            ' " SELECT * from Payment where Metadata.LastUpdatedTime > 'Sep 1, 2011 11:03:02 PM'
            SqlStr &= AndStr & " MetaData.LastUpdatedTime >= '" & Replace(Format(DT1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' " : AndStr = " And "
        End If
        If pDateTimeLastUpdatedToStr <> "" Then
            If Not DateTime.TryParse(pDateTimeLastUpdatedToStr, DT1) Then pOutReason = "Invalid Date Time LastUpdatedTime To " & pDateTimeLastUpdatedToStr : GoTo L2
            ' " SELECT * from Payment where Metadata.LastUpdatedTime > 'Sep 1, 2011 11:03:02 PM'
            SqlStr &= AndStr & " MetaData.LastUpdatedTime <= '" & Replace(Format(DT1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' " : AndStr = " And "
        End If
        ' An empty limit leaves out both STARTPOSITION and MaxResults. In that case only one query
        ' runs, because no placeholder exists.
        If ReturnLimit <> "" Then
            If ReadThemAllFlag Then SqlStr &= " STARTPOSITION %start% "
            SqlStr &= " MaxResults " & ReturnLimit & " "
        End If
        ' Val turns the limit text into the page size used to compute start positions. For
        ' example, "1000" becomes 1000.
        Dim LimitCnt As Integer = Val(ReturnLimit)
        Dim CntTmp As Integer
        Dim ExH As IdsException
        For CntTmp = 0 To 99999
            ' Each pass moves the start position by one page. With LimitCnt = 1000, passes 0, 1
            ' and 2 start at 1, 1001 and 2001. Without the placeholder, Replace leaves the text
            ' unchanged.
            OutStr = SqlStr.Replace("%start%", Format(CntTmp * LimitCnt + 1, "0"))
            ' ExH is typed IdsException, so only service exceptions are caught here. Such an error
            ' ends the loop, and the vendors gathered from earlier pages are still returned along
            ' with the reason.
            Try
                entities = QBOQueryService.ExecuteIdsQuery(OutStr)
            Catch ExH
                pOutReason = "AB API Vendor Query Sub err=" & ExH.Message.ToString & " sql=" & OutStr & " "
                If ExH.InnerException IsNot Nothing Then pOutReason &= ExH.InnerException.Message
                GoTo L2
            End Try
            ' entities is late-bound, so count and the For Each depend on the runtime result type.
            ' An empty or missing page ends the paging loop.
            If entities IsNot Nothing AndAlso entities.count > 0 Then
                For Each RetObj As Intuit.Ipp.Data.Vendor In entities
                    RetAR.Add(RetObj)
                    If RetAR.Count >= 39 Then
                        RetCnt = RetCnt
                    End If
                    ' These are overwritten on each vendor, so after several vendors they hold the
                    ' last one read.
                    pOutID = RetObj.Id
                    pOutName = RetObj.DisplayName
                Next
            Else
                Exit For
            End If
            ' Queries without the placeholder (Id, name or unlimited) run only once.
            If Not SqlStr.Contains("%start%") Then Exit For
        Next CntTmp
        If RetAR.Count = 1 Then pOutRetObj = RetAR.Item(0)
L2:
        RetStr = "Return Is Nothing"
        ' Logs the count on every exit path, including the date-parse and query-error jumps.
        If RetAR IsNot Nothing Then RetStr = "Count=" & RetAR.Count
        LogStr = "AB API Vendor Query Sub Exit " & RetStr & " " & pOutReason & " Name=" & pName & " id=" & pId & " OutName=" & pOutName & " Outid=" & pOutID
        fnDebug(LogStr, 5, False, True, True, False, False)
        Return RetAR
    End Function
#End Region ' \Vendor
#Region "Add To Array From Obj"
    ''' <summary>
    ''' Adds one class to the shared class arrays and collection, keyed by its upper-cased fully
    ''' qualified name. If the name is already present, only its sync token is refreshed and the
    ''' call still returns True. pConfirm is not read here. Errors go to the handler at L1.
    ''' </summary>
    Public Shared Function AddToClassArrayFromObj(ByVal pClass As Intuit.Ipp.Data.Class,
                                                  Optional ByVal pConfirm As Boolean = True,
                                                  Optional ByRef pOutReason As String = "") As Boolean

        Dim Ndx2 As Integer, LogStr As String = ""
        Dim NewFullnameVar As String

        On Error GoTo L1
        Dim RetBool As Boolean = False
        Dim InitClassLimit As Integer = 50
        Dim IncrementClassByAmountWhenFull As Integer = 20
        Dim ClassMaxLimit As Integer = 38
        Dim ReDimTooMask As Boolean = False
        ' The bounds helper receives the initial, increment and maximum sizes before any array
        ' slot at ClassNdx is written.
        CheckClassBounds(RetBool, InitClassLimit, IncrementClassByAmountWhenFull, ClassMaxLimit, ReDimTooMask, False)
        ' Upper-casing is needed because Array.IndexOf uses an ordinal match, so the stored full
        ' names must share one case.
        NewFullnameVar = pClass.FullyQualifiedName.ToUpper

        If ClassCollection Is Nothing Then
            ClassCollection = New Collection
        End If
        Ndx2 = Array.IndexOf(ClassFNAR, NewFullnameVar)
        If Ndx2 > -1 Then ' Already In array
            pOutReason = "Already In Array " & NewFullnameVar & " "
            ' A class already cached keeps its slot, and only the sync token is updated so that
            ' later updates send a current token.
            ClassSyncTokenAR(Ndx2) = pClass.SyncToken
            RetBool = True
            GoTo L0
        End If
        If ClassNdx < 0 Then
        End If

        ClassNameAR(ClassNdx) = pClass.Name.ToUpper
        ClassFNAR(ClassNdx) = NewFullnameVar
        ClassIDAR(ClassNdx) = pClass.Id
        ClassSyncTokenAR(ClassNdx) = pClass.SyncToken
        ' The full name is the collection key, and Contains tests keys. A key already in the
        ' collection only adds text to the reason, while the array slot is still filled and
        ' counted.
        If Not ClassCollection.Contains(ClassFNAR(ClassNdx)) Then
            ClassCollection.Add(ClassCollection, ClassFNAR(ClassNdx))
        Else
            pOutReason &= "Class already In collection " & NewFullnameVar
        End If
        ' Advancing the index after filling the slot keeps ClassNdx equal to the number of filled
        ' entries.
        ClassNdx += 1 : RetBool = True
L0:
        ' Logs only on failure or when a reason was set, such as an existing entry, so normal adds
        ' stay quiet.
        If RetBool = False OrElse pOutReason <> "" Then
            LogStr = "Add Class 2 Array From Obj Exit " & RetBool & " " & pOutReason
            fnDebug(LogStr, 5, False, True, True, False, False)
        End If
        Return RetBool


L1:
        ' Captures the error and, in testing mode, stops in the debugger. There L chooses to retry
        ' the failing line, continue after it, or return True. Otherwise the message becomes the
        ' reason and Resume L0 logs it and returns the current RetBool.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Class 2 Array From Obj Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            Select Case L
                Case 0
                    Resume
                Case 1
                    Resume Next
                Case 2
                    Return True
            End Select
        End If
        pOutReason = Msg
        Resume L0

    End Function

    ''' <summary>
    ''' Adds one department to the shared department arrays and collection, keyed by its upper-cased
    ''' full name. Unlike the class routine, it does not search the arrays first. It always writes a
    ''' new slot at DepartmentNdx and advances the index, and a full name already in the collection
    ''' only sets the reason. pConfirm is not read here.
    ''' </summary>
    Public Shared Function AddToDepartmentArrayFromObj(ByVal pDepartment As Intuit.Ipp.Data.Department,
                                                     Optional ByVal pConfirm As Boolean = True,
                                                     Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L1
        Dim LogStr As String = ""
        Dim RetBool As Boolean = False
        Dim InitDepartmentLimit As Integer = 10
        Dim IncrementDepartmentByAmountWhenFull As Integer = 10
        Dim DepartmentMaxLimit As Integer = 38
        Dim ReDimTooMask As Boolean = False
        ' The bounds helper gets the initial, increment and maximum sizes plus LogStr before the
        ' slot at DepartmentNdx is written.
        CheckDepartmentBounds(RetBool, InitDepartmentLimit, IncrementDepartmentByAmountWhenFull, DepartmentMaxLimit, ReDimTooMask, False, LogStr)
        If DepartmentCollection Is Nothing Then
            DepartmentCollection = New Collection
        End If

        DepartmentNameAR(DepartmentNdx) = pDepartment.Name.ToUpper
        DepartmentFNAR(DepartmentNdx) = pDepartment.FullyQualifiedName.ToUpper
        DepartmentIDAR(DepartmentNdx) = pDepartment.Id
        DepartmentSyncTokenAR(DepartmentNdx) = pDepartment.SyncToken
        ' Contains tests the collection's keys, which here are the upper-cased full names.
        If Not DepartmentCollection.Contains(DepartmentFNAR(DepartmentNdx)) Then
            DepartmentCollection.Add(DepartmentCollection, DepartmentFNAR(DepartmentNdx))
        Else
            pOutReason = "Department already In collection " & DepartmentFNAR(DepartmentNdx)
        End If
        DepartmentNdx += 1 : RetBool = True
L0:
        ' Logs only on failure or when the duplicate-key reason was set.
        If RetBool = False OrElse pOutReason <> "" Then
            LogStr = "Add Department 2 Array From Obj Exit " & RetBool & " " & pOutReason
            fnDebug(LogStr, 5, False, True, True, False, False)
        End If
        Return RetBool


L1:
        ' Same handler as the class routine: in testing mode it stops for a debugger choice.
        ' Otherwise it stores the message as the reason and resumes at L0 to log it and return.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Department 2 Array From Obj Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            Select Case L
                Case 0
                    Resume
                Case 1
                    Resume Next
                Case 2
                    Return True
            End Select
        End If
        pOutReason = Msg
        Resume L0

    End Function

#End Region ' \Add To Array From Obj


End Class
