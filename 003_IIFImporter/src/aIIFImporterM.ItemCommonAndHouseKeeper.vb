' Sends batched item-group requests to the QuickBooks session, reads imported item fields into
' output strings, sets sales-tax item values, and resets the caches and country tables before an
' import. DoEndGrp sends whatever request set qbCommon has built up, then stores a successful
' response's detail in both item collections. DoItemCommonIIF and DoItemSalesTaxCommonIIF pull
' values from the current record through shared field-index helpers. HouseKeeper fills the shared
' CountryAR, CountriesAndCodesAR and CountryNdx, either from Countries.txt in ProdPath or from a
' built-in comma list.
Option Strict Off
Option Explicit On
Imports BRIRORO
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Utility
Imports System.Math
Imports System.Runtime.InteropServices
Partial Module aIIFImporterM

    ''' <summary>
    ''' Returns True only when QuickBooks answers the pending request set with status 0 or 530. A
    ''' rejected request returns False.
    ''' </summary>
    Public Function DoEndGrp(ByRef pNdxAR() As Short, ByRef pFlds As Object) As Boolean
        Dim ItemAdded As Object = False
        On Error GoTo DoEndGrpErr

        With FormMain

            ' A request set whose XML is no longer than MinReqSize is treated as empty, so nothing
            ' is sent.
            If Len(qbCommon.RequestMsgSetI.ToXMLString) <= qbCommon.MinReqSize Then Return False 'set to 91 to debug old way
            qbCommon.ResponseMsgSetI = qbCommon.QBSessionManager.DoRequests(qbCommon.RequestMsgSetI)
            qbCommon.Response = qbCommon.ResponseMsgSetI.ResponseList(0)
            ' Clears the item fields first, so a failed response leaves no item from an earlier
            ' group.
            qbCommon.ItemObj = Nothing
            qbCommon.ItemType = ""
            Msg = "Status: Code = " & qbCommon.Response.StatusCode & ", Message = " & qbCommon.Response.StatusMessage & ", Severity = " & qbCommon.Response.StatusSeverity & vbCrLf & "rec=" & InCnt
            ' Only the first response in the list is checked, so replies after it in the same set
            ' are ignored.
            If (qbCommon.Response.StatusCode = 0) OrElse qbCommon.Response.StatusCode = 530 Then 'Found
                TheCountsAR(TCTrnsAddedEn) += 1
                ItemAdded = True
                qbCommon.ItemObj = qbCommon.Response.Detail
                qbCommon.ItemType = CStr(3)
                qbCommon.ItemCollection.Add(qbCommon.ItemObj)
                qbCommon.ItemGroupCollection.Add(qbCommon.ItemObj)
            Else
                Call fnDebug(Msg, 5, False, True)
                Call fnDebug("ResponseXML " & qbCommon.ResponseMsgSetI.ToXMLString())
                Call fnDebug("RequestXML " & qbCommon.RequestMsgSetI.ToXMLString())
                retB = qbCommon.Response.StatusCode

                ' A message containing "already in use" is only logged, with no prompt, but the
                ' function still returns False.
                If InStr(UCase(Msg), "ALREADY IN USE") > 0 Then

                Else

                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7)
                End If
            End If

            Call fnDebug("Do End Grp Exit ")

DoEndGrpExit:
            Return ItemAdded
        End With
