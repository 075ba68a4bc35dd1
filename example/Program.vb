Imports AutoMapper
Imports Jade.Client
Imports Jade.Client.Serialization

Module Program

	Sub Main()
		Mapping.RegisterAll()

		Dim id As Guid = Guid.NewGuid()
		Dim text As String = Mapper.Map(Of String)(id)
		Console.WriteLine(text)
		Console.WriteLine(Mapper.Map(Of Guid)(text))

		Console.WriteLine(JsonNet.Encode(New With {.OrderId = id, .Quantity = 2}))
	End Sub

End Module
