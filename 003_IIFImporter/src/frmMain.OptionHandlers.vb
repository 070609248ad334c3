' Manages the main form's option controls and two test routines that take transactions or
' customers from a fixed date range and queue them for back-out. DeleteTrans picks one transaction
' type from the shared Doing string and queries it through a QBAPI...QuerySub helper. It hands
' each record to Add2BackOutTrans with a numeric type code, then calls DoBackOutTrns once at label
' L1. PopulateListOFs fills the control arrays before AddHanders attaches handlers to them, and
' DesignerExtension runs that setup and fits the form to the primary screen. Several handlers do
' nothing until MainComplete is True.
Imports System.Net
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Imports RestSharp
Imports Newtonsoft.Json
Imports BRIRORO.QBAPIV3Cl
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the Boolean from DoBackOutTrns, boxed as Object. If an exception is thrown before
    ''' L1, RetTf keeps its default of False.
    ''' </summary>
    Public Function DeleteTrans() As Object
        Dim dt As Date
        Dim n As Integer
        Dim RetTf As Boolean
        Dim id As String = ""
        Dim DocNumber As String = ""
        Dim dt1 As String = ""
        Dim dt2 As String = ""
        Dim ErrMsgOut As String = ""
        Dim Bills As List(Of Bill)
        Dim AccountID As String
        Dim cust As String

        ' The button is re-enabled at ExitHere, which both the success path and the Catch path
        ' reach, so it stays locked only while this call runs.
        cmdTest.Enabled = False
        If MyTesting Then
            Stop
        End If
        ' Month-first date strings bound every query below. Each loop later overwrites dt1 with a
        ' record's date text, but only after its query has already used the range.
        dt1 = "01/01/2020"
        dt2 = "12/01/2024"
        Try
            ' Doing is shared form state. Upper-casing it makes the comparisons below
            ' case-insensitive. "INVOICE" does not start with "B", so it skips the bill branch and
            ' matches the invoice test.
            Doing = "INVOICE"
            Doing = Doing.ToUpper
            ' A branch matches on the full name or on a prefix, so "BILLPAYMENT" would also take
            ' the bill branch.
            If Doing = "BILL" OrElse Doing.StartsWith("B") Then
                ' Only the date range and the message string are supplied; every other filter is
                ' Nothing, empty or zero.
                Bills = QBAPIBillQuerySub(Nothing, Nothing, Nothing, dt1, dt2, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", "", Nothing, Nothing, "", ErrMsgOut)
                If Bills.Count > 0 Then
                    For Each BillRet In Bills
                        id = BillRet.Id
                        DocNumber = BillRet.DocNumber
                        AccountID = BillRet.VendorRef.name
                        dt = BillRet.TxnDate
                        dt1 = dt.ToString
                        ' Type code 2 marks bills; invoices use 18, sales receipts 30 and payments
                        ' 26. A False result does not end the loop, so every returned record is
                        ' attempted.
                        If Not Add2BackOutTrans(2, DocNumber, id, BillRet, Doing, ErrMsgOut) Then
                            n = n
                        End If
                    Next
                End If
                ' Jumping to L1 skips the remaining branches, so one call queues only one
                ' transaction type before DoBackOutTrns runs.
                GoTo L1
            End If
            If Doing = "INVOICE" OrElse Doing.StartsWith("I") Then
                ' Doing is normalised to the full name because Add2BackOutTrans receives it
                ' alongside each record.
                Doing = "INVOICE"
                Dim invoices As List(Of Invoice)
                invoices = QBAPIInvoiceQuerySub(Nothing, "", "", "", "", "", "", dt1, dt2, "", "", "", "", Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", "", Nothing, Nothing, "", False, False, "", False, ErrMsgOut)
                For Each InvoiceRet In invoices
                    id = InvoiceRet.Id
                    DocNumber = InvoiceRet.DocNumber
                    cust = InvoiceRet.CustomerRef.name
                    dt = InvoiceRet.TxnDate
                    dt1 = dt.ToString
                    If Not Add2BackOutTrans(18, DocNumber, id, InvoiceRet, Doing, ErrMsgOut) Then
                        n = n
                    End If
                Next
                GoTo L1
            End If
            ' Values starting with "SO" are left for the sales order branch below.
            If Doing = "RECEIPT" OrElse Doing.StartsWith("SR") Then
                ' Receipts are passed to Add2BackOutTrans with Doing set to "INVOICE" and the
                ' literal "SALES RECEIPT" in place of the record object.
                Doing = "INVOICE"
                Dim salesReceipts As List(Of SalesReceipt)
                salesReceipts = QBAPISalesReceiptQuerySub(Nothing, Nothing, Nothing, Nothing, dt1, dt2, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", Nothing, "", True, True, False, ErrMsgOut)
                For Each SalesReceiptRet In salesReceipts
                    id = SalesReceiptRet.Id
                    DocNumber = SalesReceiptRet.DocNumber
                    cust = SalesReceiptRet.CustomerRef.name
                    dt = SalesReceiptRet.TxnDate
                    dt1 = dt.ToString
                    If Not Add2BackOutTrans(30, DocNumber, id, "SALES RECEIPT", Doing, ErrMsgOut) Then
                        n = n
                    End If
                Next
                GoTo L1
            End If
            ' Sales orders add nothing here but still reach L1, so DoBackOutTrns runs without new
            ' entries from this call.
            If Doing = "SALES ORDER" OrElse Doing.StartsWith("SO") Then
                GoTo L1
            End If
            ' The payment branch has no jump and falls straight into L1. A Doing value that no
            ' branch matches also ends up there.
            If Doing = "PAYMENT" OrElse Doing.StartsWith("PAY") Then
                Dim payments As List(Of Payment)
                Doing = "PAYMENT"
                payments = QBAPIPaymentQuerySub(Nothing, Nothing, "", Nothing, Nothing, dt1, dt2, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, "", "", Nothing, Nothing, True, False, ErrMsgOut)
                For Each pmt As Payment In payments
                    id = pmt.Id
                    DocNumber = pmt.DocNumber
                    cust = pmt.CustomerRef.name
                    dt = pmt.TxnDate
                    dt1 = dt.ToString
                    If Not Add2BackOutTrans(26, DocNumber, id, pmt, Doing, ErrMsgOut) Then
                        n = n
                    End If
                Next
            End If
L1:
            ' Processes whatever the branch above queued, and its result becomes the function's
            ' return value.
            RetTf = DoBackOutTrns(ErrMsgOut)
            If Not RetTf Then
                n = n
            End If
            GoTo ExitHere
        Catch ex As System.Exception
            ' Ern and Erd hold the error for other code. The inner exception's text is appended to
            ' ErrMsgOut so that the exit log line shows it.
            Ern = Err.Number
            Erd = ex.Message
            If ex.InnerException IsNot Nothing Then
                ErrMsgOut = ErrMsgOut & " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Stop
            End If

        End Try
ExitHere:
        fnDebug("Delete Trans Exit " & CStr(RetTf) & " " & ErrMsgOut, 5, False, True, True, False, "")
        cmdTest.Enabled = True
        Return RetTf
    End Function

    ''' <summary>
    ''' Test routine: queries customers in the same fixed range and adds one back-out entry per
    ''' customer through Add2BackOutList with code -11.
    ''' </summary>
    Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
        Dim n As Integer
        Dim cn As String = ""
        Dim pmid As String = ""
        Dim dt As String = ""
        Dim vend As String = ""
        Dim dt2s As String = ""
        Dim ln As String = ""
        Dim s As String = ""
        Dim ErrMsg As String = ""
        Dim ret As Object
        Dim ox As Term = Nothing
        cmdTest.Enabled = False
        Dim DoCheck As String = "0"
        If MyTesting Then
            Stop
        End If
        dt = "01/01/2020"
        dt2s = "12/01/2024"
        Try
            ' "CUSTOMER" starts with "C", so the customer branch below runs.
            Doing = "CUSTOMER"
            Doing = Doing.ToUpper
            ' The dates are parsed month-first with the invariant culture, whatever the machine's
            ' regional settings.
            Dt1 = Date.ParseExact(dt, "MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
            Dt2 = Date.ParseExact(dt2s, "MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
            ' The current time is passed as the third date argument of the customer query.
            Dt3 = Now
            If Doing = "CUSTOMER" OrElse Doing.StartsWith("C") Then
                Dim custName As String
                Dim custs As List(Of Customer)
                Dim cust1 As Customer = Nothing
                Dim outId As String = ""
                Dim outSyncToken As String = ""
                Dim email As String = ""
                Dim outCnt As Integer = 0
                Dim doStartingWith As Boolean = False
                Dim outIsProject As Boolean = False
                custName = ""
                ' An empty name with doStartingWith False is sent together with the out-variables
                ' the helper may fill.
                custs = QBAPICustomerQuerySub(custName, Nothing, cust1, outId, outSyncToken, email, outCnt,
                    Dt1, Dt2, doStartingWith, outIsProject, Dt3, ErrMsg)
                If custs.Count > 0 Then
                    For Each CustomerRet In custs
                        cn = CustomerRet.Id
                        vend = CustomerRet.NameAndId
                        dt = CustomerRet.MetaData.CreateTime.ToString
                        s = CustomerRet.SyncToken
                        ' Keys are built from Id and SyncToken. Id "58" with SyncToken "3" gives
                        ' "Customer_58_3_58" and "Customer_58".
                        If Not Add2BackOutList("", -11, "", "", "", "Customer_" & cn & "_" & s & "_" & cn, "Customer_" & cn, ErrMsg) Then
                            n = n
                        End If
                    Next
                End If
            End If
        Catch ex As System.Exception
            Ern = Err.Number
            Erd = ex.Message
            If ex.InnerException IsNot Nothing Then
                ErrMsg = ErrMsg & " " & ex.InnerException.Message
            End If

            If MyTesting Then
                Stop
            End If
        End Try


        ' Reached after both normal completion and a caught exception, so the button is always
        ' restored.
        cmdTest.Enabled = True
    End Sub
    ''' <summary>
    ''' Each check box in an array gets the same handler. Running this twice would attach the
    ''' handler twice, so it fires twice per change.
    ''' </summary>
    Public Sub AddHanders()
        For Each CHK In chkRPInvRefNoInMemo
            AddHandler CHK.CheckStateChanged, AddressOf chkRPInvRefNoInMemo_CheckStateChanged
        Next
        For Each CHK In chkBillRefNoInMemo
            AddHandler CHK.CheckStateChanged, AddressOf chkBillRefNoInMemo_CheckStateChanged
        Next
        For Each CHK In chkIgnoreColumn
            AddHandler CHK.CheckStateChanged, AddressOf chkIgnoreColumn_CheckStateChanged
        Next
        For Each CHK In chkCMInvRefNoInMemo
            AddHandler CHK.CheckStateChanged, AddressOf chkCMInvRefNoInMemo_CheckStateChanged
        Next
    End Sub
    ''' <summary>
    ''' Each MakeCtlArray call gets the first control of a group, its array and a count. Arrays must
    ''' be built before AddHanders loops over them.
    ''' </summary>
    Public Sub PopulateListOFs()
        MakeCtlArray(_fraBase_0, fraBase, 10, Me)
        MakeCtlArray(_chkCMInvRefNoInMemo_0, chkCMInvRefNoInMemo, 2, Me)
        MakeCtlArray(_chkBillRefNoInMemo_0, chkBillRefNoInMemo, 2, Me)
        MakeCtlArray(_chkRPInvRefNoInMemo_0, chkRPInvRefNoInMemo, 2, Me)
        MakeCtlArray(_chkIgnoreColumn_0, chkIgnoreColumn, 8, Me)
        MakeCtlArray(_cboIgnoreColumn_0, cboIgnoreColumn, 8, Me)
        MakeCtlArray(_cboIgnoreColumnType_0, cboIgnoreColumnType, 8, Me)
        MakeCtlArray(_cboRepaceColumn_0, cboRepaceColumn, 8, Me)
        MakeCtlArray(_chkIgnoreColumnCopy_0, chkIgnoreColumnCopy, 20, Me)
        MakeCtlArray(_txtReplaceParseFrom_0, txtReplaceParseFrom, 100, Me)
        MakeCtlArray(_txtReplaceParseTo_0, txtReplaceParseTo, 100, Me)
        MakeCtlArray(_chkReplaceIncludeFrom_0, chkReplaceIncludeFrom, 100, Me)
        MakeCtlArray(_chkReplaceIncludeTo_0, chkReplaceIncludeTo, 100, Me)
        ' A new list is created on every call. It holds the 16 transaction-type check boxes in a
        ' fixed order.
        chkDoTrnsLO = New List(Of CheckBox)
        chkDoTrnsLO.Add(Me.chkDoBILLPMTs)
        chkDoTrnsLO.Add(Me.chkDoBills)
        chkDoTrnsLO.Add(Me.chkDoChecks)
        chkDoTrnsLO.Add(Me.chkDoCreditCardCharges)
        chkDoTrnsLO.Add(Me.chkDoCreditCardCredits)
        chkDoTrnsLO.Add(Me.chkDoCreditMemos)
        chkDoTrnsLO.Add(Me.chkDoDeposits)
        chkDoTrnsLO.Add(Me.chkDoEstimates)
        chkDoTrnsLO.Add(Me.chkDoInvoices)
        chkDoTrnsLO.Add(Me.chkDoJournals)
        chkDoTrnsLO.Add(Me.chkDoPOs)
        chkDoTrnsLO.Add(Me.chkDoReceivePayments)
        chkDoTrnsLO.Add(Me.chkDoRefundReceipt)
        chkDoTrnsLO.Add(Me.chkDoSalesReceipts)
        chkDoTrnsLO.Add(Me.chkDoTimeAct)
        chkDoTrnsLO.Add(Me.chkDoVendorCredits)
        ' Handlers are wired last because the arrays they loop over are filled above.
        AddHanders()
    End Sub
    ''' <summary>
    ''' Clamps each dimension separately. A 1600-pixel-wide form on a 1366-pixel screen becomes 1366
    ''' wide, and LastSize records the size after clamping.
    ''' </summary>
    Private Function DesignerExtension() As Boolean
        PopulateListOFs()
        If Me.Width > Screen.PrimaryScreen.Bounds.Width Then
            Me.Width = Screen.PrimaryScreen.Bounds.Width
        End If
        If Me.Height > Screen.PrimaryScreen.Bounds.Height Then
            Me.Height = Screen.PrimaryScreen.Bounds.Height
        End If
        LastSize = Me.Size
        MakeFrameSameAs0(fraBase, "")
    End Function

    Private Sub cboCompanyCurr_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCompanyCurr.SelectedIndexChanged
        ' Selection changes raised while the form is still loading are ignored.
        If MainComplete = False Then
            Exit Sub
        End If
        DoChangeCompany(False, "", True, False, "", "", "")
    End Sub

    Private Sub chkAddItem_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAddItem.CheckStateChanged
        ' Checking this box also checks chkItemsFirst; unchecking it leaves chkItemsFirst as it
        ' is.
        If chkAddItem.Checked Then
            chkItemsFirst.Checked = True
        End If
    End Sub

    Private Sub chkDoingConversion_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDoingConversion.CheckStateChanged
        If chkDoingConversion.Checked = True Then
            ' A checked box becomes bold, 12-point and red; unchecking restores 8-point regular
            ' text and chkOnlineEdition's back colour.
            chkDoingConversion.Font = VB6.FontChangeBold(chkDoingConversion.Font, True)
            chkDoingConversion.Font = VB6.FontChangeSize(chkDoingConversion.Font, 12)
            chkDoingConversion.BackColor = System.Drawing.Color.Red
        Else
            chkDoingConversion.Font = VB6.FontChangeBold(chkDoingConversion.Font, False)
            chkDoingConversion.Font = VB6.FontChangeSize(chkDoingConversion.Font, 8)
            chkDoingConversion.BackColor = chkOnlineEdition.BackColor
        End If

    End Sub

    Private Sub chkQBCalcsTax_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkQBCalcsTax.CheckStateChanged
        ' Makes the two tax options mutually exclusive. Clearing the other box fires its handler,
        ' but that handler acts only on a checked box, so no loop forms.
        If chkQBCalcsTax.Checked Then
            chkQBCalcsTaxUse.Checked = False
        End If
    End Sub

    Private Sub chkQBCalcsTaxUse_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkQBCalcsTaxUse.CheckStateChanged
        If chkQBCalcsTaxUse.Checked Then
            chkQBCalcsTax.Checked = False
        End If
    End Sub

    Private Sub chkQBIIFSimulation_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkQBIIFSimulation.CheckStateChanged
        If MainComplete = False Then
            Exit Sub
        End If
        ' Checking simulation turns on a fixed set of options. Unchecking it turns none off, and
        ' DoPVLimits runs in both cases.
        If chkQBIIFSimulation.Checked Then
            chkAddItem.Checked = True
            chkDynaAddShipMethod.Checked = True
            chkDynaAddAccnts.Checked = True
            chkDoAllLists.Checked = True
            chkDoAllTrans.Checked = True
            chkAddParents.Checked = True
            chkAddVendorIfError.Checked = True
            chkDynaAddPaymentMethod.Checked = True
            optAddCustomersIfError.Checked = True
        End If
        DoPVLimits()

    End Sub

    Private Sub chkrpMulti_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRPMulti.CheckStateChanged
        If MainComplete = False Then
            Exit Sub
        End If

        ' Only warns: the box stays checked even without Apply by Amt.
        If chkRPMulti.Checked = True AndAlso optRPApplyByAmt.Checked = False Then
            MsgBox(chkRPMulti.Text & " only functions with Apply by Amt" & vbCrLf & ToolTip1.GetToolTip(chkRPMulti))
        End If

    End Sub

    ''' <summary>
    ''' Has no Handles clause; it forwards to the menu handler with that menu item as sender.
    ''' </summary>
    Private Sub cmdCompanyFiles_Click()
        mnuCompanyFiles_Click(mnuCompanyFiles, New System.EventArgs())
    End Sub

    Private Sub cmdDetails_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetails.Click
        LoadImportResults()
    End Sub

    Private Sub mnuSeeResults_Click()
        LoadImportResults()
    End Sub
    Private Sub LoadImportResults()
        Dim msg As String = ""
        ' The results form is shown or brought forward only when Logical_Form_Load returns True;
        ' msg is not displayed here.
        Dim success As Boolean = frmImportResults.Logical_Form_Load(msg)
        If success Then
            If frmImportResults.Visible Then
                frmImportResults.BringToFront()
            Else
                frmImportResults.Show()
            End If
        End If
    End Sub
    Private Sub cmdStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStop.Click
        retB = MsgBox("Confirm Stop", MsgBoxStyle.YesNo)
        ' Any answer other than No sets bStop. This handler stops nothing itself.
        If retB <> vbNo Then
            bStop = True
        End If
    End Sub

    Private Sub client_DownloadProgressChanged(ByVal eventSender As System.Object,
                                                    ByVal e As System.Net.DownloadProgressChangedEventArgs)
        L = L
        ' ProgressPercentage is scaled to a fraction for the percent format, so 42 shows as
        ' "42.00%".
        D = e.BytesReceived / e.TotalBytesToReceive
        lblMsg.Text = "Downloading Progress " & Format(e.ProgressPercentage / 100, "00.00%")
        ' Refresh repaints the label at once rather than waiting for the next paint message.
        lblMsg.Refresh()

    End Sub
    ''' <summary>
    ''' e is typed as Object, so e.Error is resolved by late binding at run time.
    ''' </summary>
    Private Sub client_DownloadFileCompleted(ByVal eventSender As System.Object,
                                                                    ByVal e As System.Object)
        L = L
        On Error GoTo ErrorHandler
        ' The delete button is re-enabled first. The caption reads "Download Complete" even when
        ' an error message was placed in lblMsg.
        cmdDeletes.Enabled = True

        If e IsNot Nothing Then
            L = L
            If e.error IsNot Nothing Then
                lblMsg.Text = e.Error.Message
            End If
            L = L
        End If

        cmdDeletes.Text = "Download Complete"
        Exit Sub
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "client_DownloadFileCompleted Err=" & Ern & " " & Erd
        ' In testing mode, Resume after Stop retries the failing statement; otherwise the error is
        ' passed to DoErrorsNoReturn with a Yes/No prompt.
        If MyTesting Then
            Stop
            Resume
        End If

        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

    End Sub

    Public Function GetValueNames() As String()

    End Function

    Public Sub DeleteAsync(ByVal pEntities As List(Of Intuit.Ipp.Data.IEntity))

    End Sub
End Class
