Option Strict Off
Option Explicit On

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "misc functions"

    Sub FixAccnts()
        FixAccnt(pgmfACCNT)
        FixAccnt(pgmfCOGSACCNT)
        FixAccnt(pgmfASSETACCNT)
    End Sub

    Sub FixAccnt(ByRef pNdx As Short)
        If sNdxAR(pNdx) > 0 Then
            Dim i As String
            Dim c As Short
            i = Flds(sNdxAR(pNdx))
            c = InStr(i, ": ")
            ' Every ": " is changed. Left keeps the colon and Trim also drops trailing
            ' spaces, so "Income: Sales " becomes "Income:Sales".
            Do While c > 0
                i = Strings.Left(i, c) & Trim(Mid(i, c + 1))
                c = InStr(i, ": ")
            Loop
            Flds(sNdxAR(pNdx)) = i
        End If
    End Sub

    Sub FixAmounts()
        FixAmount(pgmfPRICE)
        FixAmount(pgmFCost)
        FixAmount(fQNTYVAL)
    End Sub

    Sub FixAmount(ByRef n)
        If sNdxAR(n) >= 0 Then

            ' This repeats until no comma remains, so FixAmt must remove at least one comma per
            ' call or the loop never ends.
            Dim j
            'fixes the number amt for the 3 decimal numbers
            'mod to work with sNdxAR array
            j = 1
            'mod use of sNdxAR Values
            Do Until j = 0
                'mod use of sNdxAR Values
                j = InStr(Flds(sNdxAR(n)), ",")
                If j > 0 Then
                    'mod use of sNdxAR Values
                    Flds(sNdxAR(n)) = FixAmt(Flds(sNdxAR(n)), False, True)
                End If
            Loop
        End If
    End Sub

#End Region

End Class
