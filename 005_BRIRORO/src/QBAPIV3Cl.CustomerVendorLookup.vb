' Resolves customers, classes, payment methods and vendors to row numbers in shared parallel
' arrays, and serializes any object to XML text, optionally also to a file. Each lookup tries
' exact Array.IndexOf matches first, then case-insensitive scans of the FNAR array and then the
' Name array, so the index it returns can be used across the matching ID, sync-token and name
' arrays. The customer, payment-method and vendor lookups can query the Intuit data service on a
' miss and add the record to the arrays, while the class lookup reads only the arrays. Option
' Compare Text makes every = and <> string comparison here ignore case, but Array.IndexOf and
' StartsWith stay case-sensitive, which is why each lookup retries with an uppercased key and then
' loops.
Option Compare Text
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports DevDefined.OAuth
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports System.IO
Imports System.Collections.Generic
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports Intuit.Ipp.Attributes
Imports Intuit.Ipp.DataService
Imports System.Xml.Serialization

Partial Public Class QBAPIV3Cl
    'This will be used to store the Payment Method Mapped to the Intuit PaymentMethod.
    Public Shared Function XmlSerializeObj2String(ByVal pMyAddObj As Object, Optional pFFn As String = "", Optional ByRef pOutReason As String = "") As String
        ' Builds the XML text with XmlSerializer for the runtime type of the object, returns it,
        ' and writes a second serialization to the file only when a file name is given. Errors go
        ' to the handler below, which reports through pOutReason and returns whatever text was
        ' built before the failure.
        Dim L As Integer = 0
        Dim MyOrd = ""
        Dim Res = ""
        On Error GoTo ErrorHandler
        If pMyAddObj IsNot Nothing Then
            Dim WriteMyXml As New XmlSerializer(pMyAddObj.GetType)

            '//Note: Here you are creating a string with one buffer, while writing contents to another buffer.
            Dim switer As New StringWriter
            WriteMyXml.Serialize(switer, pMyAddObj)
            Res = switer.ToString
            ' A blank name is not an error: the text is returned and pOutReason only notes that no
            ' file was written.
            If pFFn = "" Then
                pOutReason = "File name is blank"
                Return Res
            End If
            If pFFn = "" Then pFFn = CommonStubNew.ProdPathGlobal & "XML.XML"
            ' A new StreamWriter creates or overwrites the file at this path.
            Dim writer As New StreamWriter(pFFn)
            Dim MyXml As New XmlSerializer(pMyAddObj.GetType())
            MyXml.Serialize(writer, pMyAddObj)
            writer.Close()
        Else
            pOutReason = "Object is nothing "
        End If
        Return Res
