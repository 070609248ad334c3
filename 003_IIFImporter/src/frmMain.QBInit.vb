' Adapts the main form to the edition level in thisPV, runs the settings form's load step before
' the INI is read, and, once QuickBooks is open, fills the item, class and tax-code dropdowns and
' repoints the IIF folder watcher and file list. DoPVLimits hides and unchecks the transaction
' types a low edition cannot import and turns on the defaults it can. QBInit1 reads the lists
' through GetLists first, and then copies the arrays and the ClassCollection that the lists leave
' in shared state into the combo boxes. Errors in the two routines with handlers are logged
' through DoErrorsNoReturn, and in testing they stop in the debugger and retry the failing line.
Option Explicit On

Imports System.ComponentModel
Imports System.IO
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Provider
Imports DevDefined.OAuth.Storage.Basic
Imports DevDefined.OAuth.Utility
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Utility
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.Win32
Imports OAuthAPP.OAuthAPP_Rdirect
Imports iTextSharp.text.pdf
Imports Intuit.Ipp.Data

Imports IBatchErrorObject = Intuit.Ipp.DataService.IBatchErrorObject
Imports Intuit.Ipp.ReportService
Imports System.Data.Odbc
Imports System.Timers
Imports System.Web.UI
Imports System.Management
Imports Intuit.Ipp.DataService
Imports Newtonsoft.Json

Imports Newtonsoft.Json.Linq
Imports System.Xml.Schema
Imports System.Xml.Serialization

Imports RestSharp

