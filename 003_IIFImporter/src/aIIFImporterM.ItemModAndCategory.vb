' Updates and creates QuickBooks Online items from IIF import rows, using Intuit.Ipp.Data Item
' objects and the shared qbCommon state. The two modify functions split the row's full name at its
' last colon into parent and leaf names in qbCommon. They then attach an Id and SyncToken so the
' API treats the write as an update, and pass the object to the QBAPIItemModSub wrapper. The
' category add function normalizes a colon-separated name and asks QBAPIV3Cl to create a Category
' item, counting an "already exists" reply as success. The three functions with bodies log their
' exit result through fnDebug.
Imports Intuit.Ipp.Data
Imports BRIRORO

Partial Module aIIFImporterM

#Region "Item IIF"

  Public Function ItemModSubIIF(ByVal pObj As Object, ByRef pNdxAR() As Short, ByRef pFlds() As String,
                                ByRef pListID As String, ByRef pEditSequence As String,
                                Optional ByRef pLevel As Short = 1,
                                Optional ByRef pOutReason As String = "") As Boolean
    pOutReason = ""

    Dim reason As String = ""
    'get in if not in yet
    qbCommon.QBOpen("", reason, True, False, reason, False, True, reason)
    ' The handler is armed only after QBOpen, so a failure inside QBOpen is not routed to
    ' ErrorHandler.
    On Error GoTo ErrorHandler
    ' An update needs both an Id and a sync token; without them the function jumps to the exit log
    ' and returns False.
    If pListID = "" OrElse pEditSequence = "" Then GoTo Fini
    Dim CharLoc As Integer

    Dim I As Integer
    qbCommon.ItemParentName = ""
    qbCommon.ItemName = pFlds(pNdxAR(pgmfNAME))
    ' Scanning backwards from the second-to-last character finds the last colon: "Parts:Bolts:Hex"
    ' (length 15) stops at I=12, giving parent "Parts:Bolts" and name "Hex". With no colon the
    ' loop ends with I=0, and an empty name leaves I=-1, so neither case splits.
    CharLoc = Len(qbCommon.ItemName) - 1
    For I = CharLoc To 1 Step -1
      If Mid(qbCommon.ItemName, I, 1) = ":" Then
        Exit For
      End If
    Next

    'any characters left in row for a parent?
    If I > 0 Then 'yes pick it up
      'separe out the tag and the value
      qbCommon.ItemParentName = Left(qbCommon.ItemName, I - 1)
      qbCommon.ItemName = Mid(qbCommon.ItemName, I + 1)
    End If

    ' The QuickBooks Online API uses Id to find the existing item and SyncToken to detect a stale
    ' copy.
    pObj.ID = pListID
    pObj.SyncToken = pEditSequence

    ' DoItemCommonIIF fills the item's fields first; if it returns False nothing is written and
    ' the function returns False.
    If DoItemCommonIIF(pObj, pNdxAR, Flds, pLevel, 1, "", "", "", "", "", "", "", "", "", "", pOutReason) Then
      If FormMain.chkUpdateQty.Checked Then
        If QBAPIV3Cl.ThisItemNdx > -1 Then
          If QBAPIV3Cl.ItemXTypeAR(QBAPIV3Cl.ThisItemNdx) <> ItemTypeEnum.NonInventory Then
          End If
        End If
      End If
      'write 
      ItemModSubIIF = qbCommon.aQB.QBAPIItemModSub(pObj, Nothing, pName:=pObj.Name, pId:=pListID, pOutInSyncToken:=pEditSequence, pOutReason:=pOutReason)
      ' Only a successful write is logged as a change, with pObj as the record.
      If ItemModSubIIF Then
        CommonM.DoWriteLog("", "", "", "", "TRNS", "", pObj, "Changed", "", "")
      End If
    End If
Fini:
    ' Reached on the normal path, the early skip and after the error handler, so every exit is
    ' logged.
    reason = "Item Mod Sub IIF exit " & ItemModSubIIF & " " & pOutReason
    fnDebug(reason, 5, False, True, True, False, "")

    Return ItemModSubIIF

