' Fills a QuickBooks Online Employee object from the current import row and scans credit memos
' from the form. The employee routine reads cells from the shared Flds array through the column
' map sNdxAR, where an index of 0 or less means the column is not mapped. It creates phone, fax,
' mobile and email sub-objects only when their cell has a value, and always creates an address.
' The scan button chooses between an invoice scan and a credit memo scan. The credit memo scan
' queries QuickBooks and passes each memo with a positive balance to DoCreditMemos, reporting
' failures through Ern/Erd and DoErrorsNoReturn.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Intuit.Ipp.Data
Imports BRIRORO.QBCommonCL
Imports System.Web.HttpUtility
Imports System.Runtime.CompilerServices
Imports BRIRORO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Add Mod Common"
    ''' <summary>
    ''' Returns True once every field is copied; on an exception it returns False, fills pOutReason
    ''' and prompts the user to continue or terminate.
    ''' </summary>
    Public Function EmployeeAddModCommonIIF_2022_04_30( _
        ByVal pObj As Intuit.Ipp.Data.Employee, _
        Optional ByRef pOutReason As String = "") As Boolean
        Dim Arrname() As String
        Dim fName, lName, mInit, pName As String
        fName = ""
        mInit = ""
        lName = ""
        pName = ""

        Try
            fnDebug("qbFC Employee Add Mod Entered ", 5, False, True, True, False, "")

            GetFldSNdxIfThere(pName, pgmfNAME, False, False, Nothing)
            pObj.DisplayName = pName
            ' Name parsing: "Smith, John" splits on the comma, giving first "John" and last
            ' "Smith". "John Q Public" has no comma, so it splits on spaces into three parts:
            ' first "John", last "Public", middle "Q".
            Arrname = pName.Split(","c)
            If pName.Contains(",") Then
                fName = Arrname.Last.Trim
                lName = Arrname.First.Trim
            Else
                Arrname = pName.Split(" "c)
                fName = Arrname.First.Trim
                lName = Arrname.Last.Trim
            End If
            ' Only a name with three or more parts yields a middle value, and it is not trimmed.
            ' "John  Public" with two spaces splits into "John", "" and "Public", so the middle
            ' becomes empty.
            If Arrname.Length > 2 Then
                mInit = Arrname(1)
            End If

            ' A TelephoneNumber is created only when the column is mapped and its cell is
            ' non-empty. An existing number is still overwritten from the mapped column.
            If pObj.PrimaryPhone Is Nothing Then
                If sNdxAR(pgmfPHONE1) > 0 Then
                    If Flds(sNdxAR(pgmfPHONE1)) = "" Then
                    Else
                        pObj.PrimaryPhone = New TelephoneNumber
                    End If
                End If
            End If
            If pObj.PrimaryPhone IsNot Nothing Then
                With pObj.PrimaryPhone
                    QBSetValFlds(.FreeFormNumber, sNdxAR(pgmfPHONE1), False, Nothing, False, False, False, "")
                End With
            End If
            If pObj.Fax Is Nothing Then
                If sNdxAR(pgmfFAXNUM) > 0 Then
                    If Flds(sNdxAR(pgmfFAXNUM)) = "" Then
                    Else
                        pObj.Fax = New TelephoneNumber
                    End If
                End If
            End If
            If pObj.Fax IsNot Nothing Then
                With pObj.Fax
                    QBSetValFlds(.FreeFormNumber, sNdxAR(pgmfFAXNUM), False, Nothing, False, False, False, "")
                End With
            End If
            If pObj.Mobile Is Nothing Then
                If sNdxAR(pgmfPHONE2) > 0 Then
                    If Flds(sNdxAR(pgmfPHONE2)) = "" Then
                    Else
                        pObj.Mobile = New TelephoneNumber
                    End If
                End If
            End If
            If pObj.Mobile IsNot Nothing Then
                With pObj.Mobile
                    QBSetValFlds(.FreeFormNumber, sNdxAR(pgmfPHONE2), False, Nothing, False, False, False, "")
                End With
            End If
            ' Follows the same rule as the phones: an EmailAddress is created only for a mapped,
            ' non-empty cell.
            If pObj.PrimaryEmailAddr Is Nothing Then
                If sNdxAR(pgmfEMAIL) > 0 Then
                    If Flds(sNdxAR(pgmfEMAIL)) = "" Then
                    Else
                        pObj.PrimaryEmailAddr = New EmailAddress
                    End If
                End If
            End If
            QBSetValFlds(pObj.PrimaryEmailAddr, sNdxAR(pgmfEMAIL), False, Nothing, False, False, False, "")

            ' The address is always created, so every Employee sent carries a PrimaryAddr, even
            ' when no address columns are mapped.
            If pObj.PrimaryAddr Is Nothing Then
                pObj.PrimaryAddr = New PhysicalAddress
            End If
            With pObj.PrimaryAddr
                QBSetValFlds(.Line1, sNdxAR(pgmfADDR1), False, Nothing, False, False, False, "")
                QBSetValFlds(.Line2, sNdxAR(pgmfADDR2), False, Nothing, False, False, False, "")
                QBSetValFlds(.Line3, sNdxAR(pgmfADDR3), False, Nothing, False, False, False, "")
                QBSetValFlds(.Line4, sNdxAR(pgmfADDR4), False, Nothing, False, False, False, "")
                QBSetValFlds(.City, sNdxAR(pgmfCity), False, Nothing, False, False, False, "")
                QBSetValFlds(.CountrySubDivisionCode, sNdxAR(pgmfState), False, Nothing, False, False, False, "")
                QBSetValFlds(.PostalCode, sNdxAR(pgmFPostalCode), False, Nothing, False, False, False, "")
                QBSetValFlds(.CountryCode, sNdxAR(pgmFCountry), False, Nothing, False, False, False, "")
            End With

            ' An explicit first-name column wins when it is mapped and non-empty; otherwise the
            ' value parsed from the display name is used. Middle and last names below follow the
            ' same rule.
            If sNdxAR(pgmfFName) > 0 AndAlso Flds(sNdxAR(pgmfFName)) <> "" Then
                QBSetValFlds(pObj.GivenName, sNdxAR(pgmfFName), False, Nothing, False, False, False, "")
            Else
                pObj.GivenName = fName
            End If
            If sNdxAR(pgmFMName) > 0 AndAlso Flds(sNdxAR(pgmFMName)) <> "" Then
                QBSetValFlds(pObj.MiddleName, sNdxAR(pgmFMName), False, Nothing, False, False, False, "")
            Else
                pObj.MiddleName = mInit
            End If
            If sNdxAR(pgmfLName) > 0 AndAlso Flds(sNdxAR(pgmfLName)) <> "" Then
                QBSetValFlds(pObj.FamilyName, sNdxAR(pgmfLName), False, Nothing, False, False, False, "")
            Else
                pObj.FamilyName = lName
            End If
            QBSetValFlds(pObj.PrintOnCheckName, sNdxAR(fPrintAS), False, Nothing, False, False, False, "")
            QBSetValFlds(pObj.Suffix, sNdxAR(pgmfSuffix), False, Nothing, False, False, False, "")

            EmployeeAddModCommonIIF_2022_04_30 = True
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            ' The reason adds the inner exception message and, in testing mode, the stack trace.
            ' The caller receives it through ByRef.
            pOutReason = "Employee Add Mod Common IIF Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If CommonM.MyTesting Then
                If Not ex.StackTrace Is Nothing Then
                    pOutReason = pOutReason & " " & ex.StackTrace
                End If
            End If
            If CommonM.MyTesting Then Stop
            ' The Yes/No prompt lets the operator continue or terminate the run after a failed
            ' employee.
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
        ' Logs the final result, True or the default False, together with any reason, on both the
        ' success and error paths.
        fnDebug("qbFC Employee Add Mod Exit " & EmployeeAddModCommonIIF_2022_04_30 & " " & pOutReason, 5, False, True, True, False, "")
    End Function
