' Runs Intuit IPP queries for purchases, checks and journal entries, and adds helpers for customer
' addresses, XML serialization and loading the OAuth profile. CheckQuerySub hands its filters to
' PurchaseQuerySub with the Check payment type, then turns each returned Purchase into a
' CheckStruct. PurchaseQuerySub opens the connection, fetches the list through QBAPIV3Cl, and can
' copy the results into a caller's Collection. The purchase queries catch exceptions, build a
' reason string, pass it to DoErrorsNoReturn and log their exit through fnDebug. Option Compare
' Text makes string comparisons in this file case-insensitive.
Option Compare Text
Imports System.IO
Imports System.IO.MemoryMappedFiles
Imports System.Runtime.InteropServices.WindowsRuntime
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml.Serialization
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports EDI.Constants
Imports System.Web.HttpUtility

Imports Intuit.Ipp.GlobalTaxService

Partial Public Class QBCommonCL

    ''' <summary>
    ''' CheckQuerySub passes CStr(pEnding) as the pending argument of PurchaseQuerySub. While this
    ''' field is Nothing, CStr turns it into an empty string.
    ''' </summary>
    Public pEnding As Object


    ''' <summary>
    ''' Returns True only when PurchaseQuerySub finds at least one purchase. Only then does
    ''' pOutCheckStructLO receive one CheckStruct per Purchase, in list order.
    ''' </summary>
    Public Function CheckQuerySub( _
ByVal Optional pName As String = "", ByVal Optional pRefNo As String = "", ByVal Optional pRefNoHow As String = "", ByVal Optional pGetLines As Boolean = True,
        ByVal Optional pShipMeth As String = "", ByVal Optional pTxnID As String = "", ByVal Optional pGetLinked As Boolean = True,
        ByVal Optional pFromTxnDate As String = "", Optional ByVal pToTxnDate As String = "", Optional ByVal pPending As String = "",
       ByVal Optional pFromModDate As String = "", ByVal Optional pFromModTime As String = "", ByVal Optional pToModDate As String = "", ByVal Optional pToModTime As String = "",
Optional ByRef pColLines As Collection = Nothing, ByVal Optional pUseIteration As Boolean = True, ByVal Optional pIterationMax As Integer = 500, Optional ByRef pOutRetObj As Purchase = Nothing, ByVal Optional pListID As String = "", ByVal Optional pWithChildren As Boolean = False, ByVal Optional pDoCollection As Boolean = False, Optional ByRef pCol As Collection = Nothing, ByVal Optional pColClear As Boolean = False, Optional pPaidStatus As enPaidStatus = enPaidStatus.psAll, ByVal Optional pTxnIDAR() As String = Nothing, Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutCheckRetList As List(Of Purchase) = Nothing, Optional ByRef pOutCheckStructLO As List(Of QBCommonCL.CheckStruct) = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim rc As Integer = 0
        Dim myBool, myBool1 As Boolean
        Dim myMsg As String
        Dim myRetLO As List(Of Purchase)

        Try
            ' The four account arguments are passed as literal empty strings. So the ByRef
            ' account-id outputs go to temporaries and never reach this method's caller.
            myBool1 = PurchaseQuerySub(PaymentTypeEnum.Check, _
pName,
          pRefNo, pRefNoHow, pGetLines,
          pShipMeth, pTxnID,
pGetLinked, pFromTxnDate, pToTxnDate, CStr(pEnding), pFromModDate, pFromModTime, pToModDate, pToModTime, pColLines, pUseIteration, pIterationMax, pOutRetObj, pListID, pWithChildren, pDoCollection, pCol, pColClear, pPaidStatus, pTxnIDAR, pOutTxnID, pOutEditSequence, pOutCheckRetList, "", "", "", "", pOutReason)

            If myBool1 Then
                ' A successful call replaces the caller's list with a new one. A failed query
                ' leaves pOutCheckStructLO as it was passed in.
                pOutCheckStructLO = New List(Of QBCommonCL.CheckStruct)
                For Each qbRet As Purchase In pOutCheckRetList
                    Dim myExp As New QBCommonCL.CheckStruct
                    myExp._Accnt = qbRet.AccountRef.name
                    myExp._Id = qbRet.Id
                    myExp._Amt = qbRet.TotalAmt
                    myExp._Date = qbRet.TxnDate
                    ' Memo, entity name and reference number are copied only when present. When
                    ' they are missing, those CheckStruct fields keep their defaults.
                    If qbRet.Memo IsNot Nothing Then myExp._Memo = qbRet.Memo
                    If qbRet.EntityRef IsNot Nothing Then myExp._Name = qbRet.EntityRef.name
                    If qbRet.DocNumber IsNot Nothing Then myExp._RefNo = qbRet.DocNumber

                    pOutCheckStructLO.Add(myExp)
                Next

            End If


        Catch ex As Exception
            ' Inside a Catch, VB fills Err from the exception, so Ern holds its number and Erd its
            ' message. Any inner exception's message is added to pOutReason before
            ' DoErrorsNoReturn reports it.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Purchase Query Sub Err=" & CStr(Err.Number) & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim myStack As String = Right(ex.StackTrace, 20)
            myMsg = "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason
            DoErrorsNoReturn(pOutReason, myMsg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        End Try

        ' The exit line is logged on every path, success or failure, with the result and the last
        ' reason.
        myMsg = "Check Query Sub Exit " & CStr(myBool1) & " " & pOutReason
        fnDebug(myMsg, 5, False, True, True, False, False)
        Return myBool1
    End Function
    ''' <summary>
    ''' Returns its result through the function name. It is True when QBAPIV3Cl returns a list that
    ''' aIsNothingOrEmpty does not treat as empty. It stays False if an exception occurs before that
    ''' assignment.
    ''' </summary>
    Public Function PurchaseQuerySub(ByVal pType As PaymentTypeEnum, _
Optional ByVal pName As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pRefNoHow As String = "", Optional ByVal pGetLines As Boolean = True,
               Optional ByVal pShipMeth As String = "", Optional ByVal pTxnID As String = "", Optional ByVal pGetLinked As Boolean = True,
               Optional ByVal pFromTxnDate As String = "", Optional ByVal pToTxnDate As String = "", Optional ByVal pPending As String = "",
              Optional ByVal pFromModDate As String = "", Optional ByVal pFromModTime As String = "", Optional ByVal pToModDate As String = "", Optional ByVal pToModTime As String = "",
           Optional ByRef pColLines As Collection = Nothing, Optional ByVal pUseIteration As Boolean = True, Optional ByVal pIterationMax As Integer = 500, Optional ByRef pOutRetObj As Purchase = Nothing, Optional ByVal pListID As String = "", Optional ByVal pWithChildren As Boolean = False, Optional ByVal pDoCollection As Boolean = False, Optional ByRef pCol As Collection = Nothing, Optional ByVal pColClear As Boolean = False, Optional pPaidStatus As enPaidStatus = enPaidStatus.psAll, Optional ByVal pTxnIDAR() As String = Nothing, Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutCheckRetList As List(Of Purchase) = Nothing, Optional ByVal pAccnt As String = "", Optional ByRef pOutInAccntId As String = "", Optional ByVal pAccntAP As String = "", Optional ByRef pOutInAccntAPId As String = "", Optional ByRef pOutReason As String = "") As Boolean

        ' The outputs are reset first, so values from a caller's earlier call never survive a
        ' failed or empty query.
        pOutReason = ""
        pOutTxnID = ""
        pOutEditSequence = ""
        pOutRetObj = Nothing
        Dim myMsg As String
        Try
            fnDebug("Purchase Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnDate & "-" & pToTxnDate & ", " & CStr(QBAPIV3Cl.MyTesting), 5, False, True, True, False, False)
            WhereAt = "IQS,  Entry "
            myMsg = ""
            ' The connection is opened before the query, and its message result goes into myMsg.
            QBOpen(myMsg, True, False, "", False, True, "XML", "")

            ' pType chooses which purchase kind is queried. pTxnIDAR and the date and
            ' modification-time bounds go to the API call along with the name and reference
            ' number.
            pOutCheckRetList = QBAPIV3Cl.QBAPIPurchaseQuerySub(pName, pTxnID, pRefNo, pType, pFromTxnDate, pToTxnDate, pFromModDate, pFromModTime, pToModDate, pToModTime, pTxnIDAR, pOutTxnID, pOutEditSequence, Nothing, "", "", pRefNoHow, "1000", pOutReason)

            PurchaseQuerySub = Not aIsNothingOrEmpty(pOutCheckRetList, "")
            If PurchaseQuerySub Then
                ' The Collection is filled only when pDoCollection is set. It is created if
                ' Nothing, cleared when pColClear is set, and otherwise appended to. For example,
                ' an existing pCol with 3 items and a query returning 2 ends with 5 when pColClear
                ' is False.
                If pDoCollection Then ' collection stuff
                    If pCol Is Nothing Then
                        pCol = New Collection
                    Else
                        If pColClear Then pCol.Clear()
                    End If

                    ' pOutRetObj is the ByRef loop variable. After the loop, the caller's
                    ' pOutRetObj holds the last Purchase added.
                    For Each pOutRetObj In pOutCheckRetList
                        pCol.Add(pOutRetObj)
                    Next
                End If
            End If
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Purchase Query Sub Err=" & CStr(Err.Number) & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim myStack As String = Right(ex.StackTrace, 20)
            myMsg = "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason
            DoErrorsNoReturn(pOutReason, myMsg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        End Try
        ' The count reads "none" when no Collection exists, for example when pDoCollection is
        ' False and the caller passed none.
        Dim mcStr As String = "none"
        If pCol IsNot Nothing Then mcStr = CStr(pCol.Count)
        myMsg = "Purchase Query Sub Exit " & CStr(PurchaseQuerySub) & " " & pOutReason & " count=" & mcStr
        fnDebug(myMsg, 5, False, True, True, False, False)
    End Function

    ''' <summary>
    ''' There is no Try block, so an exception from the API call reaches the caller. Unlike
    ''' PurchaseQuerySub, it always ensures pCol exists and applies pColClear, even when no entries
    ''' come back.
    ''' </summary>
    Public Function JournalEntryQuerySub( _
 Optional ByVal pName As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pGetLines As Boolean = True,
        Optional ByVal pShipMeth As String = "", Optional ByVal pTxnID As String = "", Optional ByVal pGetLinked As Boolean = True,
        Optional ByVal pFromTxnDate As String = "", Optional ByVal pToTxnDate As String = "", Optional ByVal pPending As String = "",
       Optional ByVal pFromModDate As String = "", Optional ByVal pFromModTime As String = "", Optional ByVal pToModDate As String = "", Optional ByVal pToModTime As String = "",
    Optional ByRef pColLines As Collection = Nothing, Optional ByVal pUseIteration As Boolean = True, Optional ByVal pIterationMax As Integer = 500, Optional ByRef pOutRetObj As JournalEntry = Nothing, Optional ByVal pListID As String = "", Optional ByVal pWithChildren As Boolean = False, Optional ByVal pDoCollection As Boolean = False, Optional ByRef pCol As Collection = Nothing, Optional ByVal pColClear As Boolean = False, Optional pPaidStatus As enPaidStatus = enPaidStatus.psAll, Optional ByVal pTxnIDAR() As String = Nothing, Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutJournalEntryRetList As List(Of JournalEntry) = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim rc As Integer = 0

        pOutJournalEntryRetList = QBAPIV3Cl.QBAPIJournalEntryQuerySub(pName, pTxnID, pRefNo, CType(-3, PaymentTypeEnum), pFromTxnDate, pToTxnDate, pFromModDate, pFromModTime, pToModDate, pToModTime, Nothing, Nothing, Nothing, Nothing, Nothing, pOutTxnID, pOutEditSequence, pOutRetObj, -4, "", pOutReason)
        rc = rc

        ' For example, if pCol is Nothing and 4 entries return, the result is a new Collection of
        ' 4. If pCol holds 2 items and pColClear is False, it ends with 6.
        If pCol Is Nothing Then
            pCol = New Collection
        End If
        If pColClear Then pCol.Clear()
        JournalEntryQuerySub = Not aIsNothingOrEmpty(pOutJournalEntryRetList, "")
        If JournalEntryQuerySub Then
            If pOutJournalEntryRetList IsNot Nothing Then
                For Each JournalEntryRet In pOutJournalEntryRetList
                    pCol.Add(JournalEntryRet)
                Next
            End If
        End If
    End Function
    ''' <summary>
    ''' Sets BillAddr and ShipAddr on the customer from their address arrays through
    ''' QBAPIV3Cl.DoCommonAddr. A side whose array is Nothing or empty keeps its existing address.
    ''' If both arrays are empty, or the customer is Nothing, it exits through Bail returning False
    ''' with a reason.
    ''' </summary>
    Public Function DoCustCommonAddr(ByRef pCustAddModObj As Customer, ByVal pBAddrAR() As String, ByVal pSAddrAR() As String, Optional ByRef pBlanksOK As Boolean = True, Optional ByVal pReplace As Boolean = False, Optional ByVal pUseNameAsShipAddr1 As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim myName, myAddr, myAddr2, myCity As String
        Dim myState, myZip, myCountry As String
        myName = ""
        myAddr = ""
        myAddr2 = ""
        myCity = ""
        myState = ""
        myZip = ""
        myCountry = ""
        Dim myPhysicalAddress As PhysicalAddress
        pOutReason = ""
        Dim myMsg As String

        If pCustAddModObj Is Nothing Then
            pOutReason = "Add mod is nothing"
            GoTo Bail
        End If

        If (pBAddrAR Is Nothing OrElse pBAddrAR.Length < 1) AndAlso (pSAddrAR Is Nothing OrElse pSAddrAR.Length < 1) Then
            pOutReason = "No addresses "
            GoTo Bail
        End If
        ' Each side is handled on its own. Passing only a ship array leaves BillAddr unchanged.
        If pBAddrAR IsNot Nothing AndAlso pBAddrAR.Length > 0 Then
            pCustAddModObj.BillAddr = New PhysicalAddress
            pCustAddModObj.BillAddr = QBAPIV3Cl.DoCommonAddr(pBAddrAR)
        End If
        If pSAddrAR IsNot Nothing AndAlso pSAddrAR.Length > 0 Then
            pCustAddModObj.ShipAddr = New PhysicalAddress
            pCustAddModObj.ShipAddr = QBAPIV3Cl.DoCommonAddr(pSAddrAR)

        End If

        ' This line is reached only when the customer exists and at least one array was non-empty.
        DoCustCommonAddr = True
' Bail is the shared exit for success and early failure, so both paths log the same line.
Bail:
        myMsg = "Do Cust Common Addr exit " & CStr(DoCustCommonAddr) & " " & pOutReason
        fnDebug(myMsg, 5, False, True, True, False, False)
        Exit Function

BailTry:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Cust Common Addr Err=" & CStr(Ern) & " " & Erd
        ' Under MyTesting, Stop breaks into the debugger. Error 438 then skips the failing
        ' statement, while any other error retries it.
        If QBAPIV3Cl.MyTesting Then
            Stop
            If Ern = 438 Then Resume Next
            Resume
        End If
        ' Outside testing, error 438 also skips ahead. Other errors are reported, and control
        ' resumes at Bail so the exit is still logged.
        If Ern = 438 Then Resume Next
        DoErrorsNoReturnStd(Msg, "CRITICAL", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume Bail
    End Function


    ''' <summary>
    ''' Serializes the object to an XML file, ProdPath &amp; "CLXML.XML" by default, and returns the
    ''' file's text. Each call overwrites the file. A Nothing object returns an empty string and
    ''' writes no file.
    ''' </summary>
    Public Function XmlSerializeObj(ByVal pMyAddObj As Object, Optional ByVal pFFn As String = "") As String
        Dim rc As Integer = 0
        Dim myNM As String = ""
        Dim myRet As String = ""
        If pFFn = "" Then pFFn = ProdPath & "CLXML.XML"
        If pMyAddObj IsNot Nothing Then
            Using myWriter As New StreamWriter(pFFn)
                ' The serializer is built from the runtime type, so a derived object is written
                ' with its own members.
                Dim mySerialize As New XmlSerializer(pMyAddObj.GetType())
                mySerialize.Serialize(myWriter, pMyAddObj)

                myWriter.Close()
            End Using
            ' The read comes after the Using block ends, so the writer is disposed and its output
            ' flushed before the text is read back.
            myRet = File.ReadAllText(pFFn)
        End If
        Return myRet
    End Function
    ''' <summary>
    ''' True for any non-empty string, including whitespace. For example, " " gives True, while
    ''' Nothing and "" give False.
    ''' </summary>
    Public Function aIsNotNil(ByVal pS As String) As Boolean
        aIsNotNil = Not String.IsNullOrEmpty(pS)
    End Function


    ''' <summary>
    ''' Stores the loaded profile both here and in QBAPIV3Cl._ippRealmOAuthProfile, so both classes
    ''' then refer to the same loaded profile.
    ''' </summary>
    Public Sub LoadIppOauthCopyFromDisk(Optional pFFN As String = "", Optional ByRef pOutReason As String = "")
        _IppRealmOAuthProfile = readProfileFromDisk(pFFN, pOutReason)
        QBAPIV3Cl._ippRealmOAuthProfile = _IppRealmOAuthProfile

    End Sub
    ''' <summary>
    ''' ProdPathGlobal is set from ProdPath before the call, so the global holds the current path
    ''' when aQB.readProfileFromDisk runs. Its reason output passes straight back to the caller.
    ''' </summary>
    Public Function readProfileFromDisk(Optional ByVal pFFn As String = "", Optional ByRef pOutReason As String = "") As IppRealmOAuthProfile
        ProdPathGlobal = ProdPath
        Return aQB.readProfileFromDisk(pFFn, pOutReason)
    End Function

End Class
