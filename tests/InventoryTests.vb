Imports System.Net
Imports System.Xml
Imports CarInventory.Inventory
Imports Xunit

Public Class InventoryTests
    ''' <summary>
    ''' The shared constructor runs Main once before the first test, so the service host is started
    ''' before any request.
    ''' </summary>
    Shared Sub New()
        Program.Main()
    End Sub

    ''' <summary>
    ''' In the second case the filter drops Cheverolet rows, skip drops the first remaining row, and
    ''' top keeps one, leaving Id 3.
    ''' </summary>
    <Theory>
    <InlineData("", "1 2 3 4")>
    <InlineData("?$filter=Make ne 'Cheverolet'&$skip=1&$top=1", "3")>
    Public Sub GetAppliesQueryOptions(query As String, ids As String)
        Dim reply = New XmlDocument()
        reply.LoadXml(New WebClient().DownloadString("http://localhost:8080/inventory/" & query))
        Assert.Equal(ids, String.Join(" ", reply.GetElementsByTagName("Id").Cast(Of XmlNode).Select(Function(id) id.InnerText)))
    End Sub
End Class
