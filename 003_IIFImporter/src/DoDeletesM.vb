' Deletes or deactivates QuickBooks Online records in bulk and keeps tallies of the outcomes.
' DoDeleteByType chooses which list to walk from its two optional inputs. For each record it
' either hard-deletes it through TheDataService or, for list-type records, passes the short type
' name and id to MakeInactiveByType, which routes it to the account, customer, item or vendor
' modify call. Per-call counters are reset on entry, but the per-type tally arrays keep growing
' across calls. Those arrays are indexed by ThisEntityNdx, so it has to point at the current
' type's slot before each call.
Imports System.Web.HttpUtility
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports BRIRORO
Module DoDeletesM
    Public DeleteCntsByTypeAR(40) ' see top = 40
    Public DeleteNotCntsByTypeAR(40)
    ''' <summary>
    ''' This is evaluated once, when the module is first touched, from the main delete form's option
    ''' list: a list of 5 entries gives 4, the last usable index.
    ''' </summary>
    Public DeletedTotalsEn As Integer = FromDeleteDT.FormMainDelExp.lstOptTypes.Items.Count - 1
    Public Const DeletedTotalsCon As Integer = 40
    Dim DeletecCnt As Integer
    Dim DeleteCnt As Integer
    Dim NotDeletecCnt As Integer
    Dim MyEntity As IEntity
    ''' <summary>
    ''' This is the slot in both tally arrays that every success or failure in DoDeleteByType is
    ''' added to, so it must stay within 0 to 40.
    ''' </summary>
    Public ThisEntityNdx As Integer
    ''' <summary>
    ''' This returns the success flag of the last record handled, not of the whole list. Whole-run
    ''' results are in DeleteCnt and NotDeletecCnt, and pOutReason holds the last error text.
    ''' </summary>
    Public Function DoDeleteByType(pType As String, pIsList As Boolean, Optional ByRef pLO As Object = Nothing,
                                   Optional ByRef pCol As Collection = Nothing, Optional ByRef pOutReason As String = "") As Object
        Dim ItemFullName As String = ""      'used to filter list
        Dim FullNameFilter As String = ""      'for the same reason 'not used 2016
        Dim success As Boolean
        Dim MyListObj As Object
        Dim rc As Boolean = False
        Dim ErrForm As Form = Nothing
        SetCtls(rc, ErrForm)
        DeleteCnt = 0
        NotDeletecCnt = 0
        pOutReason = ""
        Try
            ' When both inputs are missing or empty, control jumps straight to FromErr and the
            ' function returns False.
            If (pLO Is Nothing OrElse pLO.Count = 0) AndAlso
                (pCol Is Nothing OrElse pCol.Count = 0) Then
                pOutReason = "Nothing to do "
                GoTo FromErr
            End If
            ' If pCol is passed but empty, the items in pLO are ignored and the call ends as
            ' having nothing to do.
            If pLO IsNot Nothing AndAlso pLO.Count > 0 AndAlso
                (pCol IsNot Nothing AndAlso pCol.Count = 0) Then
                pOutReason = "Nothing to do "
                GoTo FromErr
            End If
            ' Only one input is taken. When both pLO and pCol hold items, neither branch assigns
            ' MyListObj, so the loop is skipped and nothing is deleted.
            If (pLO IsNot Nothing AndAlso pLO.Count > 0) AndAlso
                (pCol Is Nothing OrElse pCol.Count = 0) Then
                MyListObj = pLO
            ElseIf (pLO Is Nothing OrElse pLO.Count = 0) AndAlso
                (pCol IsNot Nothing OrElse pCol.Count > 0) Then
                MyListObj = pCol
            End If
            Dim tostring As String = ""
            If MyListObj IsNot Nothing Then
                For Each mylistitem In MyListObj
                    Dim MyObj As Object = mylistitem
                    Dim TypeOfOBj As String = ""
                    ' The named argument fills pOutReason, so TypeOfOBj receives any error text
                    ' rather than the type name. When no stored entity matches, the item itself is
                    ' used.
                    MyEntity = GetEntityFromObj(MyObj, pOutReason:=TypeOfOBj)
                    If MyEntity Is Nothing Then
                        MyEntity = mylistitem
                    End If
                    ' A type name such as Intuit.Ipp.Data.Customer splits on dots to leave
                    ' Customer, and that is the name MakeInactiveByType switches on.
                    tostring = mylistitem.ToString                  ' this is Customer or Account etc.
                    sAR = tostring.Split(".")
                    tostring = sAR.Last
                    If pIsList Then
                        ItemFullName = mylistitem.FullyQualifiedName
                    End If
                    ' FullNameFilter is never assigned here, so it stays empty and every item
                    ' takes the Else branch.
                    If FullNameFilter <> "" AndAlso Not ItemFullName Like FullNameFilter.ToUpper Then
                        NotDeletecCnt += 1
                    Else
                        ' The shared error number and text are cleared before each record, so a
                        ' leftover value from an earlier record is not carried forward.
                        Ern = 0
                        Erd = ""

                        Try
                            ' Non-list records are removed outright through the data service. List
                            ' records are instead made inactive and stay in the company file.
                            If Not pIsList Then
                                V = TheDataService.Delete(CType(mylistitem, IEntity))
                                success = True
                            Else
                                success = MakeInactiveByType(tostring, mylistitem.id, mylistitem, pOutReason)
                            End If
                            If success Then
                                DeleteCnt += 1
                                DeleteCntsByTypeAR(ThisEntityNdx) += 1
                            Else
                                NotDeletecCnt += 1
                                DeleteNotCntsByTypeAR(ThisEntityNdx) += 1
                            End If
                        Catch ex As Exception
                            pOutReason = "Delete Sub Err=" & ex.Message & " doing " & pType
                            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
                            ' During testing this breaks into the debugger, except for errors that
                            ' mention a sub class.
                            If MyTesting AndAlso Not pOutReason.ToLower.Contains("sub class") Then Stop
                            success = False
                            NotDeletecCnt += 1
                            DeleteNotCntsByTypeAR(ThisEntityNdx) += 1
                        End Try

                        ' The label is refreshed after every tenth record handled. For example,
                        ' with 25 items, 7 deleted and 3 not, the combined count is 10, so it
                        ' shows togo=15.
                        If ((DeleteCnt + NotDeletecCnt) Mod 10 = 0) Then
                            FromDeleteDT.FormMainDelExp.lblMsg.Text = pType & "Complete Total=" & MyListObj.Count & " deleted=" & DeleteCnt & " not deleted=" & NotDeletecCnt & " combined=" & DeleteCnt + NotDeletecCnt & " togo=" & MyListObj.Count - (DeleteCnt + NotDeletecCnt)
                            FromDeleteDT.FormMainDelExp.lblMsg.Refresh()
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Do Delete By Type Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim s As String = Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason,
                             "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
