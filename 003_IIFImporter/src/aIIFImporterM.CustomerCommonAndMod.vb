' Fills the customer fields that the add and modify paths share from an IIF record, then sends a
' customer modify. CustomerModSubIIF restores Flds from SaveFlds, reads the name, and stamps Id
' and SyncToken on qbCommon.CustomerMod. It then calls DoCustomerAddModCommonIIF, which works out
' a sales tax code and builds bill and ship addresses. Finally it calls
' qbCommon.aQBCom.CustomerModSub. The two functions pass state through module-level variables such
' as retB, V, City, State, PostalCode, CityIn, BAddrAR and SAddrAR. A stop request travels back to
' the caller as retB = ERRCANCEL.
Imports Intuit.Ipp.Data

Partial Module aIIFImporterM

#Region "Customers"

    ''' <summary>
    ''' Returns True only when every step finishes without an exception. A stop, or having neither
    ''' pObj nor pType, returns False with lReturnValue untouched. pOutReason is cleared on entry
    ''' and may be extended by the address builders.
    ''' </summary>
    Public Function DoCustomerAddModCommonIIF(pObj As Object, ByRef pNdxAR() As Short,
                                              ByRef pName As String, ByRef pParent As String,
                                              ByRef pFlds() As String, Optional pType As String = "", Optional pUseTrnsFlds As Boolean = True,
                                              Optional ByRef pOutReason As String = "") As Boolean
        Dim lNotUsed As Integer
        Dim lRetStr As String
        Dim lReturnValue As Boolean = False
        Dim lTaxable As String = ""
        Dim lAddressIsParsed As Boolean = False
        Dim lIsIuotBill As Boolean = True
        Dim lTaxStr As String = ""

        ' retB is reset here, so the caller's ERRCANCEL test only sees a stop raised during this
        ' call.
        retB = 0
        pOutReason = ""
        V = Nothing
        '======== See IF displaying getting shared address values
        Dim lUseFixedFlds As Boolean = Not pUseTrnsFlds
        Dim lbMAddr1 As Short, lbMAddr2 As Short, lbMAddr3 As Short, lbMAddr4 As Short, lbMAddr5 As Short

        Try

            fnDebug("Do Customer Add Mod Common IIF entered name=" & pName, 5, False, True, True, False, "")

            If pUseTrnsFlds Then GetIfThere(lRetStr, pNdxAR, pgmfBADDR1, TrnsFlds, False, 0, lUseFixedFlds, True, True, "")

            lbMAddr1 = pgmfBADDR1
            lbMAddr2 = pgmfBADDR2
            lbMAddr3 = pgmfBADDR3
            lbMAddr4 = pgmfBADDR4
            lbMAddr5 = pgmfBADDR5
            If Not lUseFixedFlds Then
                lbMAddr1 = pgmfADDR1
                lbMAddr2 = pgmfADDR2
                lbMAddr3 = pgmfADDR3
                lbMAddr4 = pgmfADDR4
                lbMAddr5 = pgmfADDR5
            End If

            ' A stop request ends here with retB = ERRCANCEL, which tells CustomerModSubIIF to skip
            ' sending. bStopIgnore is cleared so the stop takes effect.
            If bStop Then
                bStopIgnore = False
                retB = ERRCANCEL
                GoTo L0
            End If

            lAddressIsParsed = False
            lIsIuotBill = False
            ' Both flags start False and become True if the object's Type is not 277, or if its
            ' name does not end in "Add". With no object, pType decides: for example "m" becomes
            ' "M", which sets lAddressIsParsed. CustomerModSubIIF always passes an object, so its
            ' "M" is not read.
            If pObj IsNot Nothing Then
                V = pObj.Type
                If pObj.Type <> 277 Then
                    lAddressIsParsed = True
                    lIsIuotBill = True
                End If
                If Right(pObj.Type.ToString(), 3) <> "Add" Then
                    lAddressIsParsed = True
                    lIsIuotBill = True
                End If
            ElseIf pType <> "" Then
                pType = pType.ToUpper()
                lAddressIsParsed = pType.StartsWith("M") OrElse pType.StartsWith("C")
                lIsIuotBill = True
            Else
                pOutReason = "Unknown type " & pType & " in Do Customer Add Mod Common IIF"
                GoTo L0
            End If

            GetIfThere(lRetStr, pNdxAR, pgmfCOMPANYNAME, pFlds, False, 0, False, True, True, "")

            ' On an SPL line the first non-empty value wins: sales tax code, then VAT code, then
            ' tax code. Other lines map the taxable flag, where "N" and "Y" pick the default codes
            ' and any other value leaves lTaxStr empty.
            If pFlds(0) = "SPL" Then
                GetFldSNdxIfThere(lTaxStr, pgmfSALESTAXCODE, False, False, Nothing)
                If lTaxStr = "" Then
                    GetFldSNdxIfThere(lTaxStr, pgmfVatCode, False, B2, Nothing)
                End If

                If lTaxStr = "" Then
                    GetFldSNdxIfThere(lTaxStr, pgmFTaxCode, False, False, Nothing)
                End If
            Else
                GetFldTrnsNdxIfThere(lTaxable, pgmFNameIsTaxable, False, False)
                If lTaxable = "N" Then
                    lTaxStr = DefaultNonTaxableSalesTaxCode
                ElseIf lTaxable = "Y" Then
                    lTaxStr = DefaultTaxableSalesTaxCode
                End If
            End If

            'BADDR
            City = ""
            State = ""
            PostalCode = ""
            CityIn = 0
            If Not FormMain.chkDontDoAddressFormatting.Checked Then
                If GetCityState(pFlds, pNdxAR, lbMAddr5, "") Then
                    CityIn = lbMAddr5
                ElseIf GetCityState(pFlds, pNdxAR, lbMAddr4, "") Then
                    CityIn = lbMAddr4
                ElseIf GetCityState(pFlds, pNdxAR, lbMAddr3, "") Then
                    CityIn = lbMAddr3
                ElseIf GetCityState(pFlds, pNdxAR, lbMAddr2, "") Then
                    CityIn = lbMAddr2
                End If
            End If

            lNotUsed = lNotUsed

            ' Lines are passed from 5 down to 1, with lIsIuotBill deciding how the bill array is
            ' built. This call reads the City, State and CityIn values set just above.
            SetAddressFromCityInCreateAddrArray(Nothing, "T", "B", BAddrAR, lbMAddr5, lbMAddr4, lbMAddr3, lbMAddr2, lbMAddr1, pFlds, pNdxAR, lIsIuotBill, pOutReason)

            'SADDR
            City = ""
            State = ""
            PostalCode = ""
            CityIn = 0
            If Not FormMain.chkDontDoAddressFormatting.Checked Then
                If GetCityState(pFlds, pNdxAR, pgmfSADDR5, "") Then
                    CityIn = pgmfSADDR5
                ElseIf GetCityState(pFlds, pNdxAR, pgmfSADDR4, "") Then
                    CityIn = pgmfSADDR4
                ElseIf GetCityState(pFlds, pNdxAR, pgmfSADDR3, "") Then
                    CityIn = pgmfSADDR3
                ElseIf GetCityState(pFlds, pNdxAR, pgmfSADDR2, "") Then
                    CityIn = pgmfSADDR2
                End If
            End If

            SetAddressFromCityInCreateAddrArray(Nothing, "T", "S", SAddrAR, pgmfSADDR5, pgmfSADDR4, pgmfSADDR3, pgmfSADDR2, pgmfSADDR1, pFlds, pNdxAR, lIsIuotBill, pOutReason)

            lReturnValue = True
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Do Customer Add Mod Common IIF Err=" & Err.Number & " " & ex.Message

            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            lRetStr = Right(ex.StackTrace, 20)
            If MyTesting AndAlso ex.StackTrace IsNot Nothing Then pOutReason &= " " & ex.StackTrace.ToString()

            If MyTesting Then Stop
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

' Shared exit for the stop and unknown-type jumps and for normal completion.
L0:
        If Not lReturnValue Then
            lNotUsed = lNotUsed
        End If

        fnDebug("Do Customer Add Mod Common IIF exit " & lReturnValue & " " & pOutReason, 5, False, True, True, False, "")
        Return lReturnValue

    End Function

    ''' <summary>
    ''' Returns True only after CustomerModSub succeeds. Runtime errors go to the handler at L1
    ''' instead of escaping.
    ''' </summary>
    Public Function CustomerModSubIIF(ByRef pNdxAR() As Short, ByRef pListID As String, ByRef pEditSequence As String, Optional ByRef pName As String = "",
                                      Optional ByRef pParent As String = "", Optional pAccntNo As String = "", Optional pNotes As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim lName As String, lFullName As String
        Dim lReturnValue As Boolean = False

        On Error GoTo L1

        retB = 0
        pOutReason = ""

        fnDebug("Customer Mod Sub IIF Entered " & pListID & ", name=" & pName & ", Parent=" & pParent, 5, False, True, True, False, "")

        QBOpen("", "", True, False, "", False, True, "")

        ' Flds is refilled from SaveFlds, so changes made to Flds by earlier processing do not
        ' reach the common fill below.
        Flds = CommonM.VB6CopyArray(SaveFlds)

        GetIfThere(lName, pNdxAR, pgmfNAME, Flds, False, 0, False, True, True, "")

        ' Strips spaces around colons in a hierarchical name, so "Parent : Child" becomes
        ' "Parent:Child".
        lName = Replace(Replace(lName, " :", ":"), ": ", ":")
        If Len(lFullName) = 0 Then
            lFullName = Trim(lName)
        End If
        ' A name supplied by the caller overrides the one read from the NAME field.
        If Len(pName) > 0 Then
            lName = pName
        End If
        qbCommon.CustomerMod.Id = pListID
        qbCommon.CustomerMod.SyncToken = pEditSequence

        ' When the setting forbids modifying existing list entries, returns False with a reason
        ' and sends nothing. Id and SyncToken are already set at this point.
        If FormMain.chkDONTModListIfThere.Checked Then
            pOutReason = "Customer does exist but not settings is not to modify " & lName
            GoTo L0
        End If

        ' Turns the escape markers in the notes back into real CR/LF, CR, LF and tab characters
        ' before sending.
        pNotes = Replace(Replace(Replace(Replace(pNotes, NLc, vbCrLf), CRc, vbCr), LFc, vbLf), Tabc, vbTab)

        If Not DoCustomerAddModCommonIIF(qbCommon.CustomerMod, pNdxAR, pName, pParent, Flds, "M", True, pOutReason) Then
            ' Only a stop (retB = ERRCANCEL) skips the send. Other failures of the common fill still go on
            ' to modify the customer.
            If retB = ERRCANCEL Then GoTo L0
        End If

        Dim lCustomer As Customer = Nothing
        ' Sends the list ID, edit sequence, notes and account number, with the other arguments
        ' left empty or Nothing. On failure the reason returned by the call is prefixed with
        ' "Failed to modify customer".
        If Not qbCommon.aQBCom.CustomerModSub(pListID, pEditSequence, "", pNotes, pAccntNo, "", Nothing, Nothing, Nothing, Nothing,
                                              "", "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                              Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", False, False, Nothing,
                                              Nothing, Nothing, Nothing, Nothing, Nothing, True, "", "", "", "",
                                              "", "", "", "", "", "", "", "", "", lCustomer,
                                              "", pOutReason) Then
            pOutReason = "Failed to modify customer " & pOutReason
            GoTo L0
        End If

        lReturnValue = True

L0:
        fnDebug("Customer Mod Sub IIF exit " & lReturnValue & " " & pOutReason, 5, False, True, True, False, "")

        Return lReturnValue

' Error numbers -2147220725 and 1030 are logged and execution resumes at the next statement. Any
' other error shows a message box. Under MyTesting it stops and then retries the failing
' statement; otherwise CloseEnd runs and the function falls off its end, returning False.
L1:
        ' Error handler
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Mod Sub IIF err=" & Ern & " " & Erd
        fnDebug(Msg, 5, False, True, True, False, "")
        If Ern = -2147220725 OrElse Ern = 1030 Then
            Resume Next
        End If
        MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter")
        If MyTesting Then
            Stop
            Resume
        End If

        CloseEnd("")

    End Function

#End Region

#Region "Price Levels"

    Public Function PriceLevelAddSubIIF(ByRef pNdxAR As Object) As Boolean
    End Function

    Public Function PriceLevelLineAddSubIIF(ByRef pNdxAR As Object) As Boolean
    End Function

    Public Sub PriceLevelAppendSubIIF(ByRef pNdxAR() As Short)

    End Sub

    Public Function PriceLevelModSubIIF(ByRef pNdxAR() As Short, ByRef pListID As Object,
                                        ByRef pEditSequence As Object) As Object
    End Function

    Public Function PriceLevelLineModSubIIF(ByRef pNdxAR() As Short, ByRef pListID As Object,
                                            ByRef pEditSequence As Object) As Object
    End Function

#End Region

End Module