ErrorHandler:
        ' The error number and description are stored in the shared fields and also folded into
        ' pOutReason for the caller.
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        pOutReason = "XML Serialize Obj 2 String Sub Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd
        ' In testing mode Stop breaks into the debugger, and L is reset to 0 so that Resume
        ' retries the failing statement unless L is changed in the debugger, where 2 skips to the
        ' next statement.
        If MyTesting = True Then
            CommonStubNew.L = 0
            Stop
            Select Case CommonStubNew.L
                Case 0
                    Resume
                Case 1
                    Return False
                Case 2
                    Resume Next
            End Select
        End If
        Return Res
    End Function
    Public Shared Function GetCustomerNdx(ByVal pName As String, Optional pDoQueryIfNotInArray As Boolean = False, Optional pDoQueryAlways As Boolean = False,
                                Optional ByVal pID As String = "",
                                Optional pAddToARandCol As Boolean = True, Optional ByRef pOutId As String = "",
                                Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRet As Customer = Nothing, Optional ByRef pOutName As String = "",
                                Optional ByVal pEmail As String = "", Optional pDoStartingWith As Boolean = False, Optional pEndingWildCard As String = "",
                                Optional ByRef pOutIsProject As Boolean = False, Optional ByRef pOutReason As String = "") As Integer
        ' Returns the customer row for a name, email or ID. The name path tries CustomerFNAR and
        ' then CustomerNameAR. On a miss it can query the service and add the result; on a hit
        ' with pDoQueryAlways it refreshes that row. A non-negative result also fills pOutId,
        ' pOutSyncToken and pOutName.
        Dim i As Integer
        Dim IUpper As String = ""
        Dim Res As Integer = -99888
        ' Outputs are cleared first so that stale values from an earlier call never leak into a
        ' failed lookup.
        pOutSyncToken = ""
        pOutId = ""
        pOutRet = Nothing
        pOutIsProject = False
        Dim MyMMx As String = "Get Customer Ndx Entered name=" & pName & ", ID=" & pID & ", pDoQueryIfNotInArray=" &
                pDoQueryIfNotInArray & " pDoQueryAlways=" & pDoQueryAlways
        CommonStubNew.fnDebug(MyMMx, 5, False, True, True, False, False)
        If pName = "" AndAlso pID = "" Then
            pOutReason = "Blank Name/ID " & pName & " " & pID
        ElseIf CustomerFNAR Is Nothing AndAlso pDoQueryIfNotInArray = False Then
            pOutReason = "Array is nothing "
        Else
            Dim bolRes As Boolean
            ' The bounds check runs only when the array is Nothing, which is reachable only with
            ' pDoQueryIfNotInArray set; if it fails, the method exits with the starting negative
            ' Res.
            If CustomerFNAR Is Nothing Then
                bolRes = CheckCustomerBounds(True, 500, 100, -33, False, False, pOutReason)
                If bolRes = False Then
                    GoTo ExitNow2
                End If
            End If
            pEmail = Trim(pEmail)
            ' The name path runs only when no ID is given. With an ID, a non-blank email is
            ' searched instead of the ID array, so the email takes precedence over the ID.
            If pName <> "" AndAlso pID = "" Then
                Res = Array.IndexOf(CustomerFNAR, pName)
                If Res < 0 Then
                    Res = Array.IndexOf(CustomerFNAR, UCase(pName))
                End If
                If Res < 0 Then
                    pName = UCase(pName)
                    ' A trailing wildcard is stripped before the scan. For example, with
                    ' pEndingWildCard "*", the name "SMITH*" is compared as "SMITH", and with
                    ' pDoStartingWith it also matches "SMITH JOHN".
                    If pEndingWildCard <> "" Then
                        If pName.EndsWith(pEndingWildCard) Then
                            pName = Left(pName, pName.Length - pEndingWildCard.Length)
                        End If
                    End If
                    ' Only the first CustomerNdx entries are scanned. A hit jumps straight to the
                    ' output step unless pDoQueryAlways asks for a refresh, in which case it
                    ' leaves the loop and reaches the query below.
                    For i = 0 To CustomerNdx - 1
                        If pName = UCase(CustomerFNAR(i)) _
                            OrElse (pDoStartingWith AndAlso UCase(CustomerFNAR(i)).StartsWith(pName.ToUpper)) Then
                            Res = i
                            If pDoQueryAlways = False Then GoTo ExitNow2
                            Exit For
                        End If
                    Next
                End If
                If Res < 0 Then
                    ' pName is uppercased at this point only if the FNAR scan ran; the wildcard
                    ' strip does not apply to this array.
                    Res = Array.IndexOf(CustomerNameAR, pName)
                End If
                If Res < 0 Then
                    For i = 0 To CustomerNdx - 1
                        If pName = UCase(CustomerNameAR(i)) Then
                            Res = i
                            If pDoQueryAlways = False Then GoTo ExitNow2
                            Exit For
                        End If
                    Next
                End If
            ElseIf pEmail <> "" Then
                ' The email is tried as given and uppercased, then by a case-insensitive scan over
                ' the whole CustomerEmailAR array rather than only the first CustomerNdx entries.
                i = Array.IndexOf(CustomerEmailAR, pEmail)
                IUpper = pEmail.ToUpper
                If i < 0 Then i = Array.IndexOf(CustomerEmailAR, IUpper)
                If i < 0 Then
                    For i = 0 To CustomerEmailAR.Length - 1
                        If IUpper = UCase(CustomerEmailAR(i)) Then
                            Res = i
                            GoTo ExitNow
                        End If
                    Next
                Else
                    Res = i
                End If
            Else
                Res = Array.IndexOf(CustomerIDAR, pID)
            End If

