Imports System.IO

Partial Module DoExportsM

#Region "Write Files"

    ''' <summary>
    ''' Returns True only when a file was written. When records are only gathered for one
    ''' combined file, it returns False and RecsAllLO must already hold a list.
    ''' </summary>
    Public Function WriteFile _
            (ByRef pRecsLO As List(Of String),
                    Optional ByVal pDlm As String = ",",
                    Optional ByVal pForce As Boolean = False,
                    Optional ByRef pOutReason As String = "") _
            As Boolean

        'If not force and user wants just 1 output, just gather the records and save for later
        If Not pForce AndAlso FormMainDelExp.chkAllIn1File.Checked Then
            ' Nothing is written here. The caller later passes the gathered records with
            ' pForce set to get one file.
            RecsAllLO.AddRange(pRecsLO)

        Else
            ' deconstruction of the header caused problems with different header fields for a 4th SALESITEM vs 
            '       SALESITEM+ and SALESITEM- or BILLINCURRENT and BILL, SalesItem settings write
            '       This works for now
            If HdrUserFldNamesAR IsNot Nothing Then
                ' Only a list of two or more names replaces HdrFlds. An empty or single-name
                ' list keeps the current header.
                If HdrUserFldNamesAR.Length > 1 Then
                    HdrFlds = HdrUserFldNamesAR
                End If
            End If

            ' Runs before either write below, both of which write to TheFFN.
            FileNameCreate()

            If FormMainDelExp.chkDontWriteHeaderRecord.Checked Then
                ' Records are joined with CRLF and the file has no trailing line break.
                File.WriteAllText(TheFFN, Join(pRecsLO.ToArray, vbCrLf))
            Else
                File.WriteAllText(TheFFN, Join(HdrFlds, pDlm) & vbCrLf & Join(pRecsLO.ToArray, vbCrLf))
            End If

            LabelUpdate(DoingTrns & " Export Complete", Nothing, True, False, 5)

            Return True
        End If

        ' Reached only on the gathering path.
        Return False
    End Function

    Public Enum lstOptExportOptionsEn As Int32
        ExcludeLines
    End Enum

#End Region

End Module
