' Helpers for the importer that read one field from a split record through a column-index table,
' delete aged files from a folder, replace an item in a VB Collection in place, and copy a
' QuickBooks Online customer object into parallel customer arrays. GetIfThere and GetIfThereIT use
' the same lookup. pNdx picks an entry in pNdxAR, and that entry, shifted by pOffset, is the
' position read from pFlds. Failures are recorded in the module-wide Ern and Erd. The two lookups
' also report through ErrLogHandling with a Yes/No prompt, and the other helpers log through
' fnDebug.
Imports System.IO
Imports BRIRORO.QBAPIV3Cl

Partial Module CommonM
    '************************************************************************************************************************
    'DATA MOVING FUNCTIONS \*/---------------------------------------------------------------------------------------------
    '************************************************************************************************************************

    Public Function GetIfThere(ByRef pTo As String, ByVal pNdxAR() As Int16, ByVal pNdx As Int16, ByVal pFlds() As String,
                        Optional pUCase As Boolean = False, Optional pOffset As Int16 = 0, Optional ByRef pOutIsDefined As Boolean = False,
                        Optional ByVal pTrim As Boolean = True, Optional ByVal pRemoveDQs As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        ' Returns True only when the field was actually read, and pTo always starts empty.
        ' pOutIsDefined separately tells the caller whether the column is mapped at all (its
        ' pNdxAR entry is zero or more), even when the record is too short to hold it.
        Dim L As Integer
        pOutReason = ""
        pTo = ""
        Try
            pOutIsDefined = False
            ' A negative pNdx or a negative pNdxAR entry means the column is unmapped, so the
            ' function ends with False, pOutIsDefined False and pTo empty.
            If pNdx < 0 Then GoTo ExitFunction
            If pFlds Is Nothing Then Exit Function
            If pNdxAR Is Nothing Then GoTo ExitFunction
            If pNdxAR(pNdx) < 0 Then GoTo ExitFunction
            pOutIsDefined = True
            If Not IsArray(pFlds) Then Exit Function
            If pNdxAR(pNdx) > UBound(pFlds) Then Exit Function
            Try
                If UBound(pFlds) = 1 Then
                    L = L
                End If
            Catch ex As Exception
                Ern = Err.Number : Erd = ex.Message               '20161031
                Exit Function
            End Try

            ' Example: pNdxAR(pNdx)=3 and pOffset=2 read pFlds(5); with five fields (UBound 4) the
            ' function returns False while pOutIsDefined stays True.
            If pNdxAR(pNdx) + pOffset > UBound(pFlds) Then GoTo ExitFunction
            If pUCase = True Then
                pTo = UCase(Trim(pFlds(pOffset + pNdxAR(pNdx))))
            Else
                pTo = Trim(pFlds(pOffset + pNdxAR(pNdx)))
            End If
            ' Quotes are stripped only when the trimmed value starts and ends with a double quote
            ' and has at least two characters. A quoted ABC becomes ABC, two quotes alone become
            ' empty, and a single quote is kept.
            If pRemoveDQs Then
                If pTo.Length > 1 Then
                    If pTo <> "" Then
                        If pTo.StartsWith(Chr(34)) AndAlso pTo.EndsWith(Chr(34)) Then
                            pTo = Mid(pTo, 2, pTo.Length - 2)
                        End If
                    End If
                End If
            End If
            GetIfThere = True
        Catch ex As Exception
            ' pOutReason gets the inner exception text, plus the stack trace only under MyTesting.
            ' It is passed with the current record counter and importer name to DoErrorsNoReturn,
            ' and the return value stays False.
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Get If There Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            With ex
                Dim pTs20 As String = Right(.StackTrace, 20)
                If MyTesting AndAlso .StackTrace IsNot Nothing Then pOutReason &= " " & .StackTrace.ToString
            End With
            If MyTesting Then Stop
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & aIIFImporterM.TheName & vbTab & pOutReason, "YES to continue, NO to terminate",
                 MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
ExitFunction:
    End Function

    ''' <summary>
    ''' Same lookup as GetIfThere, but without quote stripping and with different exits. Unmapped
    ''' columns, a pFlds that is not an array, and any caught exception all return True with pTo
    ''' empty. False comes only when the mapped position, with or without pOffset, lies past the end
    ''' of pFlds.
    ''' </summary>
    Public Function GetIfThereIT(ByRef pTo As String, ByVal pNdxAR() As Int16, ByVal pNdx As Int16, ByVal pFlds() As String,
                        Optional pUCase As Boolean = False, Optional pOffset As Int16 = 0, Optional ByRef pOutIsDefined As Boolean = False,
                        Optional ByRef pOutReason As String = "") As Boolean
        Dim L As Integer
        Dim pErrHere As Boolean = False
        pOutReason = ""
        Try
            pTo = ""
            pOutIsDefined = False
            ' Since this exit also returns True, only pOutIsDefined False separates an unmapped
            ' column from a mapped one that was read.
            If pNdx < 0 Then GoTo ExitGoodReturn
            If pNdxAR(pNdx) < 0 Then GoTo ExitGoodReturn
            pOutIsDefined = True
            If Not IsArray(pFlds) Then GoTo ExitGoodReturn
            If pNdxAR(pNdx) > UBound(pFlds) Then Return False

            If pFlds IsNot Nothing Then
                Try
                    If UBound(pFlds) = 1 Then
                        L = L
                    End If
                Catch ex As Exception
                    Ern = Err.Number : Erd = ex.Message
                    pErrHere = True
                End Try
            End If

            ' An error caught just above makes this return True with pTo empty.
            If pErrHere Then GoTo ExitGoodReturn

            If pNdxAR(pNdx) + pOffset > UBound(pFlds) Then Return False
            ' Example: pUCase True turns " ab " into "AB". Surrounding quotes are kept as read.
            If pUCase = True Then pTo = UCase(Trim(pFlds(pOffset + pNdxAR(pNdx)))) Else pTo = Trim(pFlds(pOffset + pNdxAR(pNdx)))
        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Get If There IT Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            With ex
                Dim pTs20 As String = Right(.StackTrace, 20)
                If MyTesting AndAlso .StackTrace IsNot Nothing Then pOutReason &= " " & .StackTrace.ToString
            End With
            If MyTesting Then Stop
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & aIIFImporterM.TheName & vbTab & pOutReason, "YES to continue, NO to terminate",
                 MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
ExitGoodReturn:
        Return True
    End Function

    ''' <summary>
    ''' Deletes files in pPath that match the pattern pFn and were last written at least pDays
    ''' calendar days before today, counting candidates, deletions and failures in the ByRef
    ''' outputs. A pDays outside 1 to 998 does nothing and returns True. An empty or missing folder
    ''' returns False with a reason.
    ''' </summary>
    Public Function DeleteOldFiles(Optional ByVal pPath As String = "", Optional pFn As String = "", Optional pDays As Short = 7, _
                                   Optional pFFN As String = "", Optional pUnhide As Boolean = False,
                                   Optional pMaxErrs As Integer = 50, Optional pMaxConsecutiveErrs As Integer = 10,
                                   Optional ByRef pOutFiles2BDeleted As Integer = Nothing, Optional ByRef pOutFilesDeleted As Integer = Nothing,
                                   Optional ByRef pOutErrs As Integer = Nothing, Optional ByRef pOutConsecutiveErrs As Integer = Nothing,
                                   Optional ByRef pOutReason As String = "") As Boolean
        pOutFilesDeleted = 0
        pOutFiles2BDeleted = 0
        pOutErrs = 0
        pOutConsecutiveErrs = 0
        Dim ts As String = "Delete Old Files Entered " & pDays & ", " & pPath & ", " & pFn & " MaxErrs=" & pMaxErrs & " MaxConErrs=" & pMaxConsecutiveErrs
        fnDebug(ts, 5, False, True, True, False, "")
        If pDays > 998 OrElse pDays <= 0 Then
            DeleteOldFiles = True
            GoTo ExitFunction
        End If
        If pPath = "" Then pOutReason = "Path Empty" : GoTo ExitFunction                '20150131
        pPath = SlashAdd(pPath)
        If Not Directory.Exists(pPath) Then pOutReason = "Path not found " & pPath : GoTo ExitFunction
        Dim pFD As New DirectoryInfo(pPath)
        Dim pGFL As FileInfo() = pFD.GetFiles(pFn)
        Dim pFI As FileInfo
        Dim ErrMsg As String
        Dim pAge As Integer
        For Each pFI In pGFL
            ' Only dates are compared, so the time of day is ignored. With the default pDays of 7,
            ' a file last written seven days ago (age 7) is deleted and one written six days ago
            ' is kept.
            pAge = Microsoft.VisualBasic.DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Day, pFI.LastWriteTime.Date, Microsoft.VisualBasic.DateAndTime.Today)
            If pAge >= pDays Then
                pOutFiles2BDeleted += 1
                fnDebug("Deleting Old file " & pFI.FullName & " Age in days=" & pAge & " date=" & pFI.LastWriteTime.ToString(FormatDateTimeYYYY), 5, False, True, True, False, "")
                Try
                    pFI.Delete()
                    pOutFilesDeleted += 1
                    pOutConsecutiveErrs = 0
                Catch ex As Exception
                    ErrMsg = "Unable to delete old file " & pFI.FullName & Err.Number & " " & ex.Message
                    If ex.InnerException IsNot Nothing Then ErrMsg = ErrMsg & " " & ex.InnerException.Message
                    pOutConsecutiveErrs += 1                                                 '65 reset when files dont seem to be locked...
                    pOutErrs += 1
                    fnDebug(ErrMsg, 5, False, True, True, False, "")
                    ' The consecutive count resets after every successful delete, so scattered
                    ' locked files are tolerated. The loop stops with False once total failures
                    ' reach pMaxErrs (default 50) or an unbroken run reaches pMaxConsecutiveErrs
                    ' (default 10).
                    If pOutErrs >= pMaxErrs OrElse pOutConsecutiveErrs >= pMaxConsecutiveErrs Then pOutReason = "Max number of errors reached" : GoTo ExitFunction
                End Try
            End If
        Next
        DeleteOldFiles = True
