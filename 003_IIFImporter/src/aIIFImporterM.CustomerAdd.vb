' Imports one customer record from an IIF import into QuickBooks Online, either adding a new
' customer or modifying the one already there. The record's fields are read through GetIfThere
' using the record index array pNdxAR and Flds. The name is then looked up with
' QBAPIV3Cl.GetCustomerNdx, and the result chooses between aQBCom.CustomerAddSub and the
' aQBCom.CustomerModSub retry loop. Module state links the steps: retB carries dialog answers, and
' ListID, EditSequence and CustomerRet carry the customer's id, sync token and returned object.
' The function returns True only when an add or modify succeeds; every other path leaves it False
' with pOutReason set, then writes the debug and success logs.
Imports System.Web.UI
Imports System.Environment
Imports DevDefined.OAuth
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Consumer
Imports System.Web

Imports MiscSupport.FPS
Imports MiscSupport.Links
Imports MiscSupport.Network
Imports MiscSupport.DOSB
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Utility
Imports BRIRORO
Imports BRIRORO.QBAPIV3Cl
Imports BRIRORO.QBCommonCL
Imports System.Threading.Thread

Partial Module aIIFImporterM

#Disable Warning BC42105 ' Function doesn't return a value on all code paths. Are you missing a 'Return' statement?
#Disable Warning BC42105 ' Function doesn't return a value on all code paths. Are you missing a 'Return' statement?
    ''' <summary>
    ''' Returns True once the customer is added or changed, and False when the record is skipped,
    ''' cancelled or fails, with pOutReason saying why. pOutIsProject comes back True when the name
    ''' belongs to a project, which this import refuses to touch.
    ''' </summary>
    Public Function CustomerAddSubIIF(ByRef pNdxAR() As Short, Optional pName As String = "", Optional pParent As String = "", Optional ByRef pNew As Boolean = True, Optional ByRef pOutIsProject As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer
        Dim mID As String
        Dim n As String
        Dim mbal As String
        Dim msubL As String
        Dim mPriceLVLName As String
        Dim mExpAcct As String
        Dim mResType As String
        Dim mJobDesc As String
        Dim mJobStatus As String
        Dim mJobStart As Date
        Dim mJobEnd As String
        Dim mJobTYPE As String
        Dim mnote As String
        Dim mPhone As String
        Dim mPhone2 As String
        Dim mPhoneW As String
        Dim mAltPhone As String
        Dim mFax As String
        Dim mEmail As String

        Dim mRecName As String
        Dim mLName As String
        Dim mFName As String
        Dim mMName As String
        Dim mCompany As String
        Dim mContact As String
        Dim mCont2 As String
        Dim mNotePAD As String

        Dim mTermsName As String
        Dim mWebSite As String
        Dim mResaleNum As String
        Dim mPayMeth As String
        Dim mDelMeth As String
        Dim mSalut As String
        Dim mSuffix As String

        Dim mTaxable As String
        Dim mTaxItem As String
        Dim mTaxCODE As String

        Dim mOutErr As String
        Dim AddrSame As Boolean
        Dim UpdatedAddr As Boolean
        Dim jID As String

        Dim retMsg As String
        ' Counts failed add/modify attempts, and the modify loop uses it to stop retrying after
        ' the fifth failure.
        Dim retrycnt As Int16 = 0
        ' Goes into the success log entry and is switched to "Changed" only on the modify path.
        Dim Action As String = "Added"
        ' Cleared so that the later ERRCANCEL and vbYes checks react only to dialogs raised during
        ' this call, not to an answer left over from an earlier record.
        retB = 0
        pOutReason = ""
        pOutIsProject = False

        Try
            fnDebug("Customer Add Sub IIF " & pName & " " & pParent & " " & pNew, 5, False, True, True, False, "")
            ThisModName = "Customer Add Sub IIF"
            QBOpen("", "", True, False, "", False, True, "")
            mTaxable = ""
            mTaxItem = ""
            mTaxCODE = ""

            ' Each GetIfThere call takes the record index, a field constant and Flds, and its
            ' first argument receives that field's value for the current record.
            GetIfThere(mRecName, pNdxAR, pgmfNAME, Flds, False, 0, False, True, True, "")
            GetIfThere(mLName, pNdxAR, pgmfLName, Flds, False, 0, False, True, True, "")
            GetIfThere(mFName, pNdxAR, pgmfFName, Flds, False, 0, False, True, True, "")
            GetIfThere(mMName, pNdxAR, pgmFMName, Flds, False, 0, False, True, True, "")
            GetIfThere(mCompany, pNdxAR, pgmfCOMPANYNAME, Flds, False, 0, False, True, True, "")

            GetIfThere(mContact, pNdxAR, pgmfCont1, Flds, False, 0, False, True, True, "")
            GetIfThere(mCont2, pNdxAR, pgmfCont2, Flds, False, 0, False, True, True, "")
            GetIfThere(mnote, pNdxAR, pgmfNOTE, Flds, False, 0, False, True, True, "")
            GetIfThere(mNotePAD, pNdxAR, pgmfNOTEPAD, Flds, False, 0, False, True, True, "")

            ' PHONE1 is read into mPhone2 and PHONE2 into mPhone, and that is the order in which
            ' both are passed to the add and modify calls.
            GetIfThere(mPhone2, pNdxAR, pgmfPHONE1, Flds, False, 0, False, True, True, "")
            GetIfThere(mPhone, pNdxAR, pgmfPHONE2, Flds, False, 0, False, True, True, "")
            GetIfThere(mPhoneW, pNdxAR, pgmfPHONEWork, Flds, False, 0, False, True, True, "")

            ' Falls back to the work phone when PHONE2 is blank, so a record with an empty PHONE2
            ' and a work number keeps a main phone.
            If mPhone = "" Then
                mPhone = mPhoneW
            End If
            GetIfThere(mFax, pNdxAR, pgmfFAXNUM, Flds, False, 0, False, True, True, "")
            GetIfThere(mEmail, pNdxAR, pgmfEMAIL, Flds, False, 0, False, True, True, "")

            GetIfThere(mTermsName, pNdxAR, pgmFTERMS, Flds, False, 0, False, True, True, "")
            GetIfThere(mWebSite, pNdxAR, pgmFWebSIte, Flds, False, 0, False, True, True, "")
            GetIfThere(mResaleNum, pNdxAR, pgmfResaleNum, Flds, False, 0, False, True, True, "")

            GetIfThere(mPayMeth, pNdxAR, pgmfPayMeth, Flds, False, 0, False, True, True, "")
            GetIfThere(mDelMeth, pNdxAR, pgmfDeliveryMethod, Flds, False, 0, False, True, True, "")
            GetIfThere(mSalut, pNdxAR, pgmfSALUTATION, Flds, False, 0, False, True, True, "")
            GetIfThere(mSuffix, pNdxAR, pgmfSuffix, Flds, False, 0, False, True, True, "")

            GetIfThere(mTaxable, pNdxAR, pgmfTAXABLE, Flds, False, 0, False, True, True, "")
            GetIfThere(mTaxItem, pNdxAR, pgmFTaxItem, Flds, False, 0, False, True, True, "")
            GetIfThere(mTaxItem, pNdxAR, pgmFTaxItem, Flds, False, 0, False, True, True, "")
            GetIfThere(mTaxCODE, pNdxAR, pgmFTaxCode, Flds, False, 0, False, True, True, "")
            ' When the caller passes no name, the record's own NAME field is used; if both are
            ' empty, pName stays empty for the lookup.
            If pName = "" Then
                If Not mRecName = "" Then
                    pName = mRecName
                End If
            End If


            ' Turns the note pad's stored markers back into real CR/LF, CR, LF and tab characters
            ' before the text is sent. The replacements run in this order: NLc first, then CRc,
            ' LFc and Tabc.
            mNotePAD = Replace(Replace(Replace(Replace(mNotePAD, NLc, vbCrLf), CRc, vbCr), LFc, vbLf), Tabc, vbTab)

            ' A False result only stops this record when the user chose Cancel (retB = ERRCANCEL);
            ' any other failure carries on to the lookup.
            If DoCustomerAddModCommonIIF(Nothing, pNdxAR, pName, pParent, Flds, "M", False, pOutReason) = False Then  'problem may have null EL and caller does not expect
                If retB = ERRCANCEL Then
                    Exit Try
                End If
            End If
            ' A negative index means no customer with this name was found, which sends the code
            ' down the add branch below. Otherwise the index points into the QBAPIV3Cl customer id
            ' and sync-token arrays.
            QBAPIV3Cl.ThisCustomerNdx = QBAPIV3Cl.GetCustomerNdx(pName, True, True, "", True, ListID, EditSequence, CustomerRet, "", "", False, "", pOutIsProject, pOutReason)
            ' Leaves with False, and with pOutReason as the lookup set it, because projects are
            ' neither added nor modified here.
            If pOutIsProject = True Then
                WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & mRecName & vbTab & "Projects cannot be added or changed. Name=" & mRecName, False, False, "", "", "", "", "", "", "")
                Exit Try
            End If
            Action = "Added"
            'if needed, truncate the company name
            If Len(mCompany) > 50 Then
                Const MaxLen As Integer = 50
                mID = Left(mCompany, MaxLen)
                pOutReason = "Customer Company name > max of " & MaxLen & " being truncated from " & vbCrLf & mCompany & vbCrLf & "to" & vbCrLf & mID & vbCrLf & "Name=" & TheName & " Record#=" & InCntWorkingOn
                retMsg = "WARNING"
                ' In simulation mode the message is logged as INFO instead of WARNING.
                If FormMain.chkQBIIFSimulation.Checked Then
                    retMsg = "INFO"  'cannot change when simulating
                End If
                DoErrorsNoReturnCancelStop(pOutReason, retMsg & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                If retB = ERRCANCEL Then
                    Exit Try
                End If
                mCompany = mID
            End If
            ' An invalid email is handled in one of three ways: it is blanked silently if the
            ' ignore setting is on; otherwise the user may type a replacement (Yes), use blank
            ' (No), or cancel the import.
            If Not mEmail = "" Then
                If Not isEmailValid(mEmail, pOutReason) Then
                    pOutReason = "Customer Email address is invalid. Input correct email (" & mEmail & ")  Name=" & TheName & " Record#=" & InCntWorkingOn & " " & pOutReason
                    If FormMain.chkEmailIgnoreIfInvalid.Checked Then
                        WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, False, False, "", "", "", "", "", "", "")
                        mEmail = ""
                    Else
                        DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to enter new email, NO to use BLANK, Cancel to cancel import ", MsgBoxStyle.YesNoCancel, -4, False, False, True, 1, False, "")
                        If retB = ERRCANCEL Then
                            Exit Try
                        End If
                        If retB = vbYes Then 'yes
                            ' Keeps prompting, with the last entry as the default, until the user
                            ' gives a valid address or clears the box. A blank entry ends the loop
                            ' because the While test fails.
                            Do While Not mEmail = ""
                                mEmail = InputBox("Enter a valid email address for " & TheName & " blank to not use an email address", , mEmail)
                                If mEmail = "" Then
                                    WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & "Email address invalid using blank " & pOutReason, False, False, "", "", "", "", "", "", "")
                                Else
                                    If isEmailValid(mEmail, pOutReason) Then
                                        Exit Do
                                    End If
                                End If
                            Loop
                        Else 'no
                            WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & "Email address invalid using blank ", False, False, "", "", "", "", "", "", "")
                            mEmail = ""
                        End If
                    End If
                End If
            End If

            ' New customer branch: a failed add returns False with the reason tagged "Internal
            ' 4224".
            If QBAPIV3Cl.ThisCustomerNdx < 0 Then

                i = i 'dummy statement for breakpoint above
                If Not aQBCom.CustomerAddSub(pName, mLName, mFName, mMName, mSalut, mSuffix, mCompany, Nothing, Nothing, mPhone2, mPhone, mAltPhone, mFax, BAddrAR, SAddrAR, mEmail, mWebSite, Nothing, mContact, mCont2, mTaxCODE, Nothing, mTaxItem, mNotePAD, AddrSame, UpdatedAddr, mPayMeth, Nothing, mTermsName, Nothing, mDelMeth, mResaleNum, mnote, "", "", mJobTYPE, mJobStart, "", "", CustomerRet, jID, mJobEnd, "", "", mbal, msubL, mPriceLVLName, mExpAcct, mResType, mJobDesc, mJobStatus, Nothing, False, False, True, mTaxable, "", "", "", -49, "", pOutReason) Then
                    retrycnt += 1
                    pOutReason = "Failed to add customer (" & mRecName & ") " & pOutReason & " Internal 4224"
                    Exit Try
                End If
                ' The collection is created the first time it is needed, and every successfully
                ' added customer object is appended to it.
                If CustomerCollection Is Nothing Then
                    CustomerCollection = New Collection
                End If

                CustomerCollection.Add(CustomerRet)
                n = CustomerRet.Id
                ' mName receives the fully qualified name from the returned customer.
                mName = CustomerRet.FullyQualifiedName
                CustomerAddSubIIF = True
                Exit Try
            Else
                ' For an existing customer, the id and the current sync token come from the
                ' parallel QBAPIV3Cl arrays at the found index.
                ListID = QBAPIV3Cl.CustomerIDAR(QBAPIV3Cl.ThisCustomerNdx)
                EditSequence = QBAPIV3Cl.CustomerSyncTokenAR(QBAPIV3Cl.ThisCustomerNdx)

                ' The loop only exists to repeat the modify. It is left by GoTo done1 on success,
                ' by Exit Try on a setting or query failure, or by Exit Do when the user declines
                ' or the retries run out.
                Do 'just to set it up to do a continue
                    ' With the "don't modify if there" setting on, an existing customer is left
                    ' alone and the function returns False.
                    If FormMain.chkDONTModListIfThere.Checked Then
                        pOutReason = "Customer exists but not settings is not to modify " & pName
                        Exit Try
                    End If


                    If aQBCom.CustomerModSub(ListID, EditSequence, mRecName, mNotePAD, mnote, "", Nothing, mLName, mFName, mMName, mSalut, mSuffix, mCompany, mPhone2, mPhone, mAltPhone, mFax, BAddrAR, SAddrAR, mEmail, mWebSite, Nothing, mContact, mCont2, mTaxCODE, Nothing, mTaxable, AddrSame, UpdatedAddr, mPayMeth, Nothing, mTermsName, Nothing, mDelMeth, mResaleNum, True, "", "", "", "", mTaxItem, mbal, msubL, mPriceLVLName, mExpAcct, mResType, mJobDesc, mJobStatus, mJobEnd, CustomerRet, "", pOutReason) Then
                        GoTo done1  'the OK case 
                    End If
                    retrycnt += 1
                    pOutReason = "Failed to modify customer (" & pName & ") " & pOutReason
                    ' A concurrent-edit failure is retried automatically after a 2-second pause
                    ' without asking, by forcing retB to vbYes; every other failure asks the user.
                    If Not pOutReason.Contains("were working on this at the same time") Then
                        DoErrorsNoReturnStdCancel(pOutReason, "ERROR", vbCrLf & vbCrLf & "Retry? Hit Yes to RETRY, No to SKIP, Cancel to abort import" & vbCrLf, MsgBoxStyle.YesNoCancel, -5, False, False, True, 1, True, "")
                    Else
                        FormMain.lblMsg.Text = pOutReason & " Waiting 2 seconds. Retries=" & retrycnt
                        FormMain.lblMsg.Refresh()
                        fnDebug(FormMain.lblMsg.Text, 5, False, True, True, False, "")
                        Sleep(2000)
                        retB = vbYes
                    End If
                    ' Because retrycnt is raised before this test, the modify is tried at most
                    ' five times in total: after the fifth failure, 5 < 5 is False and the loop
                    ' exits.
                    If retB = vbYes AndAlso retrycnt < 5 Then
                        'get query to reset the local edit sequence then retry
                        If Not aQBCom.CustomerQuerySub(pName, "", ListID, "", "", "", "", "", True, 500, Nothing, False, "", False, "", EditSequence, Nothing, False, "", "", False, "", Date.MinValue, Date.MinValue, "", False, mOutErr) Then
                            pOutReason = "Failed to query customer to get new Sync Token " & vbCrLf & vbCrLf & pOutReason & vbCrLf & vbCrLf & mOutErr
                            DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                            Exit Try
                        End If
                        ' Writes the refreshed token back to the cached array, so later lookups of
                        ' this customer use the same value.
                        QBAPIV3Cl.CustomerSyncTokenAR(QBAPIV3Cl.ThisCustomerNdx) = EditSequence
                    Else
                        Exit Do
                    End If
                Loop
                ' Reached after Exit Do, and returns False with the last failure reason.
                Exit Try
done1:
                ' Only the successful modify reaches this label.
                Action = "Changed"
                CustomerAddSubIIF = True
            End If

#Disable Warning BC42105 ' Function doesn't return a value on all code paths. Are you missing a 'Return' statement?
        Catch ex As Exception
#Enable Warning BC42105 ' Function doesn't return a value on all code paths. Are you missing a 'Return' statement?
            Ern = Err.Number
            Erd = ex.Message
            ' The reason includes the inner exception's message when there is one, since service
            ' errors are often wrapped.
            pOutReason = "Customer Add Sub iif Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim stkTrace As String = Right(ex.StackTrace, 10)
            If MyTesting Then
                ' Breaks into the debugger when MyTesting is set, before the error dialog is
                ' shown.
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
Exitme:
        ' Runs after every path through the Try, whether it succeeded, exited early or caught an
        ' exception.
        fnDebug("Customer Add Sub IIF Exit " & CustomerAddSubIIF & " " & pOutReason, 5, False, True, True, False, "")
        ' Decrements the module-level CustomerAddSubIIF_Level counter on every exit.
        CustomerAddSubIIF_Level = CustomerAddSubIIF_Level - 1

        ' On success, the log entry uses the Id, FullyQualifiedName and SyncToken from
        ' CustomerRet. Any exception while logging only sets Ern/Erd, so the function's True
        ' result still stands.
        If CustomerAddSubIIF Then
            Try
                n = CustomerRet.Id
                mName = CustomerRet.FullyQualifiedName
                retMsg = "INFO" & vbTab & InCntWorkingOn & vbTab & mName & vbTab & "Customer" & vbTab & mName & " Add/mod via CUST record   Record#=" & InCntWorkingOn & vbTab & " LISTID=" & n & vbTab & "SyncToken=" & vbTab & CustomerRet.SyncToken

                DoWriteLog(mName, "", "", "CUST record", "Customer", n, CustomerRet, Action, CustomerRet.SyncToken, "")
            Catch ex As Exception
                Ern = Err.Number
                Erd = ex.Message
            End Try
        End If
    End Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths. Are you missing a 'Return' statement?
#Enable Warning BC42105 ' Function doesn't return a value on all code paths. Are you missing a 'Return' statement?

End Module