ExitNow:
            ' On a miss the service query fills pOutRet, pOutId, pOutSyncToken and pOutIsProject
            ' by reference. The record is added at slot CustomerNdx, and the returned index
            ' becomes the last used slot when MyNameNA comes back False, or Resx otherwise.
            If Res < 0 AndAlso pDoQueryIfNotInArray = True Then
                Dim L1 As List(Of Customer) = QBAPICustomerQuerySub(pName, pID, pOutRet, pOutId, pOutSyncToken, pEmail, 0, Nothing, Nothing, pDoStartingWith,
                pOutIsProject, Nothing, pOutReason)
                If Not (pOutRet Is Nothing) AndAlso pAddToARandCol = True Then
                    Dim Resx As Integer
                    Dim testNewOrig As Boolean
                    Dim MyNameNA As Boolean
                    testNewOrig = AddCustomerToARFromRet(pOutRet, CustomerNdx, True, Nothing, True, "", MyNameNA, Resx, pOutReason)
                    If testNewOrig = False Then
                        i = i
                    Else
                        If MyNameNA = False Then
                            Res = CustomerNdx - 1
                        Else
                            Res = Resx
                        End If
                    End If

                Else
                    ' A query with no result, or one made with pAddToARandCol False, ends here
                    ' with a negative Res. Any IDs the query set by reference are still kept,
                    ' because the step below copies values only for a non-negative Res.
                    Res = -9992999
                End If
            ElseIf pDoQueryAlways AndAlso Res > -1 Then
                Dim LL As List(Of Customer) = QBAPICustomerQuerySub(pName, pID, pOutRet, pOutId, pOutSyncToken, pEmail, 0, Nothing, Nothing, pDoStartingWith,
                False, Nothing, pOutReason)
                MyMMx = ""
                If CommonStubNew.aIsNothingOrEmpty(LL, MyMMx) = True Then
                    pOutReason = "Cound not query exiting customer " & pOutReason
                Else
                    Dim MyNameOut As Boolean
                    Dim RecNo As Integer
                    Dim bolRes2 As Boolean
                    'This will pass in the reference of the query so it can be used m=for other subs.
                    bolRes2 = AddCustomerToARFromRet(pOutRet, Res, True, Nothing, True, "", MyNameOut, RecNo, pOutReason)
                    If bolRes2 = False Then
                        pOutReason = "Cound not update exiting customer;s AR " & pOutReason
                    Else
                        If MyNameOut = False Then
                            Res = CustomerNdx - 1
                        Else
                            Res = RecNo
                        End If
                    End If
                End If
            End If
        End If