ErrorHandler:
    ' Err.Number and Err.Description are copied before any later call can reset Err.
    CommonM.Ern = Err.Number
    CommonM.Erd = Err.Description
    CommonM.Msg = "Item Non Inventory Add Sub IIF Err " & CommonM.Ern & " " & CommonM.Erd
    fnDebug(CommonM.Msg, 5, False, True, True, False, "")
    ' This one error number is tolerated: execution resumes at the statement after the one that
    ' failed.
    If Err.Number = -2147220725 Then
      Resume Next
    End If
    ' In testing mode the debugger breaks and the function returns False without showing the
    ' dialog.
    If MyTesting Then Stop : Return False

    pOutReason = CommonM.Msg
    ' After the dialog, Resume Fini clears the error state and runs the exit log, returning the
    ' current result.
    DoErrorsNoReturnStd(CommonM.Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
    Resume Fini

  End Function

  Public Function ItemServiceModSubIIF(Optional ByRef pOutReason As String = "") As Boolean
    Dim CharLoc As Integer
    Dim mm As String = ""
    retB = 0
    pOutReason = ""
    Dim reason As String = ""
    Dim I As Integer

    'get in if not in yet
    qbCommon.QBOpen("", reason, True, False, reason, False, True, reason)

    ' A fresh Item is built on each call, so only the fields set below go out with the update.
    qbCommon.ItemServiceMod = New Intuit.Ipp.Data.Item
    qbCommon.ItemParentName = ""
    ' Same last-colon split as ItemModSubIIF, but it reads the shared Flds row through sNdxAR.
    qbCommon.ItemName = Flds(sNdxAR(pgmfNAME))
    CharLoc = Len(qbCommon.ItemName) - 1
    For I = CharLoc To 1 Step -1
      If Mid(qbCommon.ItemName, I, 1) = ":" Then
        Exit For
      End If
    Next

    'any characters left in row for a parent?
    If I > 0 Then 'yes pick it up
      'separe out the tag and the value
      qbCommon.ItemParentName = Left(qbCommon.ItemName, I - 1)
      qbCommon.ItemName = Mid(qbCommon.ItemName, I + 1)
    End If

    ' Id and sync token come from shared qbCommon fields, which must already hold the target
    ' item's values.
    qbCommon.ItemServiceMod.Id = qbCommon.ListID
    'need this as it has changed from insert
    qbCommon.ItemServiceMod.SyncToken = qbCommon.EditSequence
    ' Descriptions change only when the row has one; unless the pass-through flag is "Y", a
    ' non-empty purchase description is set as well.
    If Len(Flds(sNdxAR(pgmFDesc))) > 0 Then
      GetIfThere(mm, sNdxAR, pgmfISPASSEDTHRU, Flds, True, 0, False, True, True, "")
      If mm = "" Then GetIfThere(mm, sNdxAR, pgmfISPASSEDTHRU, Flds, True, 0, False, True, True, "")
      If mm = "Y" Then
        qbCommon.ItemServiceMod.Description = Flds(sNdxAR(pgmFDesc))
      Else
        qbCommon.ItemServiceMod.Description = Flds(sNdxAR(pgmFDesc))
        If Len(Flds(sNdxAR(pgmFPURCHASEDESC))) > 0 Then
          qbCommon.ItemServiceMod.PurchaseDesc = Flds(sNdxAR(pgmFPURCHASEDESC))
        End If
      End If
    End If

    ' No error handler is active here, so an exception from the write reaches the caller.
    On Error GoTo 0
    ItemServiceModSubIIF = qbCommon.aQB.QBAPIItemModSub(qbCommon.ItemServiceMod, qbCommon.ItemServiceRet, -3, "",
                                                        Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                        Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "",
                                                        Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                        True, qbCommon.ListID, qbCommon.EditSequence, "", "", "", "M", pOutReason)
    reason = "Item Service Mod Sub IIF Exit " & ItemServiceModSubIIF & " " & pOutReason
    fnDebug(reason, 5, False, True, True, False, "")

    Return ItemServiceModSubIIF

  End Function

  Public Sub ItemOtherChargeModSubIIF(ByRef pItem As Object, ByRef pSource As Object, ByRef pStatus As Object)

  End Sub

#End Region

#Region "ItemNonInventoryModSubIIF"

  Public Function ItemNonInventoryModSubIIF() As Boolean

  End Function


#End Region


#Region "Item Other Charge add iif"

  Public Function ItemOtherChargeAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds As Object, Optional ByRef pName As String = "",
                                           Optional ByRef pParent As String = "", Optional ByRef pDesc As String = "", Optional ByRef pPrice As String = "",
                                           Optional ByRef pAccnt As String = "", Optional ByRef pAccntCogs As String = "",
                                           Optional ByRef pAccntAsset As String = "",
                                           Optional ByRef pOutReason As String = "") As Boolean


  End Function

