' Holds the importer's settings dialog: it groups numbered controls into lists, fills the account
' dropdowns from the account collection, and loads and saves values through ReadIni and
' SaveSettings. The shared iniRead flag makes control-list building and ReadIni run once: Load or
' Logical_Form_Load does it the first time, and later loads only refill the account dropdowns.
' PopulateListOFs must run before MovedFromMain, because MovedFromMain loops over the lists that
' PopulateListOFs creates. The close and save buttons set iniChanged before calling SaveSettings.
Option Strict Off
Option Explicit On
Imports Intuit.Ipp.Data
Imports BRIRORO

Partial Friend Class frmSettings
    Inherits System.Windows.Forms.Form

    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cboInventorySite As System.Windows.Forms.ComboBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents _cboOverridesCFVendor_0 As System.Windows.Forms.ComboBox
    Public WithEvents _cboOverridesCFVendor_1 As System.Windows.Forms.ComboBox
    Public WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Public WithEvents _txtReplaceNamesTo_0 As System.Windows.Forms.TextBox
    Public WithEvents _txtReplaceNamesFrom_0 As System.Windows.Forms.TextBox
    Public WithEvents _txtReplaceNamesTo_2 As System.Windows.Forms.TextBox
    Public WithEvents _txtReplaceNamesTo_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtReplaceNamesFrom_2 As System.Windows.Forms.TextBox
    Public WithEvents _txtReplaceNamesFrom_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtReplaceNamesTo_3 As System.Windows.Forms.TextBox
    Public WithEvents _txtReplaceNamesFrom_3 As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents cboNameMappingTrans As System.Windows.Forms.ComboBox
    Public WithEvents cboNameMapping As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Builds the indexed collections so settings code can address each row by position.
    ''' MakeCtlArray gets a size of 30 for the name-replacement and transaction-type rows and 3 for
    ''' the override rows. The explicit lists also hold three entries each, indexes 0 to 2.
    ''' </summary>
    Private Sub PopulateListOFs()
        'add array elements to  lists of  checkbox
        CommonM.MakeCtlArray(Me._chkTrnsTypeIfReversed_0, Me.chkTrnsTypeIfReversed, 30, Me)
        CommonM.MakeCtlArray(Me._txtReplaceNamesFrom_0, Me.txtReplaceNamesFrom, 30, Me)
        CommonM.MakeCtlArray(Me._txtReplaceNamesTo_0, Me.txtReplaceNamesTo, 30, Me)
        CommonM.MakeCtlArray(Me._optOverrideHidden_0, Me.optOverrideHidden, 3, Me)
        CommonM.MakeCtlArray(Me._chkAccntOverrideInSPL_0, Me.chkAccntOverrideInSPL, 3, Me)
        chkAccntOverrideActive = New List(Of CheckBox)
        chkAccntOverrideActive.Add(Me._chkAccntOverrideActive_0)
        chkAccntOverrideActive.Add(Me._chkAccntOverrideActive_1)
        chkAccntOverrideActive.Add(Me._chkAccntOverrideActive_2)
        cboAccntOverrideTransType = New List(Of ComboBox)
        cboAccntOverrideTransType.Add(Me._cboAccntOverrideTransType_0)
        cboAccntOverrideTransType.Add(Me._cboAccntOverrideTransType_1)
        cboAccntOverrideTransType.Add(Me._cboAccntOverrideTransType_2)
        cboOverridesCFCustomer = New List(Of ComboBox)
        cboOverridesCFCustomer.Add(Me._cboOverridesCFCustomer_0)
        cboOverridesCFCustomer.Add(Me._cboOverridesCFCustomer_1)
        cboOverridesCFCustomer.Add(Me._cboOverridesCFCustomer_2)
        cboOverridesCFItems = New List(Of ComboBox)
        cboOverridesCFItems.Add(Me._cboOverridesCFItems_0)
        cboOverridesCFItems.Add(Me._cboOverridesCFItems_1)
        cboOverridesCFItems.Add(Me._cboOverridesCFItems_2)
        cboAccntIfBlank = New List(Of ComboBox)
        cboAccntIfBlank.Add(Me._cboAccntIfBlank_0)
        cboAccntIfBlank.Add(Me._cboAccntIfBlank_1)
        cboAccntIfBlank.Add(Me._cboAccntIfBlank_2)
        cboAccntOverrideIfItIs = New List(Of ComboBox)
        cboAccntOverrideIfItIs.Add(Me._cboAccntOverrideIfItIs_0)
        cboAccntOverrideIfItIs.Add(Me._cboAccntOverrideIfItIs_1)
        cboAccntOverrideIfItIs.Add(Me._cboAccntOverrideIfItIs_2)
        cboAccntOverride = New List(Of ComboBox)
        cboAccntOverride.Add(Me._cboAccntOverride_0)
        cboAccntOverride.Add(Me._cboAccntOverride_1)
        cboAccntOverride.Add(Me._cboAccntOverride_2)
        CommonM.MakeCtlArray(Me._cboTrnsTypeTo_0, Me.cboTrnsTypeTo, 30, Me)
        CommonM.MakeCtlArray(Me._cboTrnsTypeWas_0, Me.cboTrnsTypeWas, 30, Me)
    End Sub
    Private Function DesignerExtension() As Boolean
        ' Called by Load function
        Return Nothing
    End Function

    ''' <summary>
    ''' Clears and refills the account dropdowns and the tax vendor dropdown. Each list keeps an
    ''' empty first item, so the first account sits at index 1 and a blank selection stays possible.
    ''' </summary>
    Private Sub MovedFromMain()
        Dim am As String
        Dim at As Intuit.Ipp.Data.AccountTypeEnum
        Dim n As Integer

        ' Any error jumps to the handler below. Error 1030 goes back with Resume Next, so a
        ' failing item add is skipped and the fill goes on.
        On Error GoTo Err_Renamed
        '================================================================
        For Each CBO In cboAccntIfBlank
            CBO.Items.Clear()
            CBO.Items.Add("")
        Next
        '================================================================
        For Each CBO In cboAccntOverride
            CBO.Items.Clear()
            CBO.Items.Add("")
        Next
        '================================================================
        For Each CBO In cboAccntOverrideIfItIs
            CBO.Items.Clear()
            CBO.Items.Add("")
        Next
        ' Only the blank entry is placed in this dropdown here. No accounts are added to it in
        ' this method.
        cboTaxVendorBlank.Items.Clear()
        cboTaxVendorBlank.Items.Add("")
        '================================================================
        ' The account list exists only once a company's lists were read (GetLists); unconnected the dropdowns keep the blank entry.
        If QBAPIV3Cl.AccountCollection Is Nothing Then GoTo ExitHere
        For Each qbCommon.AccountRet In QBAPIV3Cl.AccountCollection
            am = qbCommon.AccountRet.FullyQualifiedName
            For Each CBO In cboAccntIfBlank  '   adds accounts to the account dropdowns
                ' The same text goes into all three dropdown groups. An account "Checking" of type
                ' Bank would show as "Checking      -Bank", so the type name follows the six
                ' spaces and a dash.
                CBO.Items.Add(am & "      -" & qbCommon.AccountRet.AccountType.ToString)
            Next
            For Each CBO In cboAccntOverride    ' adds accounts to dropdownbox in settings menu
                CBO.Items.Add(am & "      -" & qbCommon.AccountRet.AccountType.ToString)
            Next
            For Each CBO In cboAccntOverrideIfItIs    ' adds accounts to dropdownbox in settings menu
                CBO.Items.Add(am & "      -" & qbCommon.AccountRet.AccountType.ToString)
            Next
            Select Case at
                Case AccountTypeEnum.Equity ' =5
                    n = n
                Case AccountTypeEnum.OtherCurrentAsset ' =1
                    n = n
                Case AccountTypeEnum.Bank ' =0
                    n = n
                Case AccountTypeEnum.Expense ' =6
                    n = n

            End Select
        Next
        '==sub LoadSetupCombos()

ExitHere:
        Exit Sub
Err_Renamed:
        ' The error number and description go into shared variables, and WhereAT is added to the
        ' message for debug output.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Settings Moved From Main err=" & Ern & " " & Erd & " " & WhereAT
        fnDebug(Msg, 5, False, True, True, False, "")

        ' In testing, any error but 1030 stops in the debugger, and Resume then retries the
        ' statement that failed.
        If MyTesting AndAlso Ern <> 1030 Then
            Stop : Resume
        End If

        If Ern = 1030 Then Resume Next

        ' Outside testing, any other error is shown to the user, and the method leaves through
        ' ExitHere, so the dropdowns may be only partly filled.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Resume ExitHere
    End Sub

    Private Sub frmSettings_Load(eventSender As System.Object, eventArgs As System.EventArgs) Handles MyBase.Load
        Me.lblCopyRight.Text = My.Application.Info.Copyright
        ' On a reload, with iniRead already set, the control lists from the first load still
        ' exist, so only the account dropdowns are refilled here.
        If iniRead Then MovedFromMain()
        SetPVEnables(Me, ToolTip1, "for testing", True, False, False, "internal use")
        ' First load: the control collection and the lists have to exist before MovedFromMain
        ' fills the dropdowns and before ReadIni writes saved values into the controls.
        If iniRead = False Then
            CreateCtlCollection(Me, -3)   ' entirely rewrote call 12/28/2018
            PopulateListOFs()
            MovedFromMain()
            ' The name-mapping dropdown is set to "None" before ReadIni runs, so a value stored in
            ' the settings file can replace this default.
            cboNameMappingTrans.Text = "None"
            ReadIni(Me, True, True, Nothing, False, "")
            iniRead = True
            If Not MyTesting Then
                RemoveTabPages(SSTab1, False)
            End If ' 12/13/2018
        End If
        '--------- In MicBT
        DesignerExtension()
        ' This runs on every load, the first included, so tab pages are removed outside testing
        ' whether or not settings were just read.
        If Not MyTesting Then
            RemoveTabPages(SSTab1, False)
        End If ' 1/5/2019
        '---------------
    End Sub

    ''' <summary>
    ''' Runs the same first-time setup as Load without showing the form. Unlike Load, it does not
    ''' call MovedFromMain, so the account dropdowns are not filled on this path. It returns True
    ''' whether or not setup ran.
    ''' </summary>
    Public Function Logical_Form_Load() As Boolean
        If iniRead = False Then
            '----------------------------------------------------------------

            CreateCtlCollection(Me, -3) ' entirely rewrote call 12/28/2018
            PopulateListOFs()
            cboNameMappingTrans.Text = "None"
            ReadIni(Me, True, True, Nothing, False, "")

            iniRead = True

        End If
        Return True
    End Function

    Private Sub cmdClose_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdClose.Click
        ' iniChanged is set before SaveSettings is called, the same way as in the Save button.
        iniChanged = True
        SaveSettings(Nothing, False, "", "", True, True, "")
        ' Closing the dialog only hides it: this instance and its control values stay for the next
        ' time it is shown.
        Me.Close()
    End Sub

    Private Sub cmdQuit_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdQuit.Click
        ' Closes without saving. Edits stay in the controls and can still be saved later from this
        ' same instance.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves with the same arguments as the Close button but leaves the dialog open and shows a
    ''' confirmation in lblMsg.
    ''' </summary>
    Private Sub cmdSaveSettings_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdSaveSettings.Click
        iniChanged = True
        SaveSettings(Nothing, False, "", "", True, True, "")
        lblMsg.Text = "Settings Saved"
    End Sub

End Class
