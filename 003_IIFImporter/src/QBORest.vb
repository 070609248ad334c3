' Deletes one QuickBooks Online entity through the v3 REST API and reports whether the deletion
' succeeded. QBPRestFunctionNG builds the entity URL from the realm, entity type and id, and sends
' a JSON body with the SyncToken and Id. It authenticates with a bearer token and treats only HTTP
' 204 No Content as success. On any other status it returns False and writes the status
' description to pOutReason.
#Region "Imports"
Imports RestSharp
Imports System.DirectoryServices.ActiveDirectory
Imports BRIRORO
Imports System.Net
#End Region

#Region "Restful Interface Module"
Module QBORest

    Public Function QBPRestFunctionNG(ByVal pType As String,
                                         ByVal pRealmID As String,
                                         ByVal pAccessToken As String,
                                         ByVal pID As String,
                                         Optional ByVal pSyncToken As String = "0",
                                         Optional ByRef pOutReason As String = "") As Boolean

        Dim wURL As String = "https://quickbooks.api.intuit.com/v3/company/" & pRealmID & "/" & pType & "/" & pID
        ' SyncToken and Id are placed in the JSON unquoted, so both must be numeric strings. For
        ' example, pSyncToken "3" and pID "57" give {"SyncToken": 3, "Id": 57}.
        Dim wBody As String = "{""SyncToken"": " & pSyncToken & ", ""Id"": " & pID & "}"

        Dim restClient As New RestSharp.RestClient(wURL)

        Dim restRequest As New RestSharp.RestRequest(Method.DELETE)

        restRequest.AddHeader("Authorization", String.Format("Bearer {0}", pAccessToken))
        restRequest.AddHeader("Accept", "application/json")
        restRequest.AddParameter("application/json", wBody, ParameterType.RequestBody)

        wURL = wURL.Replace("{realmID}", pRealmID).Replace("{customerId}", pID)
        restClient.BaseUrl = New Uri(wURL)

        Dim restResponse As RestSharp.IRestResponse = restClient.Execute(restRequest)

        ' A 200 OK response still yields False here, because success is tested against 204 alone.
        Dim wResults As Boolean = restResponse.StatusCode = Net.HttpStatusCode.NoContent

        ' pOutReason is written only on failure, so after a success it keeps whatever value the
        ' caller passed in.
        If Not wResults Then
            pOutReason = $"Error deleting customer: {restResponse.StatusDescription}"
        End If

        Return wResults

    End Function

End Module
#End Region
