Namespace Global.MiscSupport

    ''' <summary>
    ''' Unpacks the sign-in data of a connected company (Oauth2Profile.sData as the sign-in service
    ''' sends it). sData holds three parts joined by "~": the access token, the access secret and the
    ''' realm id. Each part is the base-64 form of its UTF-8 text, with the 62 letters and digits of
    ''' base 64 (A to Z, a to z, 0 to 9) written as the letters of the alphabet passed in, in its
    ''' order; "+", "/" and "=" stay as they are. A key that is not blank means the whole sData was
    ''' enciphered with StringCipher under that pass phrase.
    ''' </summary>
    Public Class MiscSupport

        Private Const Base64Letters As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789"

        Public Function UnMakeSData(ByVal pSData As String, ByVal pKey As String,
                                    ByRef pOutToken As String, ByRef pOutSecret As String, ByRef pOutRealmID As String,
                                    ByVal pAlphabet As String, Optional ByRef pOutReason As String = "") As Boolean
            pOutReason = ""
            pOutToken = "" : pOutSecret = "" : pOutRealmID = ""
            Try
                If pSData Is Nothing OrElse pSData.Trim = "" Then
                    pOutReason = "sData is blank"
                    Return False
                End If
                If pAlphabet Is Nothing OrElse pAlphabet.Length <> Base64Letters.Length Then
                    pOutReason = "Alphabet must hold " & Base64Letters.Length & " letters"
                    Return False
                End If
                Dim Packed As String = pSData.Trim
                If pKey <> "" Then
                    Packed = BRIRORO.StringCipher.Decrypt(Packed, pKey, False, pOutReason)
                    If Packed = "" Then Return False
                End If

                Dim Parts() As String = Packed.Split("~"c)
                If Parts.Length < 3 Then
                    pOutReason = "sData holds " & Parts.Length & " parts, 3 expected"
                    Return False
                End If
                For i As Integer = 0 To 2
                    Dim Std As New System.Text.StringBuilder(Parts(i).Length)
                    For Each c As Char In Parts(i)
                        Dim n As Integer = pAlphabet.IndexOf(c)
                        Std.Append(If(n >= 0, Base64Letters(n), c))
                    Next
                    Parts(i) = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(Std.ToString))
                Next
                pOutToken = Parts(0)
                pOutSecret = Parts(1)
                pOutRealmID = Parts(2)
                If pOutToken = "" OrElse pOutRealmID = "" Then
                    pOutReason = "sData holds no token or no realm"
                    Return False
                End If
                Return True
            Catch ex As Exception
                pOutReason = "Un Make S Data Err=" & ex.Message
                Return False
            End Try
        End Function

    End Class

End Namespace