Partial Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies edition limits to the checkboxes and menus, and starts TransInThisEditionLO as an
    ''' empty list on every call. For thisPV = 1, invoices, bills and the whole shared list are
    ''' hidden, and only journals end up checked. For thisPV = 2, invoices, sales receipts and bills
    ''' are checked and stay visible. For thisPV = 5, no checkbox changes and only the two menus are
    ''' hidden.
    ''' </summary>
    Private Sub DoPVLimits()
        TransInThisEditionLO = New List(Of String)

        ' Editions 1 and 2 share the hidden list below, and edition 1 also loses invoices and
        ' bills.
        If thisPV <= 2 Then
            If thisPV = 1 Then
                CHK = chkDoInvoices 'PV =1 
                CHK.Checked = False
                CHK.Enabled = False
                CHK.Visible = False

                CHK = chkDoBills 'PV =1 
                CHK.Checked = False
                CHK.Enabled = False
                CHK.Visible = False

            End If
            ' Each control is unchecked, disabled and hidden, so a type that is not allowed cannot
            ' be selected or stay selected from an earlier state.
            CHK = chkDoAllTrans 'PV =1, 2 
            CHK.Checked = False
            CHK.Enabled = False
            CHK.Visible = False
            CHK = chkDoChecks 'PV =1, 2 
            CHK.Checked = False
            CHK.Enabled = False
            CHK.Visible = False

            CHK = chkDoBILLPMTs 'PV =1, 2 
            CHK.Checked = False
            CHK.Enabled = False
            CHK.Visible = False
            CHK = chkDoCreditCardCharges 'PV =1, 2 
            CHK.Checked = False
            CHK.Enabled = False
            CHK.Visible = False
            CHK = chkDoCreditCardCredits 'PV =1, 2 
            CHK.Checked = False
            CHK.Enabled = False
            CHK.Visible = False
            CHK = chkDoEstimates 'PV =1, 2 
            CHK.Checked = False
            CHK.Enabled = False
            CHK.Visible = False
            CHK = chkDoReceivePayments 'PV =1, 2 
            CHK.Checked = False
            CHK.Enabled = False
            CHK.Visible = False
            CHK = chkDoPartialPayments 'PV =1, 2 
            CHK.Checked = False
            CHK.Enabled = False
            CHK.Visible = False
            CHK = chkDoPOs 'PV =1, 2 
            CHK.Checked = False
            CHK.Enabled = False
            CHK.Visible = False
            CHK = chkDoPriceLevels 'PV =1, 2 
            CHK.Checked = False
            CHK.Enabled = False
            CHK.Visible = False
            CHK = chkDoRefundReceipt 'PV =1, 2 
            CHK.Checked = False
            CHK.Enabled = False
            CHK.Visible = False
            CHK = chkDoReps 'PV =1, 2 
            CHK.Checked = False
            CHK.Enabled = False
            CHK.Visible = False
            CHK = chkDoSalesOrders 'PV =1, 2 
            CHK.Checked = False
            CHK.Enabled = False
            CHK.Visible = False
            CHK = chkItemReceipt 'PV =1, 2 
            CHK.Checked = False
            CHK.Enabled = False
            CHK.Visible = False

            ' Journals are the one type turned on for both low editions.
            chkDoJournals.Checked = True
            ' Edition 2 gets back the invoice and bill options hidden for edition 1, and enables
            ' four further types, which are left unchecked.
            If thisPV = 2 Then
                chkDoInvoices.Checked = True
                chkDoSalesReceipts.Checked = True
                chkDoBills.Checked = True
                CHK = chkDoDeposits 'PV = 2 
                CHK.Enabled = True
                CHK = chkDoCreditMemos 'PV = 2 
                CHK.Enabled = True
                CHK = chkDoVendorCredits 'PV = 2 
                CHK.Enabled = True
                CHK = chkDoTimeAct 'PV = 2 
                CHK.Enabled = True
            End If
        End If
        ' The edit and settings menus are hidden for every edition below 7, not only for the two
        ' handled above.
        If thisPV < 7 Then
            mnuEdit.Visible = False
            mnuViewSettings.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Runs the settings form's logical load before the INI file is read, so that form's state
    ''' exists when the INI values are applied.
    ''' </summary>
    Private Sub LoadOtherFormsB4ReadINI()
        On Error GoTo LoadOtherFormsErr

        FormSettingsBase.Logical_Form_Load() '360 2018-05-12 called frm EnvironmentSetting load
        If Not MyTesting Then
            Exit Sub
        End If
        Exit Sub
LoadOtherFormsErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Load Other Forms B4 Read INI=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume

        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate",
                         MsgBoxStyle.YesNo, 7, False, False, True, True)
        Resume Next

    End Sub
    ''' <summary>
    ''' Returns True only when QuickBooks is open and every step completes. When it is not open, or
    ''' an error jumps to the handler, the result stays False and pOutReason gives the cause.
    ''' </summary>
    Function QBInit1(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo QBInit1Err

        Dim ItemsONLY As Boolean
        Dim Ndx As Int16
        Dim fLName As String
        Dim TaxCodeStr As String
        Dim ran As Boolean

        ' Without an open company file, the item and customer bounds are still checked with
        ' ItemsONLY set and fixed limits, and no lists are loaded.
        If Not QBOpened Then
            ItemsONLY = True
            'Print default bounds
            BRIRORO.QBAPIV3Cl.CheckItemXBounds(ItemsONLY, 200, 100, -33, False, False, "")
            ItemsONLY = True
            BRIRORO.QBAPIV3Cl.CheckCustomerBounds(ItemsONLY, 500, 100, -33, False, False, "")
            pOutReason = "QuickBooks Not opened"

        Else
            ran = GetLists(pOutReason)
            fnDebug("QuickBooks Init 1, After Get Lists " & pOutReason, 5, False, True, True, False, "")

            WhereAT = "Getting Lists Done"

            labIIFFolder.Text = Pth

            ' Errors while pointing the watcher at the folder are ignored, so a bad path or
            ' pattern does not abort the rest of the setup.
            On Error Resume Next
            ' Backslashes in the folder text become the platform's separator character before the
            ' path is handed to the FileSystemWatcher.
            FSW.Path = labIIFFolder.Text.Replace("\", IO.Path.DirectorySeparatorChar)
            FSW.Filter = txtPattern.Text
            ' A watcher that is already raising events is switched off and the current message is
            ' logged.
            If FSW.EnableRaisingEvents Then
                FSW.EnableRaisingEvents = False
                fnDebug(lblMsg.Text, 5, False, True, True, False, "")

            End If
            On Error GoTo QBInit1Err
            filIIF.Path = Pth
            fnDebug("QB Init 1 filIIF.Path=" & filIIF.Path, 5, False, True, True, False, "")
            cboDefaultItem.Items.Clear()
            cboDefaultItem.Items.Add("")
            ' Slot 0 stays blank and item names follow in array order. Because Ndx is Int16, an
            ' item count above 32,768 raises an overflow that goes to the error handler.
            For Ndx = 0 To BRIRORO.QBAPIV3Cl.ItemXndx - 1
                cboDefaultItem.Items.Add(BRIRORO.QBAPIV3Cl.ItemXFNAR(Ndx))
            Next

            WhereAT = "Load Getting Classes"
            cboClassTrns.Items.Clear()
            cboClassTrns.Items.Add("")
            If Not ClassCollection Is Nothing Then
                For Each ClassRet In ClassCollection
                    fLName = ClassRet.FullyQualifiedName
                    cboClassTrns.Items.Add(fLName)
                Next
            End If


            ' The tax-code list is rebuilt only when the array has entries, and otherwise keeps
            ' its existing items. For example, {"", "TAX", "NON"} gives "", "TAX", "NON", because
            ' blank array entries are skipped.
            If BRIRORO.QBAPIV3Cl.TaxCodeAR IsNot Nothing AndAlso BRIRORO.QBAPIV3Cl.TaxCodeAR.Length > 0 Then
                cboTaxCodeNotZero.Items.Clear()
                cboTaxCodeNotZero.Items.Add("")

                For Each TaxCodeStr In BRIRORO.QBAPIV3Cl.TaxCodeAR
                    If TaxCodeStr = "" Then
                        ' Do Nothing we have put a blank at zero
                    Else
                        cboTaxCodeNotZero.Items.Add(TaxCodeStr)
                    End If
                Next
            End If

            ' Set last, so any failure earlier in this branch leaves the result False.
            QBInit1 = True
        End If

' Both the normal path and the error path log the result and the reason here.
QBInit1Exit:
        fnDebug("QBInit 1 Exit " & QBInit1 & " " & pOutReason, 5, False, True, True, False, "")
        Exit Function

QBInit1Err:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QBInit 1 Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ' The error text replaces any reason already set, so the caller sees why initialisation
        ' failed.
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate",
                         MsgBoxStyle.YesNo, 7, False, False, True, True)
        Resume QBInit1Exit

    End Function

End Class