ExitNow2:
        ' When a record was queried its own Id, SyncToken and FullyQualifiedName win over the
        ' array values.
        If Res > -1 Then
            If Not pOutRet Is Nothing Then
                pOutId = pOutRet.Id
                pOutSyncToken = pOutRet.SyncToken
                pOutName = pOutRet.FullyQualifiedName
            Else
                ' A cache hit fills ID, token and name from the arrays.
                pOutId = CustomerIDAR(Res)
                pOutSyncToken = CustomerSyncTokenAR(Res)
                pOutName = CustomerFNAR(Res)
            End If
        End If
        MyMMx = "Get Customer Ndx Exit " & Res & " " & pOutReason & " OutName=" & pOutName & " ID=" & pOutId & " ST=" & pOutSyncToken & " IsProject=" & pOutIsProject
        CommonStubNew.fnDebug(MyMMx, 5, False, True, True, False, False)
        Return Res
    End Function
    Public Shared Function GetClassNdx(ByVal pName As String, Optional ByVal pId As String = "", Optional ByVal pUseSubClassName As Boolean = True, Optional ByRef pOutReason As String = "") As Integer
        ' Looks up a class row by ID alone, or by name through ClassFNAR and then ClassNameAR. It
        ' reads only the arrays, so a miss returns a negative value and nothing is queried.
        Dim IUpper As String = ""
        Dim i As Integer
        Dim Res As Integer = -3
        Dim MyMMx As String = "Get Class Ndx Entered " & pName & "/" & pId & " Use SubClass=" & pUseSubClassName
        CommonStubNew.fnDebug(MyMMx, 5, False, True, True, False, False)
        If pName = "" AndAlso pId = "" Then
            pOutReason = "Blank Name"
        Else
            ' The bounds check is called only when ClassFNAR is Nothing, and its result is not
            ' checked before the arrays are read.
            If ClassFNAR Is Nothing Then
                MyMMx = "Get Class Ndx - array is nothing - redimming"
                CommonStubNew.fnDebug(MyMMx, 5, False, True, True, False, False)
                CheckClassBounds(True, 20, 20, -33, False, False)
            End If
            If pId = "" Then
                ' The case-insensitive loop covers the full length of ClassFNAR, so unused
                ' trailing slots are compared too.
                Res = Array.IndexOf(ClassFNAR, pName)
                If Res > -1 Then GoTo ExitNow
                Res = Array.IndexOf(ClassFNAR, pName.ToUpper)
                If Res > -1 Then GoTo ExitNow
                If Res < 0 Then
                    pName = UCase(pName)
                    For i = 0 To ClassFNAR.Length - 1
                        If pName = UCase(ClassFNAR(i)) Then
                            Res = i
                            GoTo ExitNow
                        End If
                    Next
                End If
                ' The ClassNameAR fallback is skipped for names containing ":", so such names
                ' resolve only through ClassFNAR. By now pName has already been uppercased by the
                ' loop above.
                If pUseSubClassName AndAlso pName.Contains(":") = False AndAlso Res < 0 Then
                    Res = Array.IndexOf(ClassNameAR, pName)
                    If Res > -1 Then GoTo Exitnow
                    Res = Array.IndexOf(ClassNameAR, pName.ToUpper)
                    If Res > -1 Then GoTo Exitnow
                    If Res < 0 Then
                        For i = 0 To ClassNameAR.Length - 1
                            If pName = UCase(ClassNameAR(i)) Then
                                Res = i
                                GoTo Exitnow
                            End If
                        Next
                    End If
                    If Res > -1 Then GoTo ExitNow
                End If
            Else
                ' When an ID is given, only ClassIDAR is searched and the name is ignored.
                Res = Array.IndexOf(ClassIDAR, pId)
                If Res > -1 Then GoTo Exitnow
            End If
        End If
ExitNow:
        Dim bolRes As Boolean = True
        MyMMx = "Get Class Ndx Exit " & Res & " reason=" & pOutReason
        CommonStubNew.fnDebug(MyMMx, 5, False, True, True, False, False)
        Return Res
    End Function

    Public Shared Function GetPaymentMethodNdx(ByVal pName As String, Optional ByVal pId As String = "", Optional ByVal pQueryIfNotInList As Boolean = True, Optional ByVal pAddToARBol As Boolean = True, Optional ByVal pAddToCollection As Boolean = True, Optional ByRef pOutReason As String = "") As Integer
        ' Resolves a payment method by ID first and then by name through PaymentMethodFNAR and
        ' PaymentMethodNameAR. If still not found, it queries the service and can store the first
        ' result in PaymentMethodCollection and the arrays.
        Dim IUpper As String = ""
        Dim i As Integer
        Dim Res As Integer = -3
        If pName = "" AndAlso pId = "" Then
            pOutReason = "Blank Name"
        Else
            If PaymentMethodFNAR Is Nothing Then
                CheckPaymentMethodBounds(True, 20, 10, -33, False, False, "")
            End If
            ' An ID miss with no name ends the lookup at once with the ID search result, so a
            ' blank name is never searched.
            If pId <> "" Then
                Res = Array.IndexOf(PaymentMethodIDAR, pId)
                If Res >= 0 Then GoTo ExitNow
                If pName = "" Then GoTo ExitNow
            End If
            Res = Array.IndexOf(PaymentMethodFNAR, pName)
            If Res < 0 Then Res = Array.IndexOf(PaymentMethodFNAR, pName.ToUpper)
            If Res < 0 Then
                pName = UCase(pName)
                For i = 0 To PaymentMethodFNAR.Length - 1
                    If pName = UCase(PaymentMethodFNAR(i)) Then
                        Res = i
                        GoTo ExitNow
                    End If
                Next
            End If

            ' These fallbacks use the uppercased pName from the loop above, and the loop below
            ' compares case-insensitively.
            If Res < 0 Then Res = Array.IndexOf(PaymentMethodNameAR, pName)
            If Res < 0 Then Res = Array.IndexOf(PaymentMethodNameAR, pName.ToUpper)
            If Res < 0 Then
                For i = 0 To PaymentMethodNameAR.Length - 1
                    If pName = UCase(PaymentMethodNameAR(i)) Then
                        Res = i
                        GoTo ExitNow
                    End If
                Next
            End If
            ' Only the first queried record is used. The collection is created lazily and receives
            ' the record without a key.
            If Res < 0 AndAlso pQueryIfNotInList = True Then
                Dim DD As List(Of PaymentMethod) = QBAPIPaymentMethodQuerySub(pName, Nothing, pId, pOutReason)
                If DD IsNot Nothing AndAlso DD.Count > 0 Then
                    If pAddToCollection = True Then
                        If PaymentMethodCollection Is Nothing Then PaymentMethodCollection = New Microsoft.VisualBasic.Collection
                        PaymentMethodCollection.Add(DD(0),  , , )
                    End If
                    If pAddToARBol = True Then
                        Dim bolres2 = AddToPaymentMethodToArrayFromRet(DD(0), True, False, -3, pOutReason)
                        If bolres2 = False Then
                            i = i
                        Else
                            ' After a successful array add the index is taken as PaymentMethodNdx
                            ' - 1, the last used slot. With pAddToARBol False, Res stays negative
                            ' even when the query found the record.
                            Res = PaymentMethodNdx - 1
                        End If
                    End If
                End If
            End If
        End If

