Imports System.ServiceModel
Imports CarInventory.Inventory.APIs

Public Module Program
    Sub Main()
        Dim host = New ServiceHost(GetType(InventoryAPI), New Uri("http://localhost:8080/"))
        ' The endpoint path is relative to the base address; QueryComposition applies the
        ' request's query options to each reply.
        host.AddServiceEndpoint(GetType(InventoryAPI), New WebHttpBinding(), "inventory").Behaviors.Add(New QueryComposition())
        host.Open()
        ' Blocks until a line is read, which keeps the host open.
        Console.ReadLine()
    End Sub
End Module
