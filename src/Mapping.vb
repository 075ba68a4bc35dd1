Imports AutoMapper
Imports Jade.Client.Environment

Public MustInherit Class Mapping
	Inherits Profile

#Region "Initialization"

	Protected Overrides MustOverride Sub Configure()
	Protected Sub New()
		MyBase.New()
	End Sub

	Public Shared Sub RegisterAll()
		' Abstract types, including Mapping itself, are skipped. Each concrete profile needs a
		' public parameterless constructor for Activator.CreateInstance.
		Dim maps As IList(Of Type) = ClientEnvironment.Assemblies.GetTypes(Of Mapping)
		Dim map As Mapping = Nothing
		For Each Item As Type In maps
			If Not Item.IsInterface AndAlso Not Item.IsAbstract Then
				map = DirectCast(Activator.CreateInstance(Item), Mapping)
				If map IsNot Nothing Then
					' Profiles go into the static Mapper, so this must run before any mapping
					' is used.
					Mapper.AddProfile(map)
				End If
			End If
		Next
	End Sub

#End Region

End Class
Public Class JadeMapping
	Inherits Mapping

	Public Sub New()
	End Sub

	''' <summary>
	''' Lets string and Guid members map to each other in both directions.
	''' </summary>
	Protected Overrides Sub Configure()
		CreateMap(Of String, Guid).ConvertUsing(Of StringToGuidConverter)()
		CreateMap(Of Guid, String).ConvertUsing(Of GuidToStringConverter)()
	End Sub
End Class