FromErr:
        fnDebug("Do Delete By Type Exit " & success & " " & pOutReason, 5, False, True, True, False, "")
        Return success
    End Function

    ''' <summary>
    ''' This returns True only when the matching modify call reports success. Unknown types and the
    ''' CLASS, TAXRATE, TAXCODE, DEPARTMENT and LOCATION group leave rc False, so DoDeleteByType
    ''' counts those records as not deleted.
    ''' </summary>
    Function MakeInactiveByType(pType As String, pListID As String, Optional pObj As Object = Nothing,
                                Optional ByRef pOutReason As String = "") As Boolean
        Dim Data As Object
        Dim rc As Boolean
        Try

            ' Upper-casing makes the Select match whatever case the type name arrived in, for
            ' example Customer becomes CUSTOMER.
            pType = Trim(UCase(pType))
            If pType = "" Then pOutReason = "No type" : GoTo FromErr
            If pListID = "" Then pOutReason = "No ListID" : GoTo FromErr
            ' pObj is the record fetched from QBO, and Data receives the updated record that the
            ' modify call builds.
            Data = Nothing              ' pObj is the object from qbo, Data is the related/updated new one
            Select Case pType           ' is OK to add names to the case if you want, just setup the record first (Data = new...)
                Case "ACCOUNT"
                    Dim AType As String = "" : Dim Atyp As Integer = -1
                    Dim MemAc As Account = Nothing
                    Dim subAcct As Integer = -3 : Dim desc As String = "" : Dim Tnum As String = "" : Dim balan As String = "" : Dim avail As String = ""
                    Dim Number As String = "" : Dim TaxForm As String = ""
                    Dim fullQfN As String = ""
                    Dim ret2 As Account = Nothing
                    rc = QBAPIV3Cl.QBAPIAccountModSub(AType, Atyp, MemAc, pListID, subAcct, desc, Tnum, balan, avail, Number, TaxForm, fullQfN, ret2, "", "False", "", pOutReason)
                Case "CUSTOMER"
                    Dim FirstName As String = "", PhoneN As String = "", Mobil As String = ""
                    Dim Active As String = "False", QBtype As String = ""
                    Dim Takin As Boolean = False, Billin As Boolean = False, AddAsCust As Boolean = True
                    ' The record id travels to the customer modify call in subAct, and Active is
                    ' the string False.
                    Dim PaymentMeTh As String = "", subAct As String = pListID, Terms As String = "", pCustNo As String = "", Email2 As String = ""
                    Dim tk1 As Boolean = False
                    rc = QBAPIV3Cl.QBAPICustomerModSub(Data, pObj, FirstName, Nothing, Nothing, Nothing, PhoneN, Mobil,
                                             Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                             Active, Nothing, Nothing, Nothing, Nothing, QBtype, Nothing, Takin, Billin,
                                             Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                             AddAsCust, PaymentMeTh, subAct, Terms, pCustNo, Email2, tk1, pOutReason)
                ' Nothing is sent for these types, so rc stays False for them.
                Case "CLASS", "TAXRATE", "TAXCODE", "DEPARTMENT", "LOCATION"
                    ' nothing to do for these
                Case "ITEM", "PRODUCT", "SERVICE"
                    Dim QBvs As String = ""
                    ' The item modify call gets both the fetched object and the record id, along
                    ' with the string False among its fields.
                    rc = aQB.QBAPIItemModSub(pObj, Data, -3, "",
                                             Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                             "", Nothing, Nothing, Nothing, Nothing,
                                             "False", Nothing, Nothing, Nothing, Nothing,
                                             True, pListID, QBvs, "", "", "", "", pOutReason)
                Case "VENDOR"
                    ' Here the record id is carried in AType. pObj must expose SyncToken, because
                    ' a Nothing pObj throws and lands in the Catch with rc False.
                    Dim AType As String = pListID : Dim Terms As String = "", Company As String = ""
                    Dim Selection As String = "", altPhone As String = "", vType As String = ""
                    Dim vendorref As Boolean = True, VendorNumber As String = ""
                    ' in this case we delete from the origianl list so the parameters to be deleted are in pObj
                    rc = QBAPIV3Cl.QBAPIVendorModSub(AType, pObj.SyncToken, Data, Selection, Nothing, Nothing, Nothing, Company, altPhone, vType,
                                         Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                         Nothing, Nothing, "False",
                                         Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                         "", vendorref, VendorNumber, Terms, pOutReason)
            End Select
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Make Inactive By Type Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim s As String = Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason,
                             "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
FromErr:
        ' Both the normal path and the jumps to FromErr end here, so an early exit returns the
        ' default False.
        MakeInactiveByType = rc
    End Function

    ''' <summary>
    ''' This maps an object to the matching module-level entity by the upper-cased tail of its type
    ''' name. It returns Nothing for a Nothing object or a name with no match, and pOutTypeStr
    ''' receives the tail.
    ''' </summary>
    Public Function GetEntityFromObj(pObj As Object, Optional ByRef pOutTypeStr As String = "", Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.IEntity
        pOutReason = ""
        ' On a Nothing object, pOutTypeStr is returned unchanged because it is only cleared after
        ' this check.
        If pObj Is Nothing Then
            Return Nothing
        End If
        pOutTypeStr = ""
        Try

            pOutTypeStr = pObj.ToString
            sAR = pOutTypeStr.Split(".")
            pOutTypeStr = sAR.Last
            pOutTypeStr = UCase(Trim(pOutTypeStr))
            ' A prefix test is used so that ACC already matches Account. The tests run in order,
            ' and the first match wins.
            If pOutTypeStr.StartsWith("ACC") Then ' Acc or Accou or accoun or account 
                Return AccountRet
            End If
            If pOutTypeStr.StartsWith("CLASS") Then
                Return ClassRet
            End If
            If pOutTypeStr.StartsWith("CUSTOMER") Then
                Return CustomerRet
            End If
            If pOutTypeStr.StartsWith("VENDOR") Then
                Return VendorRet
            End If
            If pOutTypeStr.StartsWith("EMPLOYEE") Then
                Return EmployeeRet
            End If
            ' ITEM, PRODUCT and SERVICE all share ItemRet, just as they share one case in
            ' MakeInactiveByType.
            If pOutTypeStr.StartsWith("ITEM") OrElse pOutTypeStr.StartsWith("PRODUCT") OrElse pOutTypeStr.StartsWith("SERVICE") Then
                Return ItemRet
            End If
            If pOutTypeStr.StartsWith("DEPARTMENT") Then
                Return DepartmentRet
            End If
            If pOutTypeStr.StartsWith("INVOICE") Then
                Return InvoiceRet
            End If
            If pOutTypeStr.StartsWith("SALESRECEIPT") Then
                Return SalesReceiptRet
            End If
            If pOutTypeStr.StartsWith("TIMEACTIVITY") Then
                Return TimeActivityRet
            End If

        Catch ex As Exception

            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Get Entity From Obj Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim s As String = Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason,
                             "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
    End Function

End Module
