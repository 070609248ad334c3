' Adds customers and vendors from an IIF import row to QuickBooks through aQBCom, using pNdxAR to
' pick this row's column values out of the shared field arrays. Each function calls QBOpen, fills
' an entity from the row through a shared add/modify routine in add mode, calls the add routine,
' and on success appends the returned record to a module-level collection and writes a log entry.
' Both keep nesting counters in module-level levels and report failure by returning False with a
' reason in pOutReason. The vendor path splits colon-separated names and, when chkAddParents is
' checked, adds missing parent vendors recursively before the leaf.
Option Strict Off
Option Explicit On
Imports BRIRORO.QBCommonCL
Imports BRIRORO.OAuth2Endpoints
Imports System.Windows.Forms
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Partial Module aIIFImporterM

    ''' <summary>
    ''' Returns True only when the customer was added, with failure text in pOutReason. pName and
    ''' pParent appear only in log text; the customer's name comes from the row's NAME column.
    ''' </summary>
    Public Function CustomerAddSubIIFTrns(ByRef pNdxAR() As Short, Optional ByVal pName As String = "", Optional ByVal pParent As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer
        Dim L As Boolean
        Dim iCnt As Short
        Dim AName As String
        Dim LName As String
        Dim FName As String
        Dim FMName As String
        Dim CName As String
        Dim Contact1 As String
        Dim Contact2 As String
        Dim NoteFld As String
        Dim DeliveryMethodName As String
        Dim Email As String
        Dim Fax As String
        Dim Note As String
        Dim NewId As String
        Dim NewSyncToken As String
        Dim OkToDupJobName As Boolean
        Dim CustomerIsJob As Boolean
        Dim CF4 As String
        Dim CF2 As String
        Dim CF5 As String
        Dim CF6 As String
        Dim CF7 As String
        Dim CF1 As String
        Dim CF3 As String
        Dim Terms As String
        Dim CT1 As String
        Dim ResaleNum As String
        Dim PayMeth As String
        Dim Salutation As String
        Dim Suffix As String
        Dim MainPhone As String
        Dim PHONE2 As String
        Dim MobilePhone As String
        Dim JOBCUSTTOLD As String
        Dim Msg As String
        Try
            Msg = "Customer Add Sub IIF Trans Entered name=" & pName & " Parent=" & pParent
            fnDebug(Msg, 5, False, True, True, False, "")
            ThisModName = "Customer Add Sub IIF Trns name=" & pName & " Parent=" & pParent

            QBOpen("", "", True, False, "", False, True, "")
            ' A negative level on entry is reset to 0 and nothing is added, so the function
            ' returns False.
            If CustomerAddSubIIFTrns_Level < 0 Then
                CustomerAddSubIIFTrns_Level = 0
            Else

                JOBCUSTTOLD = ""

                ' Each call reads one field's column out of Flds, using pNdxAR to locate it within
                ' this row.
                GetIfThere(AName, pNdxAR, pgmfNAME, Flds, False, 0, False, True, True, "")
                GetIfThere(LName, pNdxAR, pgmfLName, Flds, False, 0, False, True, True, "")
                GetIfThere(FName, pNdxAR, pgmfFName, Flds, False, 0, False, True, True, "")
                GetIfThere(FMName, pNdxAR, pgmFMName, Flds, False, 0, False, True, True, "")
                GetIfThere(CName, pNdxAR, pgmfCOMPANYNAME, Flds, False, 0, False, True, True, "")
                GetIfThere(Contact1, pNdxAR, pgmfCont1, Flds, False, 0, False, True, True, "")
                GetIfThere(Contact2, pNdxAR, pgmfCont2, Flds, False, 0, False, True, True, "")
                GetIfThere(NoteFld, pNdxAR, pgmfNOTE, Flds, False, 0, False, True, True, "")
                GetIfThere(Email, pNdxAR, pgmfEMAIL, Flds, False, 0, False, True, True, "")

                GetIfThere(Fax, pNdxAR, pgmfFAXNUM, Flds, False, 0, False, True, True, "")
                GetIfThere(MainPhone, pNdxAR, pgmfPHONE1, Flds, False, 0, False, True, True, "")
                GetIfThere(PHONE2, pNdxAR, pgmfPHONE2, Flds, False, 0, False, True, True, "")
                GetIfThere(MobilePhone, pNdxAR, pgmFMobile, Flds, False, 0, False, True, True, "")

                GetIfThere(ResaleNum, pNdxAR, pgmfResaleNum, Flds, False, 0, False, True, True, "")
                GetIfThere(Terms, pNdxAR, pgmFTERMS, Flds, False, 0, False, True, True, "")
                GetIfThere(PayMeth, pNdxAR, pgmfPayMeth, Flds, False, 0, False, True, True, "")
                GetIfThere(DeliveryMethodName, pNdxAR, pgmfDeliveryMethod, Flds, False, 0, False, True, True, "")
                GetIfThere(Salutation, pNdxAR, pgmfSALUTATION, Flds, False, 0, False, True, True, "")
                GetIfThere(Suffix, pNdxAR, pgmfSuffix, Flds, False, 0, False, True, True, "")
                i = i
                ' Turns the escape tokens held in NLc, CRc, LFc and Tabc back into real newline,
                ' carriage return, line feed and tab characters.
                Note = Replace(Replace(Replace(Replace(Note, NLc, vbCrLf), CRc, vbCr), LFc, vbLf), Tabc, vbTab)

                ' The common routine fills CustomerAdd from the row in add mode ("A"). If it
                ' fails, the level is reset and the add is skipped, leaving pOutReason as that
                ' routine set it.
                If DoCustomerAddModCommonIIF(CustomerAdd, pNdxAR, AName, JOBCUSTTOLD, Flds, "A", True, pOutReason) <> True Then
                    CustomerAddSubIIFTrns_Level = 0
                    GoTo L0
                End If
                V = SAddrAR
                ListID = ""

                ' A pending stop request is consumed here. The flag is cleared and retB becomes
                ' ERRCANCEL, so the function returns False without calling the service.
                If bStop = True Then
                    bStop = False
                    retB = ERRCANCEL
                    GoTo L0
                End If

                ' Unused positions are passed as Nothing or empty. On success the call fills
                ' CustomerRet, NewId and NewSyncToken. On failure its reason is wrapped with mName
                ' and a fixed internal code.
                If aQBCom.CustomerAddSub(AName, LName, FName, FMName, Salutation, Suffix, CName, Nothing, Nothing,
                     MainPhone, PHONE2, MobilePhone, Fax, BAddrAR, SAddrAR, Email, CT1, Nothing, Contact1, Contact2, Nothing, Nothing, "",
                     Note, CustomerIsJob, OkToDupJobName, PayMeth, Nothing, Terms, Nothing, DeliveryMethodName, ResaleNum, NoteFld, "",
                     "", "", Date.MinValue, "", "", CustomerRet, NewId, NewSyncToken, "", "",
                     CF1, CF2, CF3, CF4, CF5, CF6, CF7, Nothing, False, False, True, "", "", "", "", -49, "", pOutReason) = False Then
                    iCnt += 1
                    Msg = "Customer Add Sub IIF Trns back from aqbCom with error " & pOutReason
                    fnDebug(Msg, 5, False, True, True, False, "")
                    pOutReason = "Failed to add customer (" & mName & ") " & pOutReason & " Internal 4432"
                    CustomerAddSubIIFTrns_Level = 0
                    GoTo L0
                End If

                ' The collection is created on first use, and each added customer is appended so
                ' the run holds every record it created.
                If CustomerCollection Is Nothing Then CustomerCollection = New Collection
                Call CustomerCollection.Add(CustomerRet)
                DoWriteLog(AName, "", "", TheRefNo, "CUSTOMER", CustomerRet.Id, CustomerRet, "Added", CustomerRet.SyncToken, "")
                ' The back-out key joins the new Id, sync token and name. For example, Id 58,
                ' token 0 and name Acme give Customer_58_0_Acme. A failure to register it neither
                ' undoes the add nor changes the result.
                If Add2BackOutList("", -11, "", "", "", "Customer_" & NewId & "_" & NewSyncToken & "_" & AName, "Customer_" & NewId, pOutReason) = False Then
                    i = i
                End If
                L = True

            End If

        Catch ex As Exception
            ' Any exception ends the add with L still False. The message, plus the inner
            ' exception's message when present, goes to pOutReason and Ern/Erd, and the user is
            ' then asked whether to continue.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "xxx Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim d As String
            d = Right(ex.StackTrace, 10)
            If MyTesting Then
                Stop
            End If

            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

L0:
        Msg = "Customer Add Sub IIF Trns Exit " & L & " " & pOutReason & " CustomerAddSubIIFTrns_Level=" & CStr(CustomerAddSubIIFTrns_Level)
        fnDebug(Msg, 5, False, True, True, False, "")

        ' The level is lowered on every exit, forced to 0 on failure and clamped at 0, so a
        ' successful call that started at 0 ends at 0 rather than -1.
        CustomerAddSubIIFTrns_Level = CustomerAddSubIIFTrns_Level - 1
        If L = True Then
            ' Success clears the shared error fields so they no longer hold an earlier error.
            Ern = 0
            Erd = ""
            Try
                Msg = "INFO" & vbTab & InCntWorkingOn & vbTab & mName & vbTab & "Customer" & mName & " Added via ref=" & TheRefNo & " Rec#=" & InCntWorkingOn
            Catch ex As Exception
                Ern = Err.Number
                Erd = ex.Message
            End Try
        Else
            CustomerAddSubIIFTrns_Level = 0
        End If
        If CustomerAddSubIIFTrns_Level < 0 Then
            CustomerAddSubIIFTrns_Level = 0
        End If
        Return L
    End Function
    ''' <summary>
    ''' Returns True when the vendor was added, or when the user chose to continue after an error.
    ''' The new Id and sync token come back through pOutListId and pOutEditSequence. A non-empty
    ''' pName replaces the name read from the row.
    ''' </summary>
    Public Function VendorAddSubIIFTrns(ByRef pNdxAR() As Short, Optional ByVal pName As String = "", Optional ByVal pParent As String = "", Optional ByVal pParentListId As String = "", Optional ByRef pOutListId As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ThisModName = "Vendor Add Sub IIF Trns"
        ' Runtime errors jump to L3, which decides whether to rerun the failing statement, skip it
        ' or return.
        On Error GoTo L3
        Dim n As Integer
        Dim L As Boolean ' True if all went well
        Dim CNameF As String
        Dim Last As String
        Dim CTemp As String
        Dim ParParent As String
        Dim CTempAr() As String
        Dim F1099 As String
        Dim Note As String
        Dim VendTypeName As String
        Dim ExpAcctListID As String
        Dim EMail As String
        Dim VAddrAR() As String

        QBOpen("", "", True, False, "", False, True, "")

        retB = 0
        pOutReason = ""
        pOutListId = ""
        pOutEditSequence = ""
        ParParent = ""
        GetIfThere(mName, pNdxAR, pgmfNAME, TrnsFlds, False, 0, False, True, True, "")

        ' Drops spaces around colons so each level separator is bare. For example, "Acme : East"
        ' becomes "Acme: East" and then "Acme:East".
        mName = Replace(Replace(mName, " :", ":"), ": ", ":")
        If Len(Last) = 0 Then
            Last = Trim(mName)
        End If

        If Len(pName) > 0 Then
            mName = Trim(pName)
        End If

        CTemp = mName
        CTempAr = Split(CTemp, ":")
        iFlds = UBound(CTempAr)
        For n = 0 To iFlds
            CTempAr(n) = Trim(CTempAr(n))
        Next
        ' An empty name splits to a single empty element, which is reported as a blank-row warning
        ' and returns False.
        If iFlds < 0 OrElse (iFlds = 0 AndAlso Len(CTempAr(0)) = 0) Then
            Msg = "Blank row # " & InCnt
            pOutReason = Msg
            DoErrorsNoReturn(Msg, "WARNING" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Else
            ' The last segment is the vendor's own name, and the level counter rises only on this
            ' path.
            CNameF = CTempAr(iFlds)
            VendorAddSubIIFTrnsLevel += 1
            If iFlds > 0 Then
                ' Scans back to the last colon. For "A:B:C", n stops at 4, so ParParent is "A:B"
                ' while CNameF is "C".
                For n = Len(CTemp) To 1 Step -1
                    If Mid(CTemp, n, 1) = ":" Then
                        Exit For
                    End If
                Next
                ParParent = Left(CTemp, n - 1)

                ' With chkAddParents unchecked, the parent is neither looked up nor created, and
                ' only the leaf is added.
                If Not FormMain.chkAddParents.Checked Then
                    GoTo L0
                End If

                ' When the parent query returns False, this function calls itself with the
                ' parent's full path, which in turn adds any missing ancestors before the parent.
                If aQBCom.VendorQuerySub(ParParent, "", "", CStr(1), Nothing, Nothing, True, 100, "", "", "", "", Nothing, "", "", False, True, "", "", Nothing, "") = False Then
                    If VendorAddSubIIFTrns(pNdxAR, ParParent, "", "", "", "", pOutReason) = False Then
                        ' A failed parent add sets the level to -39 and returns False without
                        ' adding the leaf.
                        VendorAddSubIIFTrnsLevel = -39
                        GoTo L2
                    End If

                    mName = Trim(CTempAr(VendorAddSubIIFTrnsLevel - 1))
                    n = n
                End If
            ElseIf iFlds = 0 Then
                ParParent = ""
                mName = Trim(CTempAr(iFlds))
            End If
L0:
            'Except first one add parent
            mName = CNameF

            On Error GoTo L3

            VendorAdd = New Vendor()
            ' The full name is set before the common routine fills the rest of VendorAdd from the
            ' row in add mode.
            aQBCom.QBSetVal(VendorAdd.FullyQualifiedName, mName, False, False, False, True, False, "")
            If DoVendorAddModCommonIIF(VendorAdd, "A", pNdxAR, mName, ParParent, TrnsFlds, pOutReason) <> True Then
                GoTo L2
            End If
            ListID = ""
            GetFldTrnsNdxIfThere(F1099, pgmF1099, False, False)

            ' pParent and pParentListId go to the add as the parent reference. On success,
            ' pOutListId and pOutEditSequence receive the new record's values.
            If aQBCom.VendorAddSub(mName, Nothing, Nothing, Nothing, "", "", "", ExpAcctListID, pParent, pParentListId,
                                   Nothing, Nothing, Nothing, Nothing, Nothing, VAddrAR, Nothing, Nothing, Nothing, EMail,
                                   Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                   Note, "", Date.MinValue, F1099, VendTypeName, "", VendorRet, pOutListId, pOutEditSequence,
                                   Nothing, "", "", "", Nothing, False, pOutReason) = False Then

                pOutReason = "Vendor (" & mName & ") could not be added " & pOutReason
            Else
                ' ListID was cleared above, so it takes the returned record's Id and sync token
                ' whenever a record came back.
                If ListID = "" AndAlso VendorRet IsNot Nothing Then
                    ListID = VendorRet.Id
                    EditSequence = VendorRet.SyncToken
                End If
                If VendorCollection Is Nothing Then VendorCollection = New Collection
                Call VendorCollection.Add(VendorRet)
                DoWriteLog(mName, "", "", TheRefNo, "VENDOR", "", VendorRet, "Added", "", "")
                L = True
            End If
        End If
L2:
        ' Every exit, including the blank-row, failed-parent and error paths, lowers the level
        ' once.
        VendorAddSubIIFTrnsLevel -= 1
        Return L
L3:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Vendor Add Sub iif trns err " & Ern & " " & Erd & ", rec#=" & InCnt
        ' While testing, the debugger stops and Resume reruns the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If
        fnDebug(Msg, 5, False, True, True, False, "")
        ' This one error number is skipped, and execution continues with the statement after the
        ' one that failed.
        If Err.Number = -2147220725 Then
            Resume Next
        End If
        ' Other errors ask the user whether to continue, stop or cancel, and the answer arrives in
        ' retB.
        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
        ' VB reads this as L = (retB = vbYes), so the result is True only when retB equals vbYes;
        ' any other value returns False.
        L = retB = vbYes
        ' Leaving through L2 keeps the level decrement on the error path as well.
        Resume L2
    End Function

End Module
