' Serves a fixed car inventory over HTTP: one WCF web GET operation builds four InventoryDTO
' records in memory on each request and returns them as a queryable sequence.
Imports System
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Collections.Generic
Imports System.Linq
Imports CarInventory.Inventory.Resources

Namespace APIs
    <ServiceContract()>
    Public Class InventoryAPI

        <OperationContract()>
        <WebGet(UriTemplate:="")>
        Public Function [Get]() As IQueryable(Of InventoryDTO)
            Dim results = New List(Of InventoryDTO)

            results.Add(New InventoryDTO() With {
                            .Id = 1, .Year = 2012, .Make = "Cheverolet", .Model = "Corvette", .Color = "Red", .Quatity = 2
                        })

            results.Add(New InventoryDTO() With {
                            .Id = 2, .Year = 2011, .Make = "Ford", .Model = "Mustang GT", .Color = "Silver", .Quatity = 8
                        })

            results.Add(New InventoryDTO() With {
                            .Id = 3, .Year = 2008, .Make = "Mercedes-Benz", .Model = "C300", .Color = "Black", .Quatity = 5
                        })

            results.Add(New InventoryDTO() With {
                            .Id = 4, .Year = 2010, .Make = "Dodge", .Model = "Charger", .Color = "Blue", .Quatity = 7
                        })

            ' AsQueryable wraps the list, so queries composed on the result run in memory over
            ' these records.
            Return results.AsQueryable
        End Function
    End Class
End Namespace
