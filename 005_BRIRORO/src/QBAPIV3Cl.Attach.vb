' Builds a QuickBooks Online Attachable that ties a note or a local file to one transaction, and
' optionally uploads the file and creates the Attachable through the Intuit IPP DataService.
' Inputs are trimmed and validated first, with every problem collected into pOutReason before any
' service call. Next the Attachable gets either a Note or a ContentType and FileName, and a single
' AttachableRef pointing at the transaction. The caller's flags decide how much is sent:
' pDoUploadFunction sends the file stream, and pDoFunction adds the Attachable record. Results
' come back through ByRef outputs, and the validation exits and the normal path meet at
' EndFunction, which logs the outcome.
Option Compare Text
Imports System.IO
Imports Intuit.Ipp.Data

Partial Public Class QBAPIV3Cl
    '---------------------------------------------------------------------
    '---------------------------------------------------------------------
    Public Shared Function QBAPIAttach(ByVal pTxnID As String,
                                       ByVal pTransType As String,
                                       Optional ByVal pNote As String = "",
                                       Optional ByVal pFFn As String = "",
                                       Optional ByVal pUpLoadFile As Boolean = False,
                                       Optional ByVal pAttachTextType As String = "",
                                       Optional ByVal pIncludeOnSend As Boolean = True,
                                       Optional ByRef pOutAttachable As Intuit.Ipp.Data.Attachable = Nothing,
                                       Optional ByRef pOutAttachId As String = "",
                                       Optional ByVal pDoFunction As Boolean = False,
                                       Optional ByVal pDoUploadFunction As Boolean = False,
                                       Optional ByVal pDesktop As Boolean = True,
                                       Optional ByRef pOutUploadRet As Intuit.Ipp.Data.Attachable = Nothing,
                                       Optional ByRef pOutUploadID As String = "",
                                       Optional ByRef pUploadID As String = "",
                                       Optional ByRef pOutReason As String = "") As Boolean
        Dim xAns As Boolean = False
        Dim xDataService As Intuit.Ipp.DataService.DataService = Nothing
        Dim xServiceContext As Intuit.Ipp.Core.ServiceContext = Nothing
        Dim xCompanyID As String = ""
        Dim xAppToken As String = ""
        Dim xAccessToken As String = ""
        Dim xAccessTokenSecret As String = ""
        Dim xConsumerKey As String = ""
        ' The ByRef outputs are cleared first, so a caller reusing its variables never sees values
        ' left from an earlier call, even after an early exit.
        pOutReason = ""
        pOutAttachable = Nothing
        pOutAttachId = ""
        pOutUploadRet = Nothing
        pOutUploadID = ""
        Try
            CommonStubNew.fnDebug("QB API Attach Entered TxnID=" & pTxnID & " Type-" & pTransType, 5, False, True, True, False, False)
            If pDoFunction Or pDoUploadFunction Then
                ' xDataService was just declared, so this test always passes and the housekeeper
                ' always runs when pDoFunction or pDoUploadFunction is set. If it fails, its reason is returned and the
                ' result is False.
                If xDataService Is Nothing Then If Not QBAPIHouseKeeper(xCompanyID, xAppToken, xAccessToken, xAccessTokenSecret, xConsumerKey, xServiceContext, xDataService, pDesktop, _ippRealmOAuthProfile, pOutReason) Then GoTo EndFunction
            End If
            ' Trimming comes before the checks, so an ID, type, note or file name made only of
            ' spaces counts as missing.
            pTxnID = Trim(pTxnID)
            pTransType = Trim(pTransType)
            pNote = Trim(pNote)
            pFFn = Trim(pFFn)
            ' Each failed check appends its own text. An empty ID and an empty type together give
            ' "ID missing, Type missing, ", so all problems are reported in one pass before the
            ' jump.
            If pTxnID = "" Then pOutReason = pOutReason & "ID missing, "
            If pTransType = "" Then pOutReason = pOutReason & "Type missing, "
            If pNote = "" And pFFn = "" Then pOutReason = pOutReason & "Note and file name missing, "
            If pFFn <> "" AndAlso pAttachTextType = "" Then pOutReason = pOutReason & "Attached Text but type missing, "
            If pOutReason <> "" Then GoTo EndFunction
            pOutAttachable = New Attachable
            ' The note is used only when no file name is given. When both are supplied, the file
            ' branch runs and the note is not set on the Attachable.
            If pNote <> "" And pFFn = "" Then
                '=====================================================
                pOutAttachable.Note = pNote
            ElseIf pFFn <> "" Then
                '=====================================================
                pOutAttachable.ContentType = pAttachTextType
                If pFFn <> "" Then
                    If File.Exists(pFFn) = False Then
                        pOutReason = "File does not exists " & pFFn
                        GoTo EndFunction
                    End If
                    '---------------------------------------------------
                    Using fileStream As System.IO.FileStream = File.OpenRead(pFFn)
                        ' The stored name is the text after the last backslash, so
                        ' "C:\docs\inv.pdf" gives "inv.pdf". A path without backslashes is kept
                        ' whole.
                        pOutAttachable.FileName = Split(pFFn, "\").Last
                        If pDoUploadFunction Then
                            ' pDoUploadFunction also makes the housekeeper run above, and that is
                            ' what supplies xDataService for this call.
                            pOutUploadRet = xDataService.Upload(pOutAttachable, fileStream)
                            If pOutUploadRet IsNot Nothing Then
                                pOutUploadID = pOutUploadRet.Id
                                ' The Id and SyncToken from the server's copy are carried onto the
                                ' local object, and the Id is assigned further down from
                                ' pOutUploadID.
                                pOutAttachable.SyncToken = pOutUploadRet.SyncToken
                            End If
                            fileStream.Close()
                        End If
                    End Using
                End If
            End If
            '---------------------------------------------------------------------------------
            Dim xAttachableRefs = New AttachableRef(0) {}
            Dim xAttachableRef1 = New AttachableRef
            xAttachableRef1.EntityRef = New ReferenceType
            xAttachableRef1.EntityRef.type = pTransType
            xAttachableRef1.EntityRef.Value = pTxnID
            xAttachableRef1.IncludeOnSend = pIncludeOnSend
            ' IncludeOnSend is serialized only when its Specified flag is True, so without this
            ' line the caller's choice would not reach the service.
            xAttachableRef1.IncludeOnSendSpecified = True
            xAttachableRefs(0) = xAttachableRef1
            '---------------------------------------------------------------------------------
            pOutAttachable.Id = pOutUploadID
            pOutAttachable.AttachableRef = xAttachableRefs
            ' Without pDoFunction, the built object is handed back in pOutAttachable and reported
            ' as success without contacting the service.
            If pDoFunction = False Then
                xAns = True
            Else
                If xDataService IsNot Nothing Then
                    Try
                        ' Add returns the service's version of the record, and that replaces the
                        ' local object, so pOutAttachable ends up holding the server's Id and
                        ' fields.
                        pOutAttachable = xDataService.Add(Of Attachable)(pOutAttachable)
                        xAns = CBool(IIf(pOutAttachable Is Nothing, False, True))
                        pOutReason = CStr(IIf(xAns, "Attachment created OK ", "Attachment could not be created "))
                    Catch ex As Exception
                        Dim xAddlInnerMessage As String = ""
                        ' When the SDK wraps an IdsException that carries inner errors, its
                        ' message is added on a new line after the outer message.
                        Dim innerException As Intuit.Ipp.Exception.IdsException = TryCast(ex.InnerException, Intuit.Ipp.Exception.IdsException)
                        If innerException IsNot Nothing AndAlso innerException.InnerExceptions IsNot Nothing AndAlso innerException.InnerExceptions.Count > 0 Then
                            xAddlInnerMessage = vbNewLine & innerException.Message
                        End If
                        pOutReason = Convert.ToString(" " & ex.Message) & xAddlInnerMessage
                        ' This returns directly, so the exit debug line at EndFunction is not
                        ' written for a failed Add.
                        Return xAns
                    End Try
                End If
            End If
        Catch ex As Exception
            ' Any other exception lands here, including one from opening the file. The error
            ' number, message, inner message and, when MyTesting is set, the stack trace are
            ' combined, and control falls through to EndFunction with xAns still False.
            pOutReason = "QB API Attach Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            If MyTesting Then
                If ex.StackTrace IsNot Nothing Then pOutReason = pOutReason & " " & ex.StackTrace.ToString
            End If
            If MyTesting Then Stop
            CommonStubNew.DoErrorsNoReturn(pOutReason,
                               "CRITICAL" & vbTab & CommonStubNew.InCntWorkingOn & vbTab & CommonStubNew.TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate",
                               vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
' Every path reaches this point except the inner Catch of the Add call: validation jumps,
' housekeeper failure, the outer Catch and normal completion.
EndFunction:
        CommonStubNew.fnDebug("QB API Attach Exit " & xAns & " " & pOutReason, 5, False, True, True, False, False)
        Return xAns
    End Function

End Class
