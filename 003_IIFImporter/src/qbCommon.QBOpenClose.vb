Imports BRIRORO
Imports QBOAPIV3Cl = BRIRORO.QBAPIV3Cl
Imports IIFImporter.qbCommonOAuth2
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports DevDefined.OAuth
Imports System.Web
Imports System.IO
Imports OAuthAppLib
Imports Newtonsoft.Json

Partial Module qbCommon


    Public Function CurrencyConvertPurchase(ByRef pAmtStr As String, ByRef pName As String, Optional ByRef pCurrencyFromNdx As Int32 = -3, Optional ByRef pCurrencyToNdx As Int32 = -3, Optional ByRef pOutAmtStr As String = "", Optional ByRef pCurrencyInHome As Boolean = False, Optional ByRef pItem As String = "", Optional ByRef pOutReason As String = "") As Double

        On Error GoTo vbErrorHandler

        Dim ItemNdx As Int32, InAmt As Double, DebugS As String = ""
        Dim CurrencyHomeName As String = ""

        pOutReason = ""
        InAmt = Val(pAmtStr) : pOutAmtStr = pAmtStr
        ' The second assignment replaces the Val result with a plain String-to-Double conversion.
        ' Text that Val would accept but that conversion rejects raises an error and jumps to
        ' vbErrorHandler. On every early exit below, the function returns 0 and pOutAmtStr still
        ' holds the input amount.
        CurrencyConvertPurchase = 0 : InAmt = pAmtStr

        'CurrencyNdx is qb home currency
        If CurrencyNdx <= 0 Then Exit Function

        ' Reached only when CurrencyNdx is positive. The error handler sets it to -33 on error 438
        ' or qbErrNotInVer, so every later call exits at the check above and converts nothing.
        CurrencyHomeName = CurrencyNameInput

        If pName = "" Then Exit Function

        ' lookup vendor currency ndx
        ' pName is Vendor name
        ' hopefully it it is only specific currencies that are being converted

        ' Purchase items
        ' 1. Vendor Currency
        ' 2. Item Currency
        ' If the pAmt is zero and there is an item (or another item passed in), 
        ' then convert from item currency to vendor currency
        If Val(pAmtStr) = 0 Then
            If pItem = "" Then Exit Function
            ' A zero amount means the cost comes from the item instead. A negative index means the
            ' item was not found, so the function returns 0.
            ItemNdx = QBOAPIV3Cl.GetThisItemNdx(pItem, -4, "", True, Nothing, Nothing, Nothing, True, Nothing, False, False, True, "", -9, "", "", "", 0, False, False, False, "", True, "", Nothing, "")
            If ItemNdx < 0 Then Exit Function
            pOutAmtStr = QBOAPIV3Cl.ItemXCostAR(ItemNdx)
            If pOutAmtStr = "" Then Exit Function
            ' The item cost string replaces the input amount and goes through the same
            ' String-to-Double conversion as above.
            InAmt = pOutAmtStr
            CurrencyHomeName = CurrencyNameInput  ' ?? i think that we are getting item currency
        End If

        ' convert vendor amt to home currency
        ' always need vendor AR to convert to home currency

        If ThisVendorNdx < 0 Then
            If pName <> "" Then
                ' ThisVendorNdx is module level and kept between calls, so the lookup by pName
                ' runs only while it is negative. A caller switching vendors must set it below
                ' zero first, or the earlier vendor's currency is used.
                ThisVendorNdx = QBOAPIV3Cl.GetVendorNdx(pName, False, True, "", "", Nothing, "", "", "")  ' cant be found???
            End If
        End If
        If ThisVendorNdx < 0 Then
            Exit Function
        End If

        Dim VendorCurrencyName = VendorCurrencyNameAR(ThisVendorNdx)
        If pCurrencyInHome Then CurrencyHomeName = CurrencyNameInput    ' may need item currency ?? 

        If CurrencyHomeName <> "" AndAlso VendorCurrencyName <> "" Then
            ' Both currency names must be non-empty. Otherwise the result stays 0 and pOutAmtStr
            ' keeps the amount set earlier.
            CurrencyConvertPurchase = CurrencyConvertFrom2(InAmt, CurrencyHomeName, VendorCurrencyName, -3, -3, pOutAmtStr)
        End If

        ' end purchase item currency conversion: Item -> Vendor -> HomeCurrency
        DebugS = "Currency Convert Purchase Exit " & CurrencyConvertPurchase & " inAmt=" & pAmtStr
        fnDebug(DebugS, 5, False, True, True, False, "")
        Exit Function
vbErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Currency Convert Input 2 Purchase Err=" & Ern & " " & Erd
        If MyTesting Then
            ' Resume Next continues with the statement after the one that failed, with conversion
            ' now disabled through CurrencyNdx. Any other error number falls through to the
            ' Resume, which retries the failing statement.
            Debugger.Break() : If Ern = 438 OrElse Ern = qbErrNotInVer Then CurrencyNdx = -33 : Resume Next : Resume ' lookup failed user does not have cert account ???
        Else
            ' Only these two error numbers continue past the failure. Other errors are reported,
            ' and then the function returns whatever it had assigned so far, normally 0.
            If Ern = 438 OrElse Ern = qbErrNotInVer Then CurrencyNdx = -33 : Resume Next
            DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End If

        Return CurrencyConvertPurchase
    End Function

    Public Function GetItemTaxCodeMoveToAQB(ByRef pItemObj As Intuit.Ipp.Data.Item) As String

        Dim DebugS As String, ItemTaxCode As String = ""

        On Error GoTo vbErrorHandler

        ' A Nothing item returns an empty tax code and only logs.
        If pItemObj Is Nothing Then
            DebugS = "Get Item Tax Code the Object Is Nothing "
            fnDebug(DebugS, 5, False, True, True, False, "")
        Else

            ' The tax code is written into the slot at the current ItemXndx, not a slot found from
            ' pItemObj. ItemXndx must already point at this item before the call.
            QBOAPIV3Cl.QBGetValRN(pItemObj.SalesTaxCodeRef, QBOAPIV3Cl.ItemXTaxCodeAR(QBOAPIV3Cl.ItemXndx), False, False)

            DebugS = "Get Item Tax Code tax code=" & QBOAPIV3Cl.ItemXTaxCodeAR(QBOAPIV3Cl.ItemXndx) & " Item=" & Item & " ndx=" & QBOAPIV3Cl.ItemXndx
            fnDebug(DebugS, 8, False, True, True, False, "")

            ItemTaxCode = QBOAPIV3Cl.ItemXTaxCodeAR(QBOAPIV3Cl.ItemXndx)

        End If
' Reached both by normal flow and by Resume vbExitFunction after a reported error, so the exit log
' is written in both cases.
vbExitFunction:
        DebugS = "Get Item Tax Code Exit " & ItemTaxCode & " tax code=" & QBOAPIV3Cl.ItemXTaxCodeAR(QBOAPIV3Cl.ItemXndx) & " Item=" & Item & " ndx=" & QBOAPIV3Cl.ItemXndx
        fnDebug(DebugS, 8, False, True, True, False, "")
        Return ItemTaxCode
vbErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Get Item Tax Code err=" & Ern & " " & Erd & vbCrLf & WhereAT
        If MyTesting Then
            ' In testing the function returns the code found so far, without the exit log.
            Return ItemTaxCode : Resume
        Else
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True) : Resume vbExitFunction
        End If
    End Function

    Public Function QBClose(Optional ByVal pDeleteProfileFile As Boolean = False, Optional pDoAsChkBoxDiscStr As String = "", Optional ByRef pOutReason As String = "") As Boolean

        ' The browser OAuth identity is cleared first, so a later connect cannot pick up the
        ' company, realm or email of this one.
        qbCommonOAuth2.BrowserCompanyName = "" : qbCommonOAuth2.BrowserRealmID = "" : qbCommonOAuth2.BrowserEmail = "" ' reset oauth data

        Dim DebugS As String = "QuickBooks Close Entered " & pDeleteProfileFile & " QBCompanyName=" & QBCompanyName  ' writes to online communicaitons 
        fnDebug(DebugS, 5, False, True, True, False, "")

        ' An empty string, or one starting with T in any case, means the disconnect checkbox
        ' decides.
        If pDoAsChkBoxDiscStr = "" OrElse pDoAsChkBoxDiscStr.ToUpper.StartsWith("T") Then
            ' close QB as chkbox
            If FormMain.chkDisconnectQBAsClose.Checked Then
                If Not FormQBConnectDist.Logical_Form_Load(False, False, True, False, "", pOutReason) Then
                    pOutReason = "Close Could Not close"
                End If
                ' When disconnecting through the checkbox, the profile file is deleted whatever
                ' the caller passed. A failed disconnect only sets pOutReason; closing continues.
                pDeleteProfileFile = True   ' assume one QIF at a time processing
            End If
        End If

        ' must be called to delete the AQB.qb file so that Quit will not ask to save the file again
        aQBCom.QBClose(pDeleteProfileFile, pOutReason)

        ' done by class clearopen?
        TheContext = Nothing : TheDataService = Nothing  ' close new QB
        ' Both the module and the class copies of the context and data service are cleared, so
        ' neither can reach the closed company.
        QBOAPIV3Cl.theContext = Nothing : QBOAPIV3Cl.TheDataService = Nothing  ' close new QB

        aQBCom.QBOpened = False
        QBOAPIV3Cl.OAuthProfileFn = "" : QBOAPIV3Cl.OAuthProfileFFn = "" : encryptedRealmProfile = ""

        _ippRealmOAuthProfile = Nothing

        QBOpened = False

        DebugS = "QuickBooks Close Exit " & pDeleteProfileFile  ' writes to online communicaitons 
        fnDebug(DebugS, 5, False, True, True, False, "")


        QBCompanyName = ""

        ' Always True. Any failure is reported only through pOutReason.
        Return True

    End Function

    Public Function QBOpen(Optional ByVal pQBFFn As String = "", Optional ByRef pHowOpen As String = "", Optional ByRef pCloseIfNoQB As Boolean = True, Optional ByRef pUnAttended As Boolean = False, Optional ByRef pCompFile As String = "", Optional ByRef pQuick As Boolean = False, Optional ByVal pClear As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        '
        ' launches QB
        ' does not open the qb file

        Dim Rslt As Int32 = 0, IsOpen As Boolean = QBOpened, DebugS As String
        ' When already open, no dialog is shown. Projects are switched off only when the product
        ' level is below pvLevelProjects.
        If QBOpened Then
            If thisPV < pvLevelProjects AndAlso aQB IsNot Nothing Then
                If BRIRORO.QBAPIV3Cl.ProjectsEnabled Then
                    DebugS = "Load Other forms - now disabling ProjectsEnabled due to pvlevel=" & thisPV
                    fnDebug(DebugS, 5, False, True, True, False, "")
                    BRIRORO.QBAPIV3Cl.ProjectsEnabled = False
                End If
            End If
        Else

            Try

                ' change to non forms qb files / companies
                retB = 0
                '--------------------------------------
                ' select qb file to open
                DebugS = "QB Open Entered "
                fnDebug(DebugS, 5, False, True, True, False, "")

                ' If failed or notFound process as in Menu 2 Create GLContainer files then 1 to view and or modify
                Dim LogicalForm = FormQBConnectDist.ShowDialog ' may want to order these so that processing is in order in list

                ' Abort ends the program through CloseEnd. Cancel leaves with IsOpen still False.
                If LogicalForm = DialogResult.Abort Then
                    DebugS = "frm QB Connnect Dist Aborting"
                    fnDebug(DebugS, 5, False, True, True, False, "")
                    CloseEnd("")
                ElseIf LogicalForm = DialogResult.Cancel Then ' this happens when QB is terminated not by command????
                    pOutReason = "frm QB Connnect Dist Cancel"
                    GoTo vbExitFunction
                End If
                ' retB was set to 0 above, so a value of 2 here was set while the dialog ran.
                If retB = MsgBoxResult.Cancel Then
                    FormMain.lblMsg.Text = FormQBConnectDist.lblMsg.Text
                    GoTo vbExitFunction
                End If
                If QBCompanySelectedFromForm <> "" Then
                    FormMain.cboCompanyCurr.Text = QBCompanySelectedFromForm
                Else
                    Rslt = Rslt
                End If

                ' the code above should open QB to the file and so the next return is a plug and something went wrong
                DebugS = "QB Open QBCompanySelectedFromForm=" & QBCompanySelectedFromForm & " cbo=" & FormMain.cboCompanyCurr.Text
                fnDebug(DebugS, 5, False, True, True, False, "")

                ' If the connection has failed in the last form in a way that you have to exit
                ' Then exit this forms loading
                If Not QBOpened AndAlso retB = MsgBoxResult.Cancel Then ' the company qb file was not loaded in the last form
                    GoTo vbExitFunction
                End If

                ' The dialog itself made the connection. This returns True at once, skipping
                ' QBOpenIt and the exit log.
                If QBOpened Then ' opened in previous form
                    If thisPV < pvLevelProjects AndAlso aQB IsNot Nothing Then
                        If BRIRORO.QBAPIV3Cl.ProjectsEnabled Then
                            DebugS = "Load Other forms disabling ProjectsEnabled due to pvlevel=" & thisPV
                            fnDebug(DebugS, 5, False, True, True, False, "")
                            BRIRORO.QBAPIV3Cl.ProjectsEnabled = False
                        End If
                    End If
                    Return True
                End If

                '--------------------------------------
                ' open selected qb account file
                IsOpen = QBOpenIt(False, False, False, False, pOutReason)
                ' if profile file was not found it tries again to get it into OAuth2 usage oauthAppLib
                If IsOpen Then
                    Dim companyQueryInfo As List(Of Intuit.Ipp.Data.Company) = Nothing ' needed for analysis into what "default" company is ??
                    Dim company As Intuit.Ipp.Data.Company = Nothing
                    Dim companyInfo As Intuit.Ipp.Data.CompanyInfo = Nothing
                    Dim listCompanyInfo As List(Of Intuit.Ipp.Data.CompanyInfo) = Nothing
                    Dim companyInfoWithoutProfile As Dictionary(Of String, String) = Nothing
                    Dim JSONPast As String = ""
                    ' A failed company query is only logged. IsOpen stays True and the open counts
                    ' as successful.
                    If Not aQBCom.CompanyQuerySub(companyQueryInfo, company, JSONPast, companyInfo, listCompanyInfo, companyInfoWithoutProfile, pOutReason) Then
                        DebugS = "QB Open Company Query Failed " & pOutReason
                        fnDebug(DebugS, 5, False, True, True, False, "")

                    End If

                    ' Written whether or not the company query succeeded.
                    WriteLog("INFO" & vbTab & vbTab & vbTab & "Company " & QBCompanyName & " opened ", False, False, "", "", "", "", "", "", "")


                End If

                '----------------------------------------------------------------------
vbExitFunction:
            Catch ex As Exception
                pOutReason = "QuickBooks Open Err=" & Err.Number() & " " & ex.Message
                If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
                If MyTesting Then
                    Dim ExTrace As String = Right(ex.StackTrace, 14)
                    Debugger.Break()
                End If
                ' Any exception reports the open as failed, even if QBOpenIt had succeeded.
                IsOpen = False
                DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
            End Try
        End If
        ' The GoTo vbExitFunction jumps land here too, with IsOpen still equal to the QBOpened
        ' value read on entry.
        DebugS = "QB Open Exit " & IsOpen & " " & pOutReason & " QuickBooks Open=" & QBOpened & " My Date=" & MyDate & " QBO NAME=" & QBCompanyName ' writes to online communicaitons

        fnDebug(DebugS & " cboCompanyCurr.Text=" & FormMain.cboCompanyCurr.Text, 5, False, True, True, False, "")

        Return IsOpen
    End Function

    Public Function QBOpen_New_NotUsed(Optional ByVal pQBFFn As String = "", Optional ByRef pHowOpen As String = "", Optional ByRef pCloseIfNoQB As Boolean = True, Optional ByRef pUnAttended As Boolean = False, Optional ByRef pCompFile As String = "", Optional ByRef pQuick As Boolean = False, Optional ByVal pClear As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        '
        ' launches QB
        ' does not open the qb file

        Dim Rslt As Int32 = 0, IsOpen As Boolean = QBOpened
        ' Already open returns True without showing the dialog.
        If QBOpened Then Return True

        Try

            ' change to non forms qb files / companies
            retB = 0
            '--------------------------------------
            ' select qb file to open
            fnDebug("QuickBooks Open Entered ", 5, False, True, True, False, "")

            ' If failed or notFound process as in Menu 2 Create GLContainer files then 1 to view and or modify
            Dim LogicalForm = frmQBConnectDist.ShowDialog ' may want to order these so that processing is in order in list
            If retB = MsgBoxResult.Cancel Then
                FormMain.lblMsg.Text = FormQBConnectDist.lblMsg.Text
                GoTo vbExitFunction
            End If
            If QBCompanySelectedFromForm <> "" Then
                FormMain.cboCompanyCurr.Text = QBCompanySelectedFromForm
            Else
                ' Abort and the unauthorized message are checked only when the dialog selected no
                ' company.
                If LogicalForm = System.Windows.Forms.DialogResult.Abort Then
                    pOutReason = "aB Open - ABORTING " & FormQBConnectDist.lblMsg.Text
                    GoTo vbExitFunction
                ElseIf FormQBConnectDist.lblMsg.Text.Contains(QBUnauthorizedCon) Then
                    pOutReason = "aB Open - unauthorized " & FormQBConnectDist.lblMsg.Text
                    GoTo vbExitFunction
                Else
                    Rslt = Rslt
                End If
            End If

            ' If the connection has failed in the last form in a way that you have to exit
            ' Then exit this forms loading
            If Not QBOpened AndAlso retB = MsgBoxResult.Cancel Then ' the company qb file was not loaded in the last form
                GoTo vbExitFunction
            End If

            If QBOpened Then ' opened in previous form
                IsOpen = True : GoTo vbExitFunction
            End If

            B = True
            '--------------------------------------
            ' open selected qb account file
            If UserFnWasFnd Then GoTo vbExitFunction
            IsOpen = QBOpenIt(False, False, False, False, pOutReason)
            ' if profile file was not found it tries again to get it into OAuth2 usage oauthAppLib
            If IsOpen Then
                Dim companyQueryInfo As List(Of Intuit.Ipp.Data.Company) = Nothing ' needed for analysis into what "default" company is ??
                Dim company As Intuit.Ipp.Data.Company = Nothing
                Dim companyInfo As Intuit.Ipp.Data.CompanyInfo = Nothing
                Dim listCompanyInfo As List(Of Intuit.Ipp.Data.CompanyInfo) = Nothing
                Dim companyInfoWithoutProfile As Dictionary(Of String, String) = Nothing
                Dim JSONPast As String = ""
                ' A failed company query is ignored here, so IsOpen stays True.
                If Not aQBCom.CompanyQuerySub(companyQueryInfo, company, JSONPast, companyInfo, listCompanyInfo, companyInfoWithoutProfile, pOutReason) Then
                    Rslt = Rslt
                End If

            End If

            '----------------------------------------------------------------------
vbExitFunction:
        Catch ex As System.Exception
            pOutReason = "QuickBooks Open Err=" & Err.Number() & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If ex.StackTrace IsNot Nothing Then pOutReason &= " " & ex.StackTrace.ToString
            If MyTesting Then
                Debugger.Break()
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

        End Try
        fnDebug("QuickBooks Open Exit " & IsOpen & " " & pOutReason & " QuickBooks Open=" & QBOpened, 5, False, True, True, False, "") ' writes to online communicaitons

        Return IsOpen
    End Function

End Module