ExitFunction:
        ' Logs the result and all counters on every path, including the early exits.
        fnDebug("Delete Old Files Exit " & DeleteOldFiles & " " & pDays & " Files to be deleted=" & pOutFiles2BDeleted & " Files Deleted=" & pOutFilesDeleted & " MaxErrs=" & pOutErrs & " MaxConErrs=" & pOutConsecutiveErrs,
                5, False, True, True, False, "") '20150209      '20150127
    End Function

    ''' <summary>
    ''' Replaces the item at 1-based position pIndex by removing it and adding pObj back at the same
    ''' spot. pObj is added without a key, so any key on the old item is lost. A pIndex above Count
    ''' is reported and returns False without touching the collection.
    ''' </summary>
    Public Function CollectionReplace(ByRef pCol As Collection, ByRef pIndex As Object, pObj As Object, Optional ByRef pID As Object = "") As Boolean
        On Error GoTo ErrorHandler
        Dim pCnt As Integer = pCol.Count
        L = -988
        If pIndex > pCnt Then          '20140130
            If MyTesting Then Stop
            Msg = "Collection item # > count - cache cannot be loaded " & pID       '20171101
            ErrLogHandling.DoErrorsNoReturn(Msg, ErrorToString() & Ts3 & Msg, "YES to continue, NO to terminate",
                   MsgBoxStyle.YesNo, 7, False, False, True, True)
            Exit Function
        End If

        pCol.Remove(pIndex)
        ' Example with Count 5: for pIndex 3 the old fourth item slides to 3, and adding before
        ' position 3 puts pObj there. For pIndex 5 the count drops to 4 and pObj is appended as
        ' item 5.
        If pIndex = pCnt Then L = pCol.Count Else L = pIndex
        If pIndex = pCnt Then pCol.Add(pObj) Else pCol.Add(pObj, , L)
        Return True

' Under MyTesting, execution stops and Resume retries the failing line. Otherwise the error is
' only logged and the result stays False.
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Collection Replace Err=" & Err().Number & " " & Erd
        If MyTesting Then Stop : Resume
        fnDebug(Msg, 5, False, True, True, False, "")
    End Function

    ''' <summary>
    ''' Copies a Customer into slot pNdx of the parallel customer arrays after CheckCustomerBounds
    ''' runs. It fills the name, fully qualified name, type, account number, sync token and Id, then
    ''' the tax code and terms. The slot is marked confirmed when pMarkConfirmed is true. WhereAT
    ''' records the current step so error reports show where the copy stopped.
    ''' </summary>
    Public Function AddCustomerToARFromRet(ByRef pRet As Intuit.Ipp.Data.Customer,
                                           ByRef pNdx As Integer, Optional ByRef pMarkConfirmed As Object = True,
                                           Optional ByRef pCustomerDeltaRet As Object = Nothing,
                                           Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler                                                  '20170311
        retB = 0
        pOutReason = ""

        WhereAT = "AD2ARFR, Entry " & pNdx
        CheckCustomerBounds(False, 500, 100, -33, False, False, "")

        ' pCustomerDeltaRet is only tested for Nothing; the value itself is read from
        ' qbCommon.CustomerDeltaRet.
        If pCustomerDeltaRet IsNot Nothing Then qbCommon.aQBCom.QBGetVal(qbCommon.CustomerDeltaRet.FullyQualifiedName, CustomerNameAR(pNdx), False, False, False)       '20190208
        QBGetValFN(pRet, CustomerFNAR(pNdx), False, False)
        QBGetVal(pRet.FullyQualifiedName, CustomerNameAR(pNdx), False, False, False)
        QBGetValFN(pRet.CustomerTypeRef, CustomerTypeAR(pNdx), False, False)

        QBGetVal(pRet.AcctNum, CustomerAccntNoAR(pNdx), False, False, False)
        CustomerSyncTokenAR(pNdx) = pRet.SyncToken
        CustomerIDAR(pNdx) = pRet.Id
        If pMarkConfirmed Then CustomerConfirmedAR(pNdx) = True

        WhereAT = "AD2ARFR, Get Tax " & pNdx & "/" & CustomerNdx
        ' The tax code and terms run under Resume Next, so a missing reference leaves that slot as
        ' it was instead of ending the copy. The tax code is read a second time if it is still
        ' empty.
        On Error Resume Next
        QBGetValRN(pRet.DefaultTaxCodeRef, CustomerTaxCodeAR(pNdx), False, False)
        QBGetValRN(pRet.SalesTermRef, CustomerTermsAR(pNdx), False, False)
        WhereAT = "AD2ARFR, Get Tax 222" & pNdx & "/" & CustomerNdx
        If CustomerTaxCodeAR(pNdx) = "" Then QBGetValRN(pRet.DefaultTaxCodeRef, CustomerTaxCodeAR(pNdx), False, False)
        On Error GoTo ErrorHandler

        AddCustomerToARFromRet = True

ExitFunction:
        If Not AddCustomerToARFromRet OrElse pOutReason <> "" Then fnDebug("Add Customer to AR From Ret Exit " & AddCustomerToARFromRet & " " & pOutReason, 5, False, True, True, False, "")
        Exit Function

' Errors 438 and -2147220725 resume at the next statement, so the copy continues, but pOutReason
' is still set and is logged at exit. Any other error skips the rest and returns False.
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        pOutReason = "Add Customer To AR FromRet Err=" & Err.Number & " " & Erd
        Select Case Ern
            Case 438, -2147220725 : Resume Next
            Case Else
                If MyTesting Then Stop : Resume
        End Select
        Resume ExitFunction
    End Function

End Module
