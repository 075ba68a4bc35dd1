Imports Newtonsoft.Json.Serialization
Imports Newtonsoft.Json

Namespace Serialization

	Public Class JsonNet
		Private Shared _Settings As JsonSerializerSettings

		''' <summary>
		''' Runs once before first use. It sets defaults for indented output and camelCase property
		''' names.
		''' </summary>
		Shared Sub New()
			Settings = New JsonSerializerSettings()
			Settings.Formatting = Formatting.Indented
			Settings.ContractResolver = New CamelCasePropertyNamesContractResolver
		End Sub

		''' <summary>
		''' A shared, process-wide value. Replacing or changing it affects every later Encode,
		''' Decode and default GetSerializer call.
		''' </summary>
		Public Shared Property Settings As JsonSerializerSettings
			Get
				Return _Settings
			End Get
			Set
				_Settings = Value
			End Set
		End Property

		Public Shared Function GetSerializer(Optional settings As JsonSerializerSettings = Nothing) As JsonSerializer
			' A passed settings object replaces the shared one entirely. The two are not merged.
			Return JsonSerializer.Create(If(settings, JsonNet.Settings))
		End Function

		Public Overloads Shared Function Decode(Of T)(value As String) As T
			Return JsonConvert.DeserializeObject(Of T)(value, Settings)
		End Function

		Public Overloads Shared Function Decode(value As String) As Object
			' Without a target type, JSON objects and arrays come back as JObject and JArray.
			Return JsonConvert.DeserializeObject(value, Settings)
		End Function

		Public Overloads Shared Function Decode(value As String, targetType As Type) As Object
			Return JsonConvert.DeserializeObject(value, targetType, Settings)
		End Function

		Public Overloads Shared Function Encode(value As Object) As String
			Return JsonConvert.SerializeObject(value, Settings)
		End Function

	End Class

End Namespace
