' Makes sure the payee names, journal-entry names and accounts that an IIF import record refers to
' exist in QuickBooks, adding them through the aQBCom and QBAPIV3Cl helpers when they are missing.
' Record fields come in as a string array read through an index array, and results go back through
' ByRef reason, list-id and name parameters. State is shared through module-level variables: retB
' holds the answer to the last error dialog, bStop aborts the run, and InCntWorkingOn and
' TheNameTypeStr record the current record and the entity type found. Failures either are logged
' as INFO when a form setting says to ignore them, or are shown through DoErrorsNoReturnStdCancel,
' whose answer is read back from retB.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports System.Collections.Generic
Imports Newtonsoft.Json
Imports BRIRORO

Partial Module qbCommon

  ''' <summary>
  ''' Returns True only when AddThePayee succeeds, or when the user picks Yes and the second add
  ''' attempt then fails without a Cancel answer. The ignore setting, a No or a Cancel leave AddedOK
  ''' False because Exit Try skips its assignment. The result is typed Object but is a Boolean.
  ''' </summary>
  Private Function DoListLookupsNameAddName(ByRef MyName As String,
                                   ByRef RecType As String,
                                   ByRef myObj As Object,
                                   Optional ByRef pOutNewName As String = "",
                                   Optional ByRef pFlds() As String = Nothing,
                                   Optional ByRef pOutReason As String = "") As Object

    ' Do record Name lookup to see if Name is on file - if not add it
    Dim ErrMsg As String
    Dim Vendor As String
    ' Stays False unless the Try block reaches its end.
    Dim AddedOK As Boolean

    pOutReason = ""
    ' Cleared so that a dialog answer left over from an earlier record is not read as the reply to
    ' this one.
    retB = 0
    pOutNewName = ""

    Try
      'Name lookup
      If AddThePayee(MyName, pFlds, "", RecType, pOutReason) = False Then
        pOutReason = "Failed to add Name since the type (i.e. Customer, Vendor  or Employee) is unknown. Enter for type for " & MyName & "? Reason=" & pOutReason
        ' With the ignore setting, the failure is only logged as INFO and the function returns
        ' False without prompting.
        If aIIFImporterM.FormMain.chkDepsoitIgnoreNameNotFound.Checked = True Then
          pOutReason = pOutReason & " is being ignored due to settings "
          ErrMsg = "INFO" & vbTab & InCntWorkingOn & vbTab & MyName & vbTab & pOutReason
          WriteLog(ErrMsg, False, False, "", "", "", "", "", "", "")
          Exit Try
        Else
          ' The user's Yes, No or Cancel comes back in retB, not as a return value.
          DoErrorsNoReturnStdCancel(pOutReason, "ERROR", vbCrLf & "Yes to enter the type, NO to continue AFTER you add the Name to QuickBooks yourself, Cancel to abort import", vbYesNoCancel, -5, False, False, True, 1, True, "")
          If retB = MsgBoxResult.Cancel Then
            Exit Try
          End If
          If retB = MsgBoxResult.No Then
            Exit Try
          End If
          If retB = MsgBoxResult.Yes Then ' yes
            ' Keeps prompting until the first letter typed is C, V or E. Any other letter, or an
            ' empty entry, asks again.
            Do While True
              Vendor = ""
              Vendor = InputBox("Enter the Entity Name Type  " & vbCrLf & "(C for Customer, V for Vendor, E for Employee " & vbCrLf & "to be added for " & vbCrLf & MyName & " i.e. C, V, E ", "", "V", -1, -1).ToUpper()
              Vendor = Left(Vendor, 1)
              If Vendor = "C" Then
                Exit Do
              End If
              If Vendor = "V" Then
                Exit Do
              End If
              If Vendor = "E" Then
                Exit Do
              End If
              If Vendor = "" Then
                Continue Do
              End If
            Loop
            ' The retry passes the chosen letter and the fixed record type "Payee" instead of the
            ' caller's RecType.
            If AddThePayee(MyName, pFlds, Vendor, "Payee", pOutReason) = False Then
              pOutReason = "Failed to add Payee " & MyName & " " & pOutReason
              DoErrorsNoReturnStdCancel(pOutReason, "ERROR", vbCrLf & "Yes To Continue AFTER you add the Payee To QuickBooks yourself, No To terminate, Cancel To abort the import", vbYesNoCancel, 7, False, False, True, 1, True, "")
              If retB = MsgBoxResult.Cancel Then
                ' Setting bStop makes later calls such as AccountAddSubIIF stop with retB set to
                ' Cancel.
                bStop = True
                Exit Try
              End If
            End If
          End If
        End If
      End If
      AddedOK = True

    Catch ex As Exception
      pOutReason = "Do List Looks Ups Name Err=" & Err.Number & " " & ex.Message & " Where=" & WhereAT
      If ex.InnerException IsNot Nothing Then
        pOutReason = pOutReason & " " & ex.InnerException.Message
      End If
      If MyTesting = True Then
        Stop
      End If
      DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
    End Try

    fnDebug("Do List Lookups Name Add Name " & AddedOK & " " & pOutReason, 5, False, True, True, False, "")
    Return AddedOK
  End Function

  ''' <summary>
  ''' Resolves the entity type for a journal-entry name from the type of the current account,
  ''' QBAPIV3Cl.ThisAccntNdx. An AR account or a name containing ":" uses the customer list, an AP
  ''' account uses the vendor list, and any other account uses a general entity query. It returns
  ''' False for an empty name or type, for an entity that is not found, and for a Cancel after a
  ''' failed customer or vendor add. Every other path, including no current account (index -1),
  ''' reaches BYPASSNAMEADD and returns True.
  ''' </summary>
  Private Function DoListLookupsName4JE(ByRef MyName As String,
                                   ByRef RecType As String,
                                   ByRef myObj As Object,
                                   Optional ByRef pOutNewName As String = "",
                                   Optional ByRef pOutReason As String = "") As Boolean
    ' Do record Name lookup to see if Name is on file - if not add it

    Dim i As String
    Dim ErrMsg As String

    pOutReason = ""
    retB = 0
    pOutNewName = ""

    Try
      fnDebug("Do List Lookup Up Name 4 JE Entry name=" & MyName & " Type=" & RecType, 5, False, True, True, False, "")
      'Name lookup
      If MyName = "" Then
        pOutReason = "No name"
        Exit Try
      End If

      ' An empty name or type returns False with the reason set, before any query is made.
      If RecType = "" Then
        pOutReason = "No type"
        Exit Try
      End If
      'already have something
      WhereAT = "DLL, MyName 11 "
      If QBAPIV3Cl.ThisAccntNdx > -1 Then
        ' An AccountsReceivable account, or a colon in the name (QuickBooks' separator for
        ' sub-customers), sends the name to the customer list.
        If QBAPIV3Cl.AccountTypeAR(QBAPIV3Cl.ThisAccntNdx) = AccountTypeEnum.AccountsReceivable OrElse MyName.Contains(":") Then
          If aQBCom.CustomerQuerySub(MyName, "", "", "", "", "", "", "", True, 500, Nothing, False, "", False, "", "", Nothing, False, "", "", False, "", Date.MinValue, Date.MinValue, "", False, pOutReason) = False Then
            ' When the customer is missing and the add option is off, nothing is added and
            ' TheNameTypeStr keeps its previous value, yet the function still returns True.
            If FormMain.optAddCustomersIfError.Checked = True Then
              If CustomerAddSubIIFTrns(tNdxAR, MyName, "", pOutReason) = False Then
                pOutReason = "Failed To add Customer " & MyName & pOutReason & " Internal 4770 "
                If retB = MsgBoxResult.Cancel Then
                  Exit Try
                End If
                ' A failed add still counts as success unless retB holds Cancel.
                GoTo BYPASSNAMEADD
              End If
              ' Refreshes the customer index so that later steps use the customer just added.
              QBAPIV3Cl.ThisCustomerNdx = QBAPIV3Cl.GetCustomerNdx(MyName, True, False, "", True, "", "", Nothing, "", "", False, "", False, i)
              TheNameTypeStr = "Customer"
            End If
          Else
            TheNameTypeStr = "Customer"
          End If
        ElseIf QBAPIV3Cl.AccountTypeAR(QBAPIV3Cl.ThisAccntNdx) = AccountTypeEnum.AccountsPayable Then
          If aQBCom.VendorQuerySub(MyName, "", "", 1, Nothing, Nothing, True, 100, "", "", "", "", Nothing, "", "", False, True, "", "", Nothing, pOutReason) = False Then
            ' In simulation mode the vendor is added even when the add-vendor option is off.
            If FormMain.chkQBIIFSimulation.Checked = True OrElse FormMain.chkAddVendorIfError.Checked = True Then
              If VendorAddSubIIFTrns(tNdxAR, MyName, "", "", "", "", pOutReason) = False Then
                pOutReason = "Failed To add Vendor " & MyName & pOutReason
                ' Looks up the vendor index even though the add failed.
                QBAPIV3Cl.ThisVendorNdx = QBAPIV3Cl.GetVendorNdx(MyName, False, True, "", "", Nothing, "", "", i)
                If retB = MsgBoxResult.Cancel Then
                  Exit Try
                End If
                GoTo BYPASSNAMEADD
              End If
              TheNameTypeStr = "Vendor"
            End If
          Else
            TheNameTypeStr = "Vendor"
          End If
        Else
          ' Fills TheNameTypeStr and TheNameListId with the type and list id of whatever entity
          ' matches the name.
          If aQBCom.EntityQuerySub(MyName, "", "", myObj, Nothing, TheNameTypeStr, "", TheNameListId, False, True, pOutNewName, 0, Nothing, pOutReason) = False Then
            Dim MyIndex As Integer
            MyIndex = MyIndex
            pOutReason = "Name (" & MyName & ") Not found and unable To determine type Of entity (i.e. Customer, Vendor, etc.) Name=" & MyName &
                    " RecordType=" & RecType & " Record#=" & InCntWorkingOn & " " & pOutReason & " removing name " & MyName
            If FormMain.chkJEIgnoreNameNotFound.Checked = True Then
              ErrMsg = "INFO" & vbTab & InCntWorkingOn & vbTab & MyName & vbTab & pOutReason
              WriteLog(ErrMsg, False, False, "", "", "", "", "", "", "")
              ' MyName is passed ByRef, so clearing it removes the name from the caller's record
              ' when the ignore setting is on.
              MyName = ""
            Else
              DoErrorsNoReturnStdCancel(pOutReason, "ERROR", vbCrLf & "Yes, To Continue AFTER you add the entry To QuickBooks yourself, No To Terminate, Cancel To abort import", vbYesNoCancel, 7, False, False, True, 1, True, "")
            End If
            ' An entity that is not found always returns False, whether it was ignored or shown to
            ' the user.
            Exit Try
          End If
        End If
      End If
      '
      ' Do we have the name now?
BYPASSNAMEADD:
      DoListLookupsName4JE = True

    Catch ex As Exception
      pOutReason = "Do List Lookup Up Name 4 JE Err=" & ex.Message
      If ex.InnerException IsNot Nothing Then
        pOutReason = pOutReason & " " & ex.InnerException.Message
      End If
      If MyTesting = True Then
        Stop
      End If
      DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
    End Try

    fnDebug("Do List Lookup Up Name 4 JE exit " & DoListLookupsName4JE & ", Reason=" & pOutReason & " name type=" & TheNameTypeStr & " New name=" & pOutNewName, 5, False, True, True, False, "")
  End Function

  ''' <summary>
  ''' Builds an account from the record's fields and the optional overrides, then adds it through
  ''' aQBCom.AccountAddSub. It returns the add's result, with the new list id, edit sequence and
  ''' Account object in the ByRef outputs. If there is no field array, or bStop is set, or a Cancel
  ''' is pending while pType is empty, the add is not attempted and the result is False.
  ''' </summary>
  Public Function AccountAddSubIIF(ByRef pNdxAR() As Short,
                                   Optional pName As String = "",
                                   Optional pType As String = "",
                                   Optional pAccountSubType As String = "",
                                   Optional pTypeEn As AccountTypeEnum = CType(-4, AccountTypeEnum),
                                   Optional pDesc As String = "",
                                   Optional ByRef pOutListId As String = "",
                                   Optional ByRef pOutEditSequence As String = "",
                                   Optional ByRef pOutRetObj As Account = Nothing,
                                   Optional ByRef pFlds() As String = Nothing,
                                   Optional pParent As String = "",
                                   Optional ByRef pOutReason As String = "") As Boolean

    Dim AddedOK As Boolean
    Dim MyFlds() As String
    Dim i As Integer
    Dim SaveFldNdx As Integer
    Dim ParentNm As String
    Dim TheParentName As String
    Dim AcntNameSav As String
    Dim Temp As String
    Dim TempList() As String
    Dim TempList1 As String()
    Dim ErrMsg As String
    Dim TheName As String = ""

    TheParentName = pParent
    ParentNm = ""
    OSCommon.ThisModName = "account add Sub iif"

    fnDebug(ThisModName & " Entered Name=" & pName & " type=" & pType & "/" & CInt(pTypeEn) & "/" & pAccountSubType & " accnum=", 5, False, True, True, False, "")

    ' The QuickBooks connection is opened before the Try block, so an error raised here is not
    ' handled by this function's Catch.
    QBOpen("", "", True, False, "", False, True, "")

    Try
      pOutReason = ""
      pOutListId = ""
      pOutEditSequence = ""

      pOutListId = Nothing
      pOutRetObj = Nothing

      If pFlds IsNot Nothing Then
        ' Works on a copy of the caller's fields, or of the global Flds when none are passed.
        MyFlds = VB6CopyArray(pFlds)
      ElseIf Flds IsNot Nothing Then
        MyFlds = VB6CopyArray(Flds)
      Else
        pOutReason = "No flds "
        Exit Try
      End If

      Dim UBoundFlds As Integer = UBound(MyFlds)

      Dim AccNum As String = ""
      Dim TheType As AccountTypeEnum = Nothing
      Dim Description As String = ""
      Dim TheAccountTypeStr As String = ""
      Dim TheBankNum As String = ""
      Dim TheFOBAmount As String = ""
      Dim TheFOBDate As String = ""

      ' Each field is read through pNdxAR, which maps the field constants to positions in MyFlds.
      GetFldIfThere(TheName, pgmfNAME, MyFlds, pNdxAR, False, 0, False, 1, " ", True, False, pOutReason)
      GetFldIfThere(TheAccountTypeStr, pgmfACCNTTYPE, MyFlds, pNdxAR, False, 0, False, 1, " ", True, False, pOutReason)
      GetFldIfThere(TheBankNum, fBANKNUM, MyFlds, pNdxAR, False, 0, False, 1, " ", True, False, pOutReason)
      GetFldIfThere(Description, pgmFDesc, MyFlds, pNdxAR, False, 0, False, 1, " ", True, False, pOutReason)
      GetFldIfThere(AccNum, pgmfACCNUM, MyFlds, pNdxAR, False, 0, False, 1, " ", True, False, pOutReason)

      ' 11-29-2020
      GetFldSNdxIfThere(TheFOBAmount, pgmFOBAmount, False, False, Nothing)
      GetFldSNdxIfThere(TheFOBDate, pgmFOBDate, False, False, Nothing)

      If pName <> "" Then
        TheName = pName
      End If

      ' Removes one space on either side of each separator, so "Assets : Bank" becomes
      ' "Assets:Bank".
      TheName = Replace(Replace(TheName, " :", ":", , , CompareMethod.Binary), ": ", ":")
      TheName = Replace(Replace(TheName, " ·", "·", , , CompareMethod.Binary), "· ", "·")

      If pType <> "" Then
        ' A non-empty pType only turns the field's type string into the enum; pType itself is not
        ' parsed.
        TheType = QBAPIV3Cl.GetAccountTypeFromStr(TheAccountTypeStr, "")
      End If

      If pType = "" Then
        ' With no pType, a Cancel answer still held in retB stops the add.
        If retB = MsgBoxResult.Cancel Then
          Exit Try
        End If
      End If

      ' The default of -4 means no enum was given. Any value of 0 or more replaces the type
      ' derived from the string.
      If pTypeEn > -1 Then
        TheType = pTypeEn
      End If

      If TheName <> "" Then 'Name
        ' The text before the first "·" becomes the account number. The remaining parts have their
        ' colon pieces trimmed and are joined with no separator. For example, "1000·Checking" sets
        ' AccNum to "1000" and keeps the name, while "1000·:Checking" leaves Temp ":Checking", so
        ' TheName becomes "Checking".
        If TheName.Contains("·") Then 'Name
          TempList = Split(TheName, "·")
          For i = 0 To UBound(TempList)
            TempList(i) = Trim(TempList(i))
          Next i

          If TempList(0) <> "" Then
            ParentNm = TempList(0)
          End If
          TempList(0) = ""

          For SaveFldNdx = 0 To UBound(TempList)
            TempList1 = Split(TempList(SaveFldNdx), ":")
            For i = 0 To UBound(TempList1)
              TempList1(i) = Trim(TempList1(i))
            Next
            TempList(SaveFldNdx) = Join(TempList1, ":")
          Next SaveFldNdx
          '
          Temp = Join(TempList, "")
          AcntNameSav = Left(Temp, 1)
          If AcntNameSav = ":" Or AcntNameSav = "·" Then
            TheName = Trim(Mid(Temp, 2))
          End If
        End If
      End If
      '

      If ParentNm <> "" Then
        ' A number taken from the name replaces any account number read from the fields.
        AccNum = ParentNm
      End If

      'Description
      If pDesc <> "" Then
        Description = pDesc
      End If

      If TheName = "" Then
        If AccNum <> "" Then
          ' Only in simulation mode does a missing name get a placeholder built from the number,
          ' and the substitution is logged as INFO.
          If FormMain.chkQBIIFSimulation.Checked = True Then
            TheName = "Missing Name for Number " & AccNum
            ErrMsg = "INFO" & vbTab & InCntWorkingOn & vbTab & AccNum & vbTab & "Name was missing when trying to add account number=" &
                    AccNum & " using=" & TheName
            WriteLog(ErrMsg, False, False, "", "", "", "", "", "", "")
          End If
        End If
      End If
      '
      If bStop = True Then
        bStopIgnore = False
        retB = MsgBoxResult.Cancel
        Exit Try
      End If

      ' Val turns a blank or non-numeric amount into 0, which is sent as an empty string.
      If Val(TheFOBAmount) = 0.0 Then
        TheFOBAmount = ""
      End If

      If Val(TheFOBAmount) <> 0.0 Then
        If TheFOBDate = "" Then
          ' An amount with no date gets today's date, for example "2021-03-05".
          TheFOBDate = Format(Today, "yyyy-MM-dd")
        End If
      End If

      ' The description is cut to its first 100 characters. The add-parents option is passed
      ' along, presumably so that parent accounts can be created.
      AddedOK = aQBCom.AccountAddSub(TheName, TheType, AccNum, Left(Description, 100), TheBankNum, TheParentName, TheAccountTypeStr, pAccountSubType, TheFOBAmount, TheFOBDate, pOutRetObj, pOutListId, pOutEditSequence, FormMain.chkAddParents.Checked, pOutReason)
      fnDebug("Account Add Sub IIF Back from aQBCOM " & AddedOK & " " & pOutReason & " name=" & TheName & " type=" & TheAccountTypeStr.ToString, 5, False, True, True, False, "")

      If AddedOK = True Then
        DoWriteLog(TheName, "", "", "", "Accnt", pOutListId, pOutRetObj, "Added", "", "")
        ' Records the new account so it can be backed out later, keyed as "Accnt_<list
        ' id>_<SyncToken>_<name>".
        If Not Add2BackOutList("", -11, "", "", "", "Accnt_" & pOutListId & "_" & pOutRetObj.SyncToken & "_" & TheName, "Accnt_" & pOutListId, "") Then
          i = i
        End If
      End If

    Catch ex As Exception
      pOutReason = "Account add sub iif Err=" & Err.Number & " " & ex.Message

      If ex.InnerException IsNot Nothing Then
        pOutReason = pOutReason & " " & ex.InnerException.Message
      End If
      If MyTesting = True Then
        Stop
      End If
      ' TheName is declared at the top of the function, so this is the account being added.
      DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
    End Try

    fnDebug("Account Add Sub IIF Exit " & AddedOK & " " & pOutReason, 5, False, True, True, False, "")
    Return AddedOK
  End Function

End Module