' Without MyTesting, the two error codes checked below skip the failing statement and carry on.
' Any other error prompts the user, and the function ends returning False.
DoEndGrpErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do End Grp err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If

        If Err.Number = -2147220725 Then Resume Next
        If Ern = 43 Then Resume Next
        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
        ' When retB holds ERRCANCEL after the prompt, the cancel is also shown on the main form's
        ' status label.
        If retB = ERRCANCEL Then FormMain.lblMsg.Text = "Canceled (ab48475) " & Msg

    End Function


    ''' <summary>
    ''' The body is empty, so this and the other empty functions below return the Boolean default,
    ''' False.
    ''' </summary>
    Public Function DoEndAssembly(ByRef pNdxAR() As Short, ByRef pFlds() As String, Optional ByRef pOutReason As String = "") As Boolean

    End Function

    Public Function DoCommonItemNonInventoryIIF(ByVal pObj As Object, ByRef pNdxAR() As Short, ByRef pFlds As Object, Optional ByRef pItem As Object = "") As Boolean

    End Function



    ''' <summary>
    ''' Reads the current record's item fields into the ByRef output strings. Returns True once
    ''' every read has run.
    ''' </summary>
    Public Function DoItemCommonIIF(ByVal pObj As Intuit.Ipp.Data.Item, ByVal pNdxAR() As Short, ByVal pFlds() As String, Optional pType As Intuit.Ipp.Data.ItemTypeEnum = ItemTypeEnum.NonInventory, Optional pLevel As Short = 1, Optional pInvItemType As String = "", Optional ByRef pOutName As String = "", Optional ByRef pOutDesc As String = "", Optional ByRef pOutPrice As String = "", Optional ByRef pOutCost As String = "", Optional ByRef pOutAccntInc As String = "", Optional ByRef pOutAccntExp As String = "", Optional ByRef pOutAccntAsset As String = "", Optional ByRef pOutQty As String = "", Optional ByRef pOutIsPassThru As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim lObj As String

        On Error GoTo DoItemCommonIIFErr
Ln148:
        Call fnDebug("Do Item Common IIF Entry Level=" & pLevel)

        Call GetFldSNdxIfThere(pOutName, pgmfInvItem, , , )
        Call GetFldSNdxIfThere(pOutQty, pgmFQNTY, , , )
        ' Flips the sign of the quantity: "5" becomes "-5", and an empty or non-numeric value
        ' becomes "0" because Val gives 0.
        pOutQty = CStr(-Val(pOutQty))
        Call GetFldSNdxIfThere(lObj, pgmFQNTY, , , )

        Call GetFldSNdxIfThere(pOutAccntInc, pgmfACCNT, , , )
        Call GetFldSNdxIfThere(pOutAccntAsset, pgmfASSETACCNT, , , )
        Call GetFldSNdxIfThere(pOutAccntExp, pgmfCOGSACCNT, , , )
        Call GetFldSNdxIfThere(lObj, pgmfCOGSACCNT, , , )
        ' The expense account falls back to lObj, which holds the same COGS field read a second
        ' time.
        If pOutAccntExp = "" Then pOutAccntExp = lObj

        Call GetFldSNdxIfThere(pOutDesc, pgmfMEMO, , , )
        Call GetFldSNdxIfThere(pOutPrice, pgmfPRICE, , , )
        If pOutPrice <> "" Then pOutPrice = pOutPrice
        Call GetFldSNdxIfThere(pOutCost, pgmFCost, , , )
        If pOutCost <> "" Then pOutCost = pOutCost
        Call GetFldSNdxIfThere(pOutCost, pgmFCost, , , )
        ' Both amounts go through FixAmt with the same flags, so price and cost are normalised the
        ' same way.
        pOutPrice = FixAmt(pOutPrice, False, True)
        pOutCost = FixAmt(pOutCost, False, True)

        Call GetIfThere(pOutIsPassThru, sNdxAR, pgmfISPASSEDTHRU, pFlds)
        DoItemCommonIIF = True
DoItemCommonIIFDone:
        Call fnDebug("Do Item Common IIF Exit " & DoItemCommonIIF & " " & pOutReason)

        Exit Function
DoItemCommonIIFErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Item Common IIF err " & Ern & " " & Erd & ", rec#=" & InCnt
        If MyTesting = True Then
            Stop
            If Ern = 438 Then Resume Next
            Resume
        End If
        ' Error 438 is logged and skipped, so one unsupported member does not stop the remaining
        ' reads.
        If Ern = 438 Then
            Call fnDebug(Msg & " rec#" & InCnt)
            Resume Next
        End If
        pOutReason = Msg

        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7)
        ' Jumps past the assignment of True, so any other error makes the function return False,
        ' with pOutReason holding the message.
        Resume DoItemCommonIIFDone
    End Function

    Public Function ItemSalesTaxAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds As Object) As Boolean

        Exit Function
    End Function

    Public Function ItemPaymentAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds As Object) As Boolean

        Exit Function
    End Function
    Public Function ItemPaymentModSubIIF(ByRef pNdxAR() As Short, ByRef pFlds As Object, ByRef pListID As Object, ByRef pEditSequence As Object) As Boolean

        Exit Function
    End Function
    Public Function ItemSubTotalAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds As Object) As Boolean

        Exit Function
    End Function
    ''' <summary>
    ''' Acts only when the company country is "US". Otherwise the tax object is left unchanged.
    ''' </summary>
    Public Sub DoItemSalesTaxCommonIIF(ByVal pObj As Object, ByRef pNdxAR As Object)
        'THIS IS THE COMMON PART FOR BOTH ITEMS AND PURCHASe ITEMSAdd Or Mod Doesn't QBSetVal Name
        Dim s As String, Taxrate As String
        If qbCommon.qbCountry <> "US" Then Exit Sub
        Call QBSetValS(pObj.TaxVendorRef.name, fTAXVEND)
        Call QBSetValS(pObj.ItemDesc, pgmFDesc)
        Call GetIfThere(s, pNdxAR, pgmfPRICE, Flds)
        s = FixAmt(s, False, True)
        Taxrate = "0"

        ' The rate is taken only from a price containing "%". For example, "7.25%" becomes "7.25"
        ' and then Taxrate "7.25". A price without "%" keeps the rate at "0".
        If InStr(s, "%") <> 0 Then
            s = Replace(s, "%", "")
            If Len(s) > 0 Then
                Taxrate = CStr(Val(s))
            End If
        End If
        qbCommon.aQBCom.QBSetVal(pObj.TaxRate, Taxrate, False, False, False, True, False, "")

    End Sub


    ''' <summary>
    ''' Resets the bill cache arrays to one slot and turns the bill and invoice caches on. Then it
    ''' builds the country lists. Any error shows a message box and calls CloseEnd.
    ''' </summary>
    Private Sub HouseKeeper()
        Dim n As Integer
        Dim x As Integer
        Dim y As Integer
        Dim fname As String
        Dim alltext As String
        Dim aLine As String
        Dim cntry() As String
        On Error GoTo HouseKeeperErr
        Pth = ProdPath

        CommonHeaderHouseKeeper()
        BillTxnCacheBol = True
        InvoiceTxnCacheBol = True

        qbCommon.BillCachePtr = 0
        ReDim qbCommon.BillCacheTxnNOAR(0)
        ReDim qbCommon.BillCacheListIDAR(0)
        ReDim qbCommon.BillCacheDateAR(0)
        ReDim qbCommon.BillCacheAmtAR(0)
        ReDim qbCommon.BillCacheListIDAR(0)
        ReDim qbCommon.BillCacheNameAR(0)
        ReDim dTaxesAR(1)

        cCountries = "US,USA,UNITED STATES,UNITED STATES OF AMERICA, CA,CANADA,UNITED KINGDOM, UK"

        fname = ProdPath & "Countries.txt"
        ReDim CountryAR(250)
        ReDim CountriesOfficialCodesAR(250)
        ReDim CountriesAliasAR(250)

        CountryNdx = 0
        ' Countries.txt is tab-separated: name, official code, then aliases. A line without a
        ' tab leaves the official code empty.
        If My.Computer.FileSystem.FileExists(fname) Then
            CountryNdx = 0
            alltext = ""
            FileOpen(1, fname, OpenMode.Input)
            While Not EOF(1)
                aLine = LineInput(1)
                ' Fields are trimmed only when the line has a tab. A single-field line keeps its
                ' surrounding spaces.
                Flds = Split(aLine, vbTab)
                iFlds = UBound(Flds)
                If iFlds > 0 Then
                    For x = 0 To iFlds
                        Flds(x) = Trim(Flds(x))
                    Next
                End If

                If CountryNdx >= UBound(CountryAR) Then
                    ReDim Preserve CountryAR(CountryNdx + 10)
                End If
                ReDim Preserve CountriesOfficialCodesAR(CountryNdx + 10)
                ReDim Preserve CountriesAliasAR(CountryNdx + 10)

                ' Keeps every line, tab-terminated, so the later split gives one flat list of all
                ' names, codes and aliases. Because of the final tab, the list also ends in an
                ' empty entry.
                alltext &= aLine & vbTab

                CountryAR(CountryNdx) = Flds(0)
                If iFlds > 0 Then CountriesOfficialCodesAR(CountryNdx) = Flds(1)
                ' Aliases go into a fresh 11-slot array starting at slot 2. When joined with
                ' commas, the unused slots appear as empty entries.
                ReDim cntry(10)
                If iFlds > 1 Then
                    For y = 2 To iFlds
                        cntry(y) = Flds(y)
                    Next
                    CountriesAliasAR(CountryNdx) = Trim(Join(cntry, ","))
                End If
                CountryNdx = CountryNdx + 1
            End While
            FileClose(1)
            CountriesAndCodesAR = Split(alltext, vbTab)

        Else
            ' Without the file, the built-in list gives 8 entries. Trimming turns " CA" into "CA"
            ' and " UK" into "UK".
            CountriesAndCodesAR = Split(cCountries, ",")
        End If

        x = UBound(CountriesAndCodesAR)
        If x > 0 Then
            For n = 0 To x
                CountriesAndCodesAR(n) = Trim(CountriesAndCodesAR(n))

            Next n
        End If

        ' CountryAR is replaced by a copy of the flat list, and CountryNdx becomes that list's
        ' length. With the built-in list, x is 7, so CountryNdx is 8.
        CountryAR = Microsoft.VisualBasic.Compatibility.VB6.Support.CopyArray(CountriesAndCodesAR)
        CountryNdx = x + 1

HouseKeeperExit:
        Exit Sub
HouseKeeperErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "House Keeper Err=" & Ern & " " & Erd & " " & WhereAT
        ' Under MyTesting, execution stops and then retries the failing line instead of showing
        ' the message.
        If MyTesting = True Then
            Stop
            Resume
        End If
        MsgBox(Msg)
        CloseEnd("")

    End Sub

End Module