#End Region

#Region "Item Category Add IIF"


  Public Function ItemCategoryAddSubIIF(ByVal pNdxAR() As Short, ByVal pFlds() As String, Optional ByVal pName As String = "",
                                        Optional ByVal pParent As String = "", Optional ByRef pOutReason As String = "") As Boolean

    Dim RtnB As Boolean
    Dim ItemCategory As Intuit.Ipp.Data.Item

    Dim reason As String = ""
    Try
      ThisModName = "Item Categor Add Sub IIF " & pName & " / " & pParent

      reason = "Item Category Add Sub IIF Entered name=" & pName &
         " Parent=" & pParent &
         " ISASIIFLevel=" & CStr(ISASIIFLevel)
      fnDebug(reason, 5, False, True, True, False, "")

      ' A blank name falls back to the shared qbCommon.Item; if that is blank too the user is
      ' warned and nothing is created.
      If pName = "" Then pName = qbCommon.Item
      If pName = "" Then
        pOutReason = "Category name is blank"
        DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel,
                                  7, False, False, True, 1, True, "")
        GoTo SkipMe
      End If
      ' Spaces beside colons are removed so levels match: "Parts : Bolts" becomes "Parts: Bolts",
      ' then "Parts:Bolts".
      pName = Replace(Replace(pName, " :", ":"), ": ", ":")

      ' Passing the Category type makes the wrapper create a category; RtnB carries its success.
      RtnB = QBAPIV3Cl.QBAPIItemAddSub(ItemCategory, pName, ItemTypeEnum.Category,
                                       Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                       Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "",
                                       Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                       False, True, "", DateTime.MinValue, Nothing, "", "", "", "", "", pOutReason)
      ' A failure whose reason contains "Item Already Exists" in any case counts as success, so
      ' re-importing an existing category does not fail the row.
      If Not RtnB Then
        If pOutReason.ToLower.Contains("already exists") Then
          If pOutReason <> "" Then
            If pOutReason.ToUpper.Contains("Item Already Exists".ToUpper) Then
              RtnB = True
            End If
          End If
        End If
      End If

    Catch ex As Exception

      pOutReason = "Item Category Add Sub IIF Err=" & Err.Number & " " & ex.Message & If(ex.InnerException IsNot Nothing, " " & ex.InnerException.Message, "")
      If MyTesting Then Stop
      ' Exceptions about an existing item are written to the log as INFO instead of raising the
      ' critical dialog; RtnB stays False then.
      If Not ex.Message.Contains("Item Already Exists") Then
        DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason,
                         "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

      Else
        reason = "INFO" & vbTab & CStr(InCntWorkingOn) & vbTab & qbCommon.Item & vbTab & pOutReason
        WriteLog(reason, False, False, "", "", "", "", "", "", "")
      End If

    End Try

SkipMe:
    ' Runs on every path, including the blank-name skip and caught exceptions, so each call lowers
    ' the shared ISASIIFLevel by one.
    ISASIIFLevel -= 1

    reason = "Item Category Add Sub Exit " & RtnB & " " & pOutReason & " ISASIIFLevel=" & CStr(ISASIIFLevel)
    fnDebug(reason, 5, False, True, True, False, "")
    Return RtnB

  End Function


#End Region

End Module