ExitNow:
        Return Res
    End Function
    Public Function GetVendorNdx2(ByVal pName As String, Optional ByVal pDoQueryAlways As Boolean = False,
                                  Optional ByVal pDoQueryIfNotInNdx As Boolean = True, Optional ByRef pOutReason As String = "") As Integer
        ' Returns 0 for every input without reading any parameter; unlike the other lookups it is
        ' an instance member.
        Return 0
    End Function
    Public Shared Function GetVendorNdx(ByVal pName As String, Optional ByVal pDoQueryAlways As Boolean = False,
                                        Optional ByVal pDoQueryIfNotInNdx As Boolean = True, Optional ByRef pOutId As String = "",
                                        Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutVendorIfQueried As Intuit.Ipp.Data.Vendor = Nothing,
                                        Optional ByVal pId As String = "", Optional ByRef pOutName As String = "", Optional ByRef pOutReason As String = "") As Integer
        ' Resolves a vendor row by ID, then VendorFNAR, then VendorNameAR. It can query the
        ' service on a miss, or always when pDoQueryAlways is set, and fills the ID, sync-token
        ' and name outputs for any non-negative result.
        Dim i As Integer
        Dim U As String = ""
        Dim MyMM As String = ""
        Dim MyMM2 As String = ""
        Dim MyMM3 As String = ""
        Dim MyMM4 As String = ""
        Dim Res As Integer = -20
        Dim AL As List(Of Intuit.Ipp.Data.Vendor) = Nothing
        pOutReason = ""
        pOutId = ""
        pOutSyncToken = ""
        pOutName = ""
        pOutVendorIfQueried = Nothing
        Try
            Dim MyMx As String = "Get Vendor Ndx " & pName & " " & pDoQueryAlways & " " & pDoQueryIfNotInNdx & " Vendor Ndx=" & VendorNdx & " id=" & pId
            CommonStubNew.fnDebug(MyMx, 5, False, True, True, False, False)
            U = UCase(pName)
            If pName = "" AndAlso pId = "" Then
                pOutReason = "Blank Name and id"
                GoTo ExitNow
            End If
            If VendorFNAR Is Nothing Then
                CheckVendorBounds(True, 20, 1000, -33, False, False, pOutReason)
            End If
            ' Res starts negative, so without an ID the search begins at the name arrays. An ID
            ' miss also falls through to the name searches.
            If pId <> "" Then Res = Array.IndexOf(VendorIDAR, pId)
            If Res < 0 Then Res = Array.IndexOf(VendorFNAR, pName)
            If Res < 0 Then i = Array.IndexOf(VendorFNAR, U)
            If Res < 0 Then
                ' Only the first VendorNdx rows are scanned, and = ignores case here under Option
                ' Compare Text.
                For i = 0 To VendorNdx - 1
                    If U = UCase(VendorFNAR(i)) Then
                        Res = i
                        Exit For
                    End If
                Next
            End If
            If Res < 0 Then Res = Array.IndexOf(VendorNameAR, pName)
            If Res < 0 Then Res = Array.IndexOf(VendorNameAR, U)
            If Res < 0 Then
                For i = 0 To VendorNdx - 1
                    If UCase(VendorNameAR(i)) = U Then
                        Res = i
                        Exit For
                    End If
                Next
            End If
            ' pDoQueryAlways queries even after a cache hit. An empty result overrides that hit
            ' with a negative Res and "Not Found".
            If pDoQueryAlways = True Then
                AL = QBAPIVendorQuerySub(pName, pId, "", "", "", "", MyMM, MyMM2, Nothing, pOutReason)
                MyMM3 = ""
                If CommonStubNew.aIsNothingOrEmpty(AL, MyMM3) = True Then
                    Res = -9992999
                    pOutReason = "Not Found "
                    GoTo ExitNow
                Else
                    pOutVendorIfQueried = AL(0)
                End If
            End If
            ' The miss path appends the queried vendor. The new row is taken to be VendorNdx - 1
            ' and is marked confirmed.
            If Res < 0 Then
                If pDoQueryIfNotInNdx = True Then
                    ' Queries by name, and by ID when one is given.
                    AL = QBAPIVendorQuerySub(pName, If(pId <> "", pId, Nothing), "", "", "", "", "", "", Nothing, pOutReason)
                    MyMM = ""
                    If CommonStubNew.aIsNothingOrEmpty(AL, MyMM) = True Then
                        Res = -9992999
                        GoTo ExitNow
                    End If
                    pOutVendorIfQueried = AL(0)
                    Dim bolres2 = AddVendorToArray(AL(0), True, True, Res, pOutReason)
                    If bolres2 = False Then
                        pOutReason = "Could not add vendor to array " & pName & " " & pOutReason
                        GoTo ExitNow
                    End If
                    Res = VendorNdx - 1
                    VendorConfirmedAR(Res) = True
                Else
                    i = i
                End If
            Else
                ' AL is non-empty here only when pDoQueryAlways ran the query. In that case the
                ' cached row at Res is rewritten from the queried vendor before being marked
                ' confirmed.
                If Not CommonStubNew.aIsNothingOrEmpty(AL, "") Then
                    pOutVendorIfQueried = AL(0)
                    Dim bolres2 = AddVendorToArray(AL(0), True, True, Res, pOutReason)
                    If bolres2 = False Then
                        i = i
                    End If
                End If
                VendorConfirmedAR(Res) = True
            End If
            ' Skips past the ExitNow label so that normal completion and early exits both reach
            ' the output step at L3.
            GoTo L3
