' Keeps the shared parallel arrays that cache payment methods, customers and terms sized to the
' running index that counts filled slots. Each bounds function does one of three things: it builds
' its arrays fresh at an initial upper bound, grows them with ReDim Preserve once the index
' reaches the end of a key array, or cuts them to an exact bound when forced. It may then erase
' them. Every array in a set is addressed by the same slot number, and only one array's bound is
' tested, so callers run the matching check before writing at the index. Failures go to a shared
' error routine and come back as False with the message in pOutReason.
Imports System.Data.SqlClient
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Ensures the payment method arrays can take a write at PaymentMethodNdx, or at pVal when one
    ''' is given, and returns True when no runtime error occurred.
    ''' </summary>
    Public Shared Function CheckPaymentMethodBounds(Optional ByRef pNew As Boolean = False,
                                                    Optional ByRef pInitVal As Integer = 20,
                                                    Optional pIncrVal As Integer = 10,
                                                    Optional pVal As Integer = -33,
                                                    Optional pForceReDim As Boolean = False,
                                                    Optional pMakeNothing As Boolean = False,
                                                    Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo CheckBoundsErr

        ' The default pVal of -33 fails the test below, so the current PaymentMethodNdx is the
        ' slot checked unless the caller passes 0 or more.
        Dim zVal As Integer = PaymentMethodNdx
        Dim zCurrentVal As Integer = PaymentMethodNdx
        Dim zIncrVal As Integer

        If pVal > -1 Then
            zVal = pVal
            zCurrentVal = pVal
        End If

        ' A fresh build uses plain ReDim, so earlier contents are dropped and each array gets
        ' pInitVal + 1 slots, for example 21 slots (0 to 20) with the default of 20.
        If pNew = True OrElse PaymentMethodFNAR Is Nothing Then
            PaymentMethodNdx = 0
            zIncrVal = pInitVal
            ReDim PaymentMethodNameAR(zIncrVal)
            ReDim PaymentMethodFNAR(zIncrVal)
            ReDim PaymentMethodIDAR(zIncrVal)
            ReDim PaymentMethodSyncTokenAR(zIncrVal)
            ReDim PaymentMethodConfirmedAR(zIncrVal)
        Else
            zIncrVal = zVal + pIncrVal
            ' Only the FN array's upper bound is tested; the other arrays are assumed to share it
            ' because they are always resized together here.
            If zVal >= UBound(PaymentMethodFNAR) OrElse pForceReDim = True Then
                ' zVal exceeds zVal + pIncrVal only when pIncrVal is negative, so this branch
                ' mostly serves forced resizes, which size the arrays to exactly zVal and may
                ' shrink them.
                If pForceReDim = True OrElse zVal > zIncrVal Then
                    ' When shrinking below the running index, the index is pulled down to pVal so
                    ' the next write cannot land past the new upper bound.
                    If pForceReDim = True AndAlso pVal > -1 AndAlso pVal < PaymentMethodNdx Then
                        PaymentMethodNdx = pVal
                    End If
                    zIncrVal = zVal
                Else
                    ' In the normal growth case, with index 20, upper bound 20 and increment 10,
                    ' the test fails and the arrays grow to bound 30. This line only takes over
                    ' when the computed bound would fall below the current one, and then it grows
                    ' to Length + 5.
                    If zIncrVal < PaymentMethodFNAR.Length - 1 Then
                        zIncrVal = PaymentMethodFNAR.Length + 5
                    End If
                End If
                ' Preserve keeps existing entries, and any slots added past the old bound start
                ' with the element type's default value.
                ReDim Preserve PaymentMethodNameAR(zIncrVal)
                ReDim Preserve PaymentMethodFNAR(zIncrVal)
                ReDim Preserve PaymentMethodIDAR(zIncrVal)
                ReDim Preserve PaymentMethodSyncTokenAR(zIncrVal)
                ReDim Preserve PaymentMethodConfirmedAR(zIncrVal)
            End If
        End If

        ' The erase runs after any build or resize, so pNew together with pMakeNothing still ends
        ' with the arrays set to Nothing, and the next call rebuilds them at pInitVal.
        If pMakeNothing = True Then
            Erase PaymentMethodNameAR
            Erase PaymentMethodFNAR
            Erase PaymentMethodIDAR
            Erase PaymentMethodSyncTokenAR
            PaymentMethodNdx = 0
            ' A negative value lies outside every valid slot, so any "current payment method"
            ' pointer no longer refers to an erased entry.
            ThisPaymentMethodNdx = -999
        End If

        Return True

CheckBoundsErr:
        ' Ern, Erd and Msg are shared fields, so the last error text stays readable after return.
        Ern = Err.Number : Erd = Err.Description
        Msg = "Check PaymentMethod Bounds Err=" & Ern & " " & Erd
        ' In a single-line If, Stop and Resume both depend on MyTesting, so in testing the
        ' debugger breaks and then retries the failing statement instead of reporting.
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True, Nothing)
        Return False

    End Function


    ''' <summary>
    ''' Does the same for the customer arrays, with larger defaults (500 initial, 100 growth) and
    ''' also covering two-dimensional custom-field arrays.
    ''' </summary>
    Public Shared Function CheckCustomerBounds(Optional ByRef pNew As Boolean = False,
                                               Optional ByRef pInitVal As Integer = 500,
                                               Optional pIncrVal As Integer = 100,
                                               Optional pVal As Integer = -33,
                                               Optional pForceReDim As Boolean = False,
                                               Optional pMakeNothing As Boolean = False,
                                               Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo CheckBoundsErr

        Dim zVal As Integer = CustomerNdx
        Dim zCurrentVal As Integer = CustomerNdx
        Dim zIncrVal As Integer

        If pVal > -1 Then
            zVal = pVal
            zCurrentVal = pVal
        End If

        If pNew = True OrElse CustomerFNAR Is Nothing Then
            CustomerNdx = 0
            zIncrVal = pInitVal
            ReDim CustomerTypeAR(zIncrVal)
            ReDim CustomerNameAR(zIncrVal)
            ReDim CustomerFNAR(zIncrVal)
            ReDim CustomerIDAR(zIncrVal)
            ReDim CustomerSyncTokenAR(zIncrVal)
            ' The customer slot is the last dimension because ReDim Preserve can only change the
            ' final dimension of a multi-dimensional array; the first dimension stays fixed at
            ' CustFldsMax slots.
            ReDim CustomerCustomFldValuesAR(CustFldsMax - 1, zIncrVal)
            ReDim CustomerCustomFldNamesAR(CustFldsMax - 1, zIncrVal)
            ReDim CustomerAccntNoAR(zIncrVal)
            ReDim CustomerExtLinkAR(zIncrVal)
            ReDim CustomerEmailAR(zIncrVal)
            ReDim CustomerUserNameAR(zIncrVal)
            ReDim CustomerColPtrRel1AR(zIncrVal)
            ReDim CustomerConfirmedAR(zIncrVal)
            ReDim CustomerTaxNameAR(zIncrVal)
            ReDim CustomerTaxCodeAR(zIncrVal)
            ReDim CustomerDateTimeCreatedStrAR(zIncrVal)
            ReDim CustomerDateTimeModStrAR(zIncrVal)
            ReDim CustomerTermsAR(zIncrVal)
            ReDim CustomerDeliveryMethodAR(zIncrVal)
            ReDim CustomerTaxableAR(zIncrVal)
            ReDim CustomerTaxCodeIdAR(zIncrVal)
            ReDim CustomerCurrencyCodeAR(zIncrVal)
            ReDim CustomerCurrencyNameAR(zIncrVal)
            ReDim CustomerOtherPhAR(zIncrVal)
        Else
            zIncrVal = zVal + pIncrVal
            ' CustomerFNAR's bound stands in for all parallel customer arrays, so a new customer
            ' array must be added to the fresh build, the Preserve block and the erase block
            ' together.
            If zVal >= UBound(CustomerFNAR) OrElse pForceReDim = True Then
                If pForceReDim = True OrElse zVal > zIncrVal Then
                    If pForceReDim = True AndAlso pVal > -1 AndAlso pVal < CustomerNdx Then
                        CustomerNdx = pVal
                    End If
                    zIncrVal = zVal
                Else
                    ' With index 500, bound 500 and increment 100, growth goes to bound 600. This
                    ' fallback to Length + 5 only applies if the sum would land below the existing
                    ' bound.
                    If zIncrVal < CustomerFNAR.Length - 1 Then
                        zIncrVal = CustomerFNAR.Length + 5
                    End If
                End If
                ReDim Preserve CustomerTypeAR(zIncrVal)
                ReDim Preserve CustomerNameAR(zIncrVal)
                ReDim Preserve CustomerFNAR(zIncrVal)
                ReDim Preserve CustomerIDAR(zIncrVal)
                ReDim Preserve CustomerSyncTokenAR(zIncrVal)
                ReDim Preserve CustomerCustomFldValuesAR(CustFldsMax - 1, zIncrVal)
                ReDim Preserve CustomerCustomFldNamesAR(CustFldsMax - 1, zIncrVal)
                ReDim Preserve CustomerAccntNoAR(zIncrVal)
                ReDim Preserve CustomerExtLinkAR(zIncrVal)
                ReDim Preserve CustomerEmailAR(zIncrVal)
                ReDim Preserve CustomerUserNameAR(zIncrVal)
                ReDim Preserve CustomerColPtrRel1AR(zIncrVal)
                ReDim Preserve CustomerConfirmedAR(zIncrVal)
                ReDim Preserve CustomerTaxNameAR(zIncrVal)
                ReDim Preserve CustomerTaxCodeAR(zIncrVal)
                ReDim Preserve CustomerDateTimeCreatedStrAR(zIncrVal)
                ReDim Preserve CustomerDateTimeModStrAR(zIncrVal)
                ReDim Preserve CustomerTermsAR(zIncrVal)
                ReDim Preserve CustomerDeliveryMethodAR(zIncrVal)
                ReDim Preserve CustomerTaxableAR(zIncrVal)
                ReDim Preserve CustomerTaxCodeIdAR(zIncrVal)
                ReDim Preserve CustomerCurrencyCodeAR(zIncrVal)
                ReDim Preserve CustomerCurrencyNameAR(zIncrVal)
                ReDim Preserve CustomerOtherPhAR(zIncrVal)
            End If
        End If

        ' After erasing, CustomerNdx returns to 0 and the next call sees CustomerFNAR as Nothing
        ' and rebuilds every array.
        If pMakeNothing = True Then
            Erase CustomerTypeAR
            Erase CustomerNameAR
            Erase CustomerFNAR
            Erase CustomerIDAR
            Erase CustomerSyncTokenAR
            Erase CustomerOtherPhAR
            Erase CustomerCustomFldValuesAR
            Erase CustomerCustomFldNamesAR
            Erase CustomerAccntNoAR
            Erase CustomerExtLinkAR
            Erase CustomerEmailAR
            Erase CustomerUserNameAR
            Erase CustomerColPtrRel1AR
            Erase CustomerConfirmedAR
            Erase CustomerTaxNameAR
            Erase CustomerTaxCodeAR
            Erase CustomerDateTimeCreatedStrAR
            Erase CustomerDateTimeModStrAR
            Erase CustomerTermsAR
            Erase CustomerDeliveryMethodAR
            Erase CustomerCurrencyCodeAR
            Erase CustomerCurrencyNameAR
            CustomerNdx = 0
            ThisCustomerNdx = -999
        End If

        Return True

CheckBoundsErr:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Check Customer Bounds Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True, Nothing)
        Return False

    End Function

    ''' <summary>
    ''' An instance variant of the customer check that works on the same shared arrays. It has no
    ''' erase option, and its growth path always uses zVal + pIncrVal without the Length + 5
    ''' fallback or any index adjustment.
    ''' </summary>
    Public Function CheckCustomerBounds2NotUsed(Optional ByRef pNew As Boolean = False,
                                Optional ByRef pInitVal As Integer = 500,
                                Optional pIncrVal As Integer = 100,
                                Optional pVal As Integer = -33,
                                Optional pForceReDim As Boolean = False,
                                Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo CheckBoundsErr

        Dim zVal As Integer = CustomerNdx
        Dim zCurrentVal As Integer = CustomerNdx
        Dim zIncrVal As Integer

        If pVal > -1 Then
            zVal = pVal
            zCurrentVal = pVal
        End If

        If pNew = True OrElse CustomerFNAR Is Nothing Then
            CustomerNdx = 0
            zIncrVal = pInitVal
            ReDim CustomerTypeAR(zIncrVal)
            ReDim CustomerNameAR(zIncrVal)
            ReDim CustomerFNAR(zIncrVal)
            ReDim CustomerIDAR(zIncrVal)
            ReDim CustomerSyncTokenAR(zIncrVal)
            ReDim CustomerCustomFldValuesAR(CustFldsMax - 1, zIncrVal)
            ReDim CustomerCustomFldNamesAR(CustFldsMax - 1, zIncrVal)
            ReDim CustomerAccntNoAR(zIncrVal)
            ReDim CustomerExtLinkAR(zIncrVal)
            ReDim CustomerEmailAR(zIncrVal)
            ReDim CustomerUserNameAR(zIncrVal)
            ReDim CustomerColPtrRel1AR(zIncrVal)
            ReDim CustomerConfirmedAR(zIncrVal)
            ReDim CustomerTaxNameAR(zIncrVal)
            ReDim CustomerTaxCodeAR(zIncrVal)
            ReDim CustomerDateTimeCreatedStrAR(zIncrVal)
            ReDim CustomerDateTimeModStrAR(zIncrVal)
            ReDim CustomerTermsAR(zIncrVal)
            ReDim CustomerOtherPhAR(zIncrVal)
        Else
            zIncrVal = zVal + pIncrVal
            ' A resize happens only when the checked slot has reached the FN array's bound or the
            ' caller forces one.
            If zVal >= UBound(CustomerFNAR) OrElse pForceReDim = True Then
                If pForceReDim = True OrElse zVal > zIncrVal Then
                    zIncrVal = zVal
                End If
                ReDim Preserve CustomerTypeAR(zIncrVal)
                ReDim Preserve CustomerNameAR(zIncrVal)
                ReDim Preserve CustomerFNAR(zIncrVal)
                ReDim Preserve CustomerIDAR(zIncrVal)
                ReDim Preserve CustomerSyncTokenAR(zIncrVal)
                ReDim Preserve CustomerCustomFldValuesAR(CustFldsMax - 1, zIncrVal)
                ReDim Preserve CustomerCustomFldNamesAR(CustFldsMax - 1, zIncrVal)
                ReDim Preserve CustomerAccntNoAR(zIncrVal)
                ReDim Preserve CustomerExtLinkAR(zIncrVal)
                ReDim Preserve CustomerEmailAR(zIncrVal)
                ReDim Preserve CustomerUserNameAR(zIncrVal)
                ReDim Preserve CustomerColPtrRel1AR(zIncrVal)
                ReDim Preserve CustomerConfirmedAR(zIncrVal)
                ReDim Preserve CustomerTaxNameAR(zIncrVal)
                ReDim Preserve CustomerTaxCodeAR(zIncrVal)
                ReDim Preserve CustomerDateTimeCreatedStrAR(zIncrVal)
                ReDim Preserve CustomerDateTimeModStrAR(zIncrVal)
                ReDim Preserve CustomerTermsAR(zIncrVal)
                ReDim Preserve CustomerOtherPhAR(zIncrVal)
            End If
        End If

        Return True

CheckBoundsErr:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Check Customer Bounds Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True, Nothing)
        Return False

    End Function


    ''' <summary>
    ''' Ensures the term arrays and TermCollection exist and fit the term index, with defaults of
    ''' 2000 initial slots and 1000 growth.
    ''' </summary>
    Public Shared Function CheckTermBounds(Optional ByRef pNew As Boolean = False,
                                           Optional ByRef pInitVal As Integer = 2000,
                                           Optional ByRef pIncrVal As Integer = 1000,
                                           Optional ByRef pVal As Integer = -33,
                                           Optional ByRef pForceReDim As Object = False,
                                           Optional pMakeNothing As Boolean = False,
                                           Optional ByRef pOutReason As String = "") As Boolean

        On Error Resume Next
        On Error GoTo CheckBoundsErr

        ' TermCollection is created on first use so later code can add to it without a null check;
        ' it is not cleared by pNew.
        If TermCollection Is Nothing Then TermCollection = New Collection
        Dim zVal As Integer
        Dim zTermNdx As Integer = TermNdx
        ' Unlike the other checks, only a pVal above 0 replaces the current index, so passing 0
        ' still checks TermNdx.
        If pVal > 0 Then zTermNdx = pVal

        ' A fresh build discards existing term data and resets TermNdx to 0 before sizing all six
        ' arrays to pInitVal.
        If pNew = True OrElse TermNameAR Is Nothing Then
            TermNdx = 0
            zVal = pInitVal : ReDim TermNameAR(zVal) : ReDim TermIDAR(zVal) : ReDim TermSyncTokenAR(zVal) : ReDim TermConfirmedAR(zVal) : ReDim TermTypeStrAR(zVal) : ReDim TermDaysAR(zVal)
        ElseIf pForceReDim Then
            If zTermNdx >= UBound(TermNameAR) OrElse pForceReDim Then
                zVal = zTermNdx + pIncrVal
                zVal = zTermNdx
                ' A forced resize sets the arrays to exactly zTermNdx. For example, with TermNdx
                ' 50 and pVal 10, the arrays get bound 10 and TermNdx drops to 10.
                If zTermNdx < TermNdx Then TermNdx = zTermNdx
                ReDim Preserve TermNameAR(zVal) : ReDim Preserve TermIDAR(zVal) : ReDim Preserve TermSyncTokenAR(zVal) : ReDim Preserve TermConfirmedAR(zVal)
                ReDim Preserve TermTypeStrAR(zVal) : ReDim Preserve TermDaysAR(zVal)
            End If
        Else
            ' On this branch pForceReDim is already False, so only an index at or past
            ' TermNameAR's bound triggers growth. For example, index 2000 with bound 2000 and
            ' increment 1000 grows to bound 3000.
            If zTermNdx >= UBound(TermNameAR) OrElse pForceReDim Then
                zVal = zTermNdx + pIncrVal
                If pForceReDim OrElse zTermNdx > zVal Then zVal = zTermNdx
                If pForceReDim AndAlso pVal < AccountNdx Then AccountNdx = pVal
                ReDim Preserve TermNameAR(zVal) : ReDim Preserve TermIDAR(zVal) : ReDim Preserve TermSyncTokenAR(zVal) : ReDim Preserve TermConfirmedAR(zVal)
                ReDim Preserve TermTypeStrAR(zVal) : ReDim Preserve TermDaysAR(zVal)
            End If
        End If

        ' Erasing leaves TermNameAR as Nothing, which makes the next call take the fresh-build
        ' branch.
        If pMakeNothing = True Then
            Erase TermNameAR : Erase TermIDAR : Erase TermSyncTokenAR
            ThisItemNdx = -999
            TermNdx = 0
        End If

        Return True

CheckBoundsErr:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Check Terms Bounds Err=" & Ern & " " & Erd
        ' As in the other checks, testing mode breaks and retries; otherwise the message is
        ' reported and False returned.
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True, Nothing)
        Return False

    End Function

#Region "Payment Methods"
#End Region

#Region "Terms"
#End Region

End Class