#End Region


    ''' <summary>
    ''' Disables the form controls during the scan and re-enables them afterwards. The CM check box
    ''' selects the credit memo scan; otherwise the invoice scan runs. The label ends with either
    ''' the returned error text or a completion message.
    ''' </summary>
    Private Sub cmdScanCMs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCMScanInvoices.Click

        Dim TheError As String = ""
        Me.lblMsg.Text = "Doing Credit Memo Scans "
        Me.lblMsg.Refresh()
        SetCtls(False)

        If Not Me.chkCMScanCMs.Checked Then
            Me.lblMsg.Text = "Starting Invoice scan for Credit Memos "
            Me.lblMsg.Refresh()
            If Not DoScanInvoices4CMs(TheError) Then
                Me.lblMsg.Text = TheError
            Else
                Me.lblMsg.Text = "Doing Credit Memo Scans complete "
            End If
        Else
            Me.lblMsg.Text = "Starting Credit Memo scan "
            Me.lblMsg.Refresh()
            If Not DoScanCMs(TheError) Then
                Me.lblMsg.Text = TheError
            Else
                Me.lblMsg.Text = "Doing Credit Memo Scans complete "
            End If
        End If
        SetCtls(True)

    End Sub

    Private Function DoScanInvoices4CMs(Optional ByRef pOutReason As String = "") As Boolean
        ' Logs and returns straight away, so the result stays False and pOutReason is left
        ' unchanged.
        fnDebug("Do Scan Invoices4 CMs Exit " & DoScanInvoices4CMs & " " & pOutReason, 5, False, True, True, False, "")

        Exit Function

L2:
        Ern = Err.Number : Erd = Err.Description
        If MyTesting Then
            If Ern = 438 Then
                Resume Next
            End If
            Stop
            If Ern = 438 Then
                Resume Next
            End If
        End If
        If Ern = 438 Then
            Resume Next
        End If
        Msg = "Do Scan Invoices4 CMs  Err=" & Ern & " " & Erd
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

    End Function

    'https://developer.intuit.com/app/developer/qbo/docs/api/accounting/all-entities/creditmemo
    Private Function DoScanCMs(Optional ByRef pOutReason As String = "") As Boolean
        ' Errors jump to L2. There, error 438 resumes at the next statement; any other error
        ' prompts the user and resumes at L1, so the function returns False unless it had already
        ' set True.
        On Error GoTo L2
        Dim DocNumber As String
        Dim ss As String
        Dim PaymtDate As String
        Dim BalAmt As Double
        Dim SalesID As String
        Dim iCnt As Integer, AcctCodeNdx As Integer

        fnDebug("Do Scan CMs Entered " & dtpScanCM.Text & " " & dtpScanCM.Value, 5, False, True, True, False, "")
        OpenErrLog("OUTPUT", True, True, "", "")
        ' The date picker supplies both a full timestamp and a date-only string for the query
        ' filters.
        ss = Format(dtpScanCM.Value, "yyyy-MM-dd HH:mm:ss")
        PaymtDate = Format(dtpScanCM.Value, "yyyy-MM-dd")
        ' Passes the Closed paid-status filter and a limit of 500. A failed query skips the loop
        ' and returns False, with the reason left in pOutReason.
        If Not qbCommon.aQBCom.CreditMemoQuerySub("", "", True, "", "", True, "", "", "", PaymtDate, ss, "", "", Nothing, Nothing, True, 500, Nothing, "", False, False, BRIRORO.QBCommonCL.enPaidStatus.Closed, Nothing, "", "", "", pOutReason) Then GoTo L1
        SalesID = ""
        iCnt = 0
        AcctCodeNdx = 0
        For Each CreditMemoRet In qbCommon.CreditMemoCollection
            BalAmt = System.Convert.ToDouble(CreditMemoRet.Balance)
            SalesID = CreditMemoRet.Id
            PaymtDate = Format(CreditMemoRet.TxnDate, "yyyy-MM-dd")
            DocNumber = ""
            qbCommon.aQBCom.QBGetVal(CreditMemoRet.DocNumber, DocNumber, False, False, False)
            itrnNdx = 0
            ' The per-transaction arrays are resized to six slots (0 to 5) and itrnNdx is reset
            ' for every memo, so no state carries over between memos.
            ReDim TrnsNoAR(5), TrnsIDAR(5), TrnsESAR(5), TrnsBalAmtAR(5), TrnsDateAR(5), TrnsXNdxAR(5)
            ReDim TrnsDateAR(5)
            ' Only memos with a positive remaining balance are processed. The shared custNm and
            ' ListID are set before the call so that DoCreditMemos works against that memo's
            ' customer.
            If BalAmt > 0 Then
                qbCommon.custNm = CreditMemoRet.CustomerRef.name
                qbCommon.ListID = CreditMemoRet.CustomerRef.Value
                ' The balance is passed both as a positive amount and as its negative. On failure
                ' iCnt counts the miss; a cancel result in retB stops the whole scan with False,
                ' while any other failure skips to the next memo.
                If Not DoCreditMemos(qbCommon.custNm, "", PaymtDate, BalAmt, -BalAmt, False, True, SalesID, False, False, pOutReason) Then
                    iCnt += 1
                    If retB = ERRCANCEL Then GoTo L1
                    GoTo Nextr
                End If
                ' Counts the memos that DoCreditMemos handled successfully.
                AcctCodeNdx += 1
            End If 'BalAmt processing
Nextr:
        Next 'salesid row
        DoScanCMs = True
L1:
        fnDebug("Do Scan CMs Exit " & DoScanCMs & " " & pOutReason, 5, False, True, True, False, "")

        Exit Function
L2:
        Ern = Err.Number : Erd = Err.Description
        If MyTesting Then
            If Ern = 438 Then
                Resume Next
            End If
            Stop
            If Ern = 438 Then
                Resume Next
            End If
        End If
        If Ern = 438 Then
            Resume Next
        End If
        Msg = "Do Scan CMs Err=" & Ern & " " & Erd
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Resume L1
    End Function

    ''' <summary>
    ''' Opening the file for Output and closing it at once creates CtlFile.dat in CTLPath, or
    ''' truncates it to empty if it already exists.
    ''' </summary>
    Public Sub WriteCTLFile(Optional ByRef pOutReason As String = "")
        Dim FileNum As Integer = FreeFile()
        TheFFN = CTLPath & "CtlFile.dat"
        FileOpen(FileNum, TheFFN, OpenMode.Output)
        FileClose(FileNum)
        fnDebug("Write Ctl File done ", 5, False, True, True, False, "")

    End Sub

End Class