ExitNow:
        Catch ex As System.Exception
            ' Any exception is turned into pOutReason, including the inner exception message. In
            ' testing mode it breaks into the debugger, then reports through the shared error
            ' routine with a Yes/No continue prompt.
            CommonStubNew.Ern = Err.Number
            CommonStubNew.Erd = ex.Message
            pOutReason = "Get Vendor Ndx Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim StToP As String = Right(ex.StackTrace, 10)
            If MyTesting = True Then Stop
            Dim MM As String = "ERROR" & vbTab & CommonStubNew.InCntWorkingOn & vbTab & CommonStubNew.TheName & vbTab & pOutReason
            MyMM4 = "Hit YES to continue, NO to terminate"
            CommonStubNew.DoErrorsNoReturn(pOutReason, MM, MyMM4, vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
L3:
        ' Output values come from the queried vendor when there is one, otherwise from the arrays
        ' at Res. Nothing is copied for a negative Res, so the outputs stay blank.
        If Res > -1 Then
            If Not pOutVendorIfQueried Is Nothing Then
                pOutId = pOutVendorIfQueried.Id
                pOutSyncToken = pOutVendorIfQueried.SyncToken
                pOutName = pOutVendorIfQueried.FullyQualifiedName
            Else
                pOutId = VendorIDAR(Res)
                pOutSyncToken = VendorSyncTokenAR(Res)
                pOutName = VendorFNAR(Res)
            End If
        End If
        MyMM4 = "Get Vendor Ndx exit " & Res & " " & pOutReason
        CommonStubNew.fnDebug(MyMM4, 5, False, True, True, False, False)
        Return Res
    End Function

End Class
