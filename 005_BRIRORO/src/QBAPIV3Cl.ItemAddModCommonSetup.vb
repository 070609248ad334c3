' Fills a QuickBooks Online Item object from loosely typed string arguments so that callers adding
' or modifying an item share one validation path, and returns True only when every supplied field
' is accepted. The account, parent, vendor and purchase tax code arguments may be given by name or
' id. Names are resolved through GetAccountNdx, GetThisItemNdx, QBAPIVendorQuerySub and
' QBAPITaxCodeQuerySub, and the canonical name and id they yield are written into ReferenceType
' values on the item. Any rejected value stops processing at the shared exit L1 with pOutReason
' set. Runtime errors are routed through L2, which records them in CommonStubNew and then also
' leaves through L1. Because Option Compare Text is on, = and <> string tests such as pAddMod =
' "A" ignore case, while the StartsWith checks are applied to upper-cased copies.
Option Compare Text

Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Imports System.Security.Cryptography.X509Certificates
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security

Imports DevDefined.OAuth

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' pItem is filled in place. The caller is expected to send it to the service only when the
    ''' result is True, and pOutReason explains a False result.
    ''' </summary>
    Public Shared Function QBAPIItemAddModCommonSetupSub(ByRef pItem As Intuit.Ipp.Data.Item, ByVal pName As String, ByVal pType As Intuit.Ipp.Data.ItemTypeEnum,
     Optional ByVal pAccntIncome As String = Nothing,
     Optional ByVal pAccntIncomeId As String = Nothing,
     Optional ByVal pAccntCogsExp As String = Nothing,
     Optional ByVal pAccntCogsExpId As String = Nothing,
     Optional ByVal pAccntAsset As String = Nothing,
     Optional ByVal pAccntAssetId As String = Nothing,
     Optional ByVal pDesc As String = Nothing,
     Optional ByVal pDescPurchase As String = Nothing,
     Optional ByVal pPrice As String = Nothing,
     Optional ByVal pCost As String = Nothing,
     Optional ByVal pTaxCode As String = Nothing,
     Optional ByVal pTaxIncludedStr As String = "",
     Optional ByVal pTaxCodeId As String = Nothing,
     Optional ByVal pTaxCodePurchase As String = Nothing,
     Optional ByVal pTaxCodePurchaseId As String = Nothing,
     Optional ByVal pTaxable As String = Nothing,
     Optional ByVal pVendor As String = Nothing,
     Optional ByVal pVendorId As String = Nothing,
     Optional ByVal pMPN As String = Nothing,
     Optional ByVal pActive As String = Nothing,
     Optional ByVal pParent As String = Nothing,
     Optional ByVal pParentId As String = Nothing,
     Optional ByVal pQty As String = Nothing,
     Optional ByVal pReOrderPoint As String = Nothing,
     Optional ByVal pDOModIfExists As Boolean = False,
     Optional ByVal pAddToARandCol As Boolean = True,
     Optional ByVal pTrackQtyOnHandStr As String = "",
     Optional ByVal pInvStartDate As Date = #12:00:00 AM#,
     Optional ByVal pSKU As String = "",
     Optional ByVal pAddMod As String = "",
     Optional ByVal pClass As String = "",
     Optional ByVal pClassID As String = "",
     Optional ByVal pSparse As Boolean = False,
     Optional ByVal pId As String = "",
     Optional ByRef pOutReason As String = "") As Boolean

        Dim LI As Integer
        Dim MyActive As String = Nothing
        ' MyActiveFlag is the function result. It becomes True only for categories or after the
        ' last check passes, so every early GoTo L1 returns False.
        Dim MyActiveFlag As Boolean = False
        Dim MyAsString As String
        Dim MyDec As Decimal = Nothing
        Dim MyTrackQtyOnHand As Boolean

        On Error GoTo L2
        pOutReason = ""
        MyDec = Nothing
        Dim QBName As String = "ab API Item Add Mod Common Setup Sub Entry name=" & pName & " type=" & pType &
        " SKU=" & pSKU & " Add mod=" & pAddMod
        CommonStubNew.fnDebug(QBName, 5, False, True, True, False, False)

        ' Splits a colon path into trimmed segments, for example "Tools : Hammer" becomes Name
        ' "Hammer" with "Tools" as the first segment. A name without a colon yields one segment,
        ' which is used as the Name.
        Dim MyLN() As String = pName.Split(":")
        For LI = 0 To MyLN.Length - 1
            MyLN(LI) = Trim(MyLN(LI))
        Next

        Dim MyParentName As String = ""
        pItem.Name = MyLN.Last()

        ' Set from the untrimmed input here, but replaced further down when a parent reference
        ' resolves.
        pItem.FullyQualifiedName = pName
        If MyLN.Length > 1 Then
            MyParentName = MyLN.First()
        End If

        ' Categories get only Name and FullyQualifiedName and succeed at once; no id, type,
        ' account or price fields are applied.
        If pType = ItemTypeEnum.Category Then
            MyActiveFlag = True
        Else

            ' Id is set only when supplied, so an add without one leaves the service to assign it.
            If pId <> "" Then
                pItem.Id = pId
            End If

            MyActive = UCase(pActive)
            If Not aIsNil(MyActive) Then
                ' Accepts words such as "Active", "Yes" or "True" as active and "Inactive", "No"
                ' or "False" as inactive. Any other non-nil text, such as "X", fails the whole
                ' setup.
                If MyActive.StartsWith("A") OrElse MyActive.StartsWith("Y") OrElse MyActive.StartsWith("T") Then
                    pItem.Active = True
                ElseIf MyActive.StartsWith("I") OrElse MyActive.StartsWith("N") OrElse MyActive.StartsWith("F") Then
                    pItem.Active = False
                Else
                    pOutReason = Convert.ToString("Invalid Active ") & MyActive
                    GoTo L1
                End If
                pItem.ActiveSpecified = True
            End If
            If pType > -1 Then
                pItem.Type = pType
                pItem.TypeSpecified = True
                ' Inventory items always carry a quantity, with an empty or Nothing value becoming
                ' "0". Every other type has pQty cleared, so a caller's quantity is ignored for
                ' them.
                If pType = ItemTypeEnum.Inventory Then
                    If pQty = "" Then
                        pQty = "0"
                    End If
                Else
                    pQty = ""
                End If

            End If

            If pAccntCogsExp <> "" OrElse pAccntCogsExpId <> "" Then

                ' A negative index means the lookup failed. pOutReason is passed in but then
                ' overwritten with this function's own message.
                LI = GetAccountNdx(pAccntCogsExp, False, pAccntCogsExpId, True, "", CType(-3, AccountTypeEnum), False, CType(0, AccountTypeEnum), True,
                                   pAccntCogsExpId, "", Nothing, "true", False, False, False, False, False, pOutReason)
                If LI < 0 Then
                    pOutReason = "COGs/Expense Account (" & pAccntCogsExp & ") not found for Item=" & pName _
                     & " accnt=" & pAccntCogsExp & " id=" & pAccntCogsExpId
                    GoTo L1
                End If
                ' The caller's name and id are replaced by the values stored at the found index,
                ' so the reference carries the canonical full name and id even when only one was
                ' given.
                pAccntCogsExp = AccountFNAR(LI)
                pAccntCogsExpId = AccountIDAR(LI)

                ' A lookup that succeeds but yields an empty id is treated the same as not found.
                If pAccntCogsExpId <> "" Then
                    If pItem.Type = ItemTypeEnum.Inventory OrElse pItem.Type = ItemTypeEnum.NonInventory Then
                        pItem.ExpenseAccountRef = New ReferenceType With {
                            .name = pAccntCogsExp,
                            .Value = pAccntCogsExpId
                        }
                    Else
                        pItem.ExpenseAccountRef = New ReferenceType With {
                            .name = pAccntCogsExp,
                            .Value = pAccntCogsExpId
                        }

                    End If

                Else
                    pOutReason = "COGs/Expense Account (" & pAccntCogsExp & ") not found for Item=" & pName _
                     & " accnt=" & pAccntCogsExp & " id=" & pAccntCogsExpId
                    GoTo L1
                End If
            End If

            ' Left caps the SKU at 100 characters before it is stored.
            QBSetVal(pItem.Sku, Left(pSKU, 100), False, False, False, True, False, -4, "") 'QB SKU max length is 100
            If pAccntIncome <> "" OrElse pAccntIncomeId <> "" Then
                LI = GetAccountNdx(pAccntIncome, False, pAccntIncomeId, True, "", CType(-3, AccountTypeEnum), False, CType(0, AccountTypeEnum), True,
                                   "", "", Nothing, "true", False, False, False, False, False, "")
                If LI < 0 Then
                    pOutReason = "Income Account not found " & pAccntIncome & "/" & pAccntIncomeId
                    GoTo L1
                End If
                pAccntIncome = AccountFNAR(LI)
                pAccntIncomeId = AccountIDAR(LI)

                If pAccntIncomeId <> "" Then
                    pItem.IncomeAccountRef = New ReferenceType With {
                        .name = pAccntIncome,
                        .Value = pAccntIncomeId
                    }

                Else


                    pOutReason = "Income Account not found for Item=" & pName & " accnt=" & pAccntIncome
                    GoTo L1

                End If
            Else
                If ((pAddMod = "" OrElse pAddMod = "A")) AndAlso pSparse = False Then
                    pOutReason = "Income Account (" & pAccntIncome & ") Missing/invalid for Item=" & pName _
                     & " accnt=" & pAccntIncome & " id=" & pAccntIncomeId
                    GoTo L1
                End If
            End If

            ' An asset account that resolves to an empty id fails only on add. On modify it is
            ' skipped silently and AssetAccountRef stays unset.
            If pAccntAsset <> "" OrElse pAccntAssetId <> "" Then

                LI = GetAccountNdx(pAccntAsset, False, pAccntAssetId, True, "", CType(-3, AccountTypeEnum), False, CType(0, AccountTypeEnum), True,
                                   "", "", Nothing, "true", False, False, False, False, False, "")

                If LI < 0 Then
                    pOutReason = "Inventory Asset Account (" & pAccntAsset & ") was not found for item=" & pName _
                           & " accnt=" & pAccntAsset & " id=" & pAccntAssetId
                    GoTo L1
                End If
                pAccntAsset = AccountFNAR(LI)
                pAccntAssetId = AccountIDAR(LI)

                If pAccntAssetId <> "" Then
                    pItem.AssetAccountRef = New ReferenceType With {
                        .name = pAccntAsset,
                        .Value = pAccntAssetId
                    }
                ElseIf pAddMod = "" OrElse pAddMod = "A" Then

                    pOutReason = "Inventory Asset Account (" & pAccntAsset & ") not found for item=" & pName _
                           & " accnt=" & pAccntAsset & " id=" & pAccntAssetId
                    GoTo L1


                End If
            End If
            ' Assigned unconditionally, so the part number always takes the value passed in,
            ' including Nothing.
            pItem.ManPartNum = pMPN

            If Not aIsNil(pVendor) OrElse Not aIsNil(pVendorId) Then
                ' When only a vendor name is given, the first vendor returned by the query
                ' supplies the id. The reference is then built from whatever id is held at that
                ' point.
                Select Case pVendorId
                    Case Nothing, ""
                        Dim MyVendors As List(Of Intuit.Ipp.Data.Vendor) = QBAPIVendorQuerySub(pVendor, Nothing, "", "", "", "", "", "", Nothing, "")
                        If MyVendors IsNot Nothing AndAlso MyVendors.Count > 0 Then
                            pVendorId = MyVendors(0).Id
                        End If
                End Select
                pItem.PrefVendorRef = New ReferenceType With {
                    .Value = pVendorId
                }
            End If

            If Not aIsNil(pCost) Then
                ' MyDec is reused by every numeric parse below. Text such as "12.50" gives 12.5,
                ' while "abc" fails the setup with its own message.
                If Not Decimal.TryParse(pCost, MyDec) Then
                    pOutReason = Convert.ToString(" Cost is invalid ") & pCost
                    GoTo L1
                End If
                pItem.PurchaseCost = MyDec
                pItem.PurchaseCostSpecified = True
            End If
            If Not aIsNil(pPrice) Then
                If Not Decimal.TryParse(pPrice, MyDec) Then
                    pOutReason = Convert.ToString(" price is invalid ") & pPrice
                    GoTo L1
                End If
                pItem.UnitPrice = MyDec
                pItem.UnitPriceSpecified = True
            End If

            QBSetVal(pItem.Description, pDesc, False, False, False, True, False, -4, "")
            QBSetVal(pItem.PurchaseDesc, pDescPurchase, False, False, False, True, False, -4, "")

            If pClass <> "" OrElse pClassID <> "" Then
                ' Any non-empty class name or id builds the reference with both values, so a class
                ' id alone is handled by this branch.
                pItem.ClassRef = New ReferenceType With {
                .name = pClass,
                .Value = pClassID
            }
            ElseIf pClass = "" AndAlso pClassID <> "" Then
                pItem.ClassRef = New ReferenceType With {
                    .Value = pClassID
                }
            End If

            If pParent <> "" OrElse pParentId <> "" Then
                ' The parent lookup passes pOutReason, which is overwritten if no index is found.
                LI = GetThisItemNdx(pParent, -4, pParentId, True, Nothing, Nothing, ItemTypeEnum.Assembly, False, Nothing, False, False, True, "", -9,
                                    "", "", "", 0, False, False, False, "", True, "", Nothing, pOutReason)
                If LI < 0 Then
                    pOutReason = "Parent not found " & pParent & " id=" & pParentId
                    GoTo L1
                End If

                pItem.ParentRef = New ReferenceType With {
                    .name = ItemXFNAR(LI),
                    .Value = ItemXIDAR(LI)
                }
                pItem.SubItem = True
                pItem.SubItemSpecified = True
                ' Rebuilds the full name from the resolved parent, for example parent "Tools" and
                ' name "Hammer" give "Tools:Hammer". This replaces the value set from pName.
                pItem.FullyQualifiedName = pItem.ParentRef.name & ":" & pItem.Name
            End If
            If Not aIsNil(pQty) Then
                If Not Decimal.TryParse(pQty, MyDec) Then
                    pOutReason = "Qty is invalid for pItem=" & pName & " qty=" & pQty
                    GoTo L1
                End If
                pItem.QtyOnHand = MyDec
                pItem.QtyOnHandSpecified = True

                ' An empty tracking string, or one starting with T, Y or 1, turns on tracking. For
                ' example "No" leaves it off unless the item is Inventory.
                If pTrackQtyOnHandStr = "" OrElse pTrackQtyOnHandStr.ToUpper.StartsWith("T") OrElse pTrackQtyOnHandStr.ToUpper.StartsWith("Y") OrElse pTrackQtyOnHandStr.ToUpper.StartsWith("1") Then
                    MyTrackQtyOnHand = True
                End If
            End If

            If MyTrackQtyOnHand OrElse pType = ItemTypeEnum.Inventory Then
                pItem.TrackQtyOnHand = True
                pItem.TrackQtyOnHandSpecified = True
                ' The default pInvStartDate is midnight of year 1, so an unset date is replaced by
                ' today before being sent.
                If Not pInvStartDate > #12:00:00 AM# Then
                    pInvStartDate = Today()
                End If
                pItem.InvStartDate = pInvStartDate
                pItem.InvStartDateSpecified = True
            End If

            If Not aIsNil(pReOrderPoint) Then
                If Not Decimal.TryParse(pReOrderPoint, MyDec) Then
                    pOutReason = "RecordPoint is invalid for pItem=" & pName & " RecordPoint=" & pReOrderPoint
                    GoTo L1
                End If
                pItem.ReorderPoint = MyDec
                pItem.ReorderPointSpecified = True
                ' Supplying a reorder point also forces quantity tracking on, whatever
                ' pTrackQtyOnHandStr says.
                pItem.TrackQtyOnHand = True
                pItem.TrackQtyOnHandSpecified = True

            End If
            If aIsNotNil(pTaxable) Then
                MyAsString = pTaxable.ToUpper()
                ' Only a leading T/Y or N/F is accepted, so "1" or "0" are rejected as invalid.
                If MyAsString.StartsWith("T") OrElse MyAsString.StartsWith("Y") Then
                    pItem.Taxable = True
                Else
                    If MyAsString.StartsWith("N") OrElse MyAsString.StartsWith("F") Then
                        pItem.Taxable = False
                    Else
                        pOutReason = "Inavalid taxable " & pTaxable
                        GoTo L1
                    End If
                End If
                pItem.TaxableSpecified = True
            End If
            If Not String.IsNullOrEmpty(pTaxCodePurchase) OrElse Not String.IsNullOrEmpty(pTaxCodePurchaseId) Then
                ' Without an id, the first tax code the name query returns is used. An empty or
                ' failed query stops the setup.
                Select Case pTaxCodePurchaseId
                    Case Nothing, ""
                        MyAsString = ""
                        Dim MyTax As List(Of Intuit.Ipp.Data.TaxCode) = QBAPITaxCodeQuerySub(pTaxCodePurchase, Nothing, MyAsString)
                        If MyTax Is Nothing OrElse MyTax.Count < 1 Then

                            pOutReason = "failed to query purchase tax code " & pTaxCodePurchase & " for pItem " & pName
                            GoTo L1
                        End If
                        pTaxCodePurchaseId = MyTax(0).Id
                End Select
                pItem.PurchaseTaxCodeRef = New ReferenceType With {
                    .Value = pTaxCodePurchaseId
                }
            End If

            ' The tax-included flag is sent only for companies whose QBCountry is set and is not
            ' "US", and only when a value is given. The string goes through implicit conversion.
            If Not QBCountry = "US" AndAlso QBCountry <> "" AndAlso pTaxIncludedStr <> "" Then
                pItem.SalesTaxIncluded = pTaxIncludedStr
                pItem.SalesTaxIncludedSpecified = True
            End If

            ' Reached only after every supplied field passed its check.
            MyActiveFlag = True
        End If

' Single exit for success, validation failures and handled errors. The result and reason are
' logged before returning.
L1:
        MyAsString = "AB API Item Add Mod Common Sub Exit " & Convert.ToString(MyActiveFlag) & " " & pOutReason
        CommonStubNew.fnDebug(MyAsString, 5, False, True, True, False, False)

        Return MyActiveFlag
' Error handler entered through On Error. It stores the error number and description globally and
' builds pOutReason from them.
L2:
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        pOutReason = "AB API Item Add Mod Common Sub err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd

        ' In testing mode the debugger stops here, and CommonStubNew.L selects the next step: 0
        ' retries the failing line, 1 returns False, 2 continues after it.
        If MyTesting = True Then
            CommonStubNew.L = 0
            Stop
            If CommonStubNew.L = 0 Then Resume
            If CommonStubNew.L = 1 Then Return False
            If CommonStubNew.L = 2 Then Resume Next
        End If

        ' Outside testing, execution resumes at L1, so the result is whatever MyActiveFlag held
        ' when the error occurred.
        Resume L1
    End Function

End Class
