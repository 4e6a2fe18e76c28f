' Stands in for the WCF Web API's query composition.
Imports System.Linq.Dynamic.Core
Imports System.Net
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher
Imports System.ServiceModel.Web

''' <summary>
''' Wraps the reply formatter so the returned IQueryable is filtered by a Dynamic LINQ $filter, then
''' $skip and $top from the query string; any failure sends 400 with Nothing.
''' </summary>
Public Class QueryComposition
    Inherits WebHttpBehavior
    Implements IDispatchMessageFormatter

    Private inner As IDispatchMessageFormatter

    Protected Overrides Function GetReplyDispatchFormatter(operation As OperationDescription, endpoint As ServiceEndpoint) As IDispatchMessageFormatter
        Dim reply = operation.Messages(1).Body.ReturnValue
        reply.Type = GetType(IEnumerable(Of )).MakeGenericType(reply.Type.GetGenericArguments())
        Return New QueryComposition With {.inner = MyBase.GetReplyDispatchFormatter(operation, endpoint)}
    End Function

    Public Function SerializeReply(version As MessageVersion, parameters() As Object, result As Object) As Message Implements IDispatchMessageFormatter.SerializeReply
        Dim query As IQueryable = result
        Dim options = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters
        Try
            If options("$filter") IsNot Nothing Then query = query.Where(options("$filter").Replace("'", """"))
            If options("$skip") IsNot Nothing Then query = query.Skip(CInt(options("$skip")))
            If options("$top") IsNot Nothing Then query = query.Take(CInt(options("$top")))
        Catch
            WebOperationContext.Current.OutgoingResponse.StatusCode = HttpStatusCode.BadRequest
            query = Nothing
        End Try
        Return inner.SerializeReply(version, parameters, query)
    End Function

    Public Sub DeserializeRequest(message As Message, parameters() As Object) Implements IDispatchMessageFormatter.DeserializeRequest
        inner.DeserializeRequest(message, parameters)
    End Sub
End Class
