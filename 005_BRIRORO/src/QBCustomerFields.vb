Option Explicit On

Imports DataService = Intuit.Ipp.DataService

Module QBCustomerFields

#Region "Data Extension Work"
    Public Sub DataExtModSub(ByRef pField As Object, ByRef pData As Object, ByRef pTxnID As Object, Optional ByRef pLineTxnID As Object = "", Optional ByRef pTxnType As Object = Nothing, Optional ByRef pOwner As Object = 0)

    End Sub
#End Region

    Function GetCustomFields(Optional ByRef pName As Object = "", Optional ByRef pType As Object = "") As Object

    End Function

    Function GetCustomFieldsForObject(ByRef pObj As Object, ByRef pOut As String, Optional ByRef pFldName As String = "") As Boolean
        'Get all custom fields for an object

        On Error GoTo ErrorHandler

        Exit Function
ErrorHandler:
    End Function
    Function DEAddSub(ByRef pObj As Object, ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean

    End Function


#Disable Warning BC42105 ' Function doesn't return a value on all code paths
End Module
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
