Imports Jade.Client.Serialization
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.Serialization
Imports Xunit

Public Class JsonNetTests

	<Fact>
	Public Sub EncodeAndDecode()
		Dim view As New OrderView With {.Id = "a", .Total = 2.5D}
		Dim json As String = JsonNet.Encode(view)
		Assert.Equal("{" & vbCrLf & "  ""id"": ""a""," & vbCrLf & "  ""total"": 2.5" & vbCrLf & "}", json.Replace(System.Environment.NewLine, vbCrLf))
		Dim back As OrderView = JsonNet.Decode(Of OrderView)(json)
		Assert.Equal("a", back.Id)
		Assert.Equal(2.5D, back.Total)
		Assert.IsType(Of JObject)(JsonNet.Decode(json))
		Assert.IsType(Of JArray)(JsonNet.Decode("[1, 2]"))
	End Sub

	<Fact>
	Public Sub GetSerializerTakesSharedOrPassedSettings()
		Dim serializer As JsonSerializer = JsonNet.GetSerializer()
		Assert.Equal(Formatting.Indented, serializer.Formatting)
		Assert.IsType(Of CamelCasePropertyNamesContractResolver)(serializer.ContractResolver)
		Assert.Equal(Formatting.None, JsonNet.GetSerializer(New JsonSerializerSettings).Formatting)
	End Sub

End Class
