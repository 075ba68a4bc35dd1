Imports AutoMapper
Imports Jade.Client
Imports Jade.Client.Environment
Imports Xunit

' Mapper, ObjectGraph's factory and JsonNet.Settings are shared, so no tests run in parallel.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Order
	Public Property Id As Guid
End Class

Public Class OrderView
	Public Property Id As String
	Public Property Total As Decimal
End Class

Public Class TestMapping
	Inherits Mapping

	Protected Overrides Sub Configure()
		CreateMap(Of Order, OrderView).IgnoreNonExistingMembers()
	End Sub
End Class

Public Class MappingTests

	' Mapper is static: the profiles are registered once for the whole test assembly.
	Shared Sub New()
		ClientEnvironment.Assemblies.Add(GetType(MappingTests).Assembly)
		Mapping.RegisterAll()
	End Sub

	<Fact>
	Public Sub RegisterAllAddsTheLibrarysAndTheCallersProfiles()
		Assert.NotNull(Mapper.FindTypeMapFor(Of Guid, String)())
		Assert.NotNull(Mapper.FindTypeMapFor(Of String, Guid)())
		Assert.NotNull(Mapper.FindTypeMapFor(Of Order, OrderView)())

		Dim id As Guid = Guid.NewGuid()
		Dim text As String = Mapper.Map(Of String)(id)
		Assert.Equal(id.ToString("D").ToLowerInvariant(), text)
		Assert.Equal(id, Mapper.Map(Of Guid)(text))
		Assert.Equal(id, Mapper.Map(Of Guid)("{" & text & "}"))
		Assert.ThrowsAny(Of Exception)(Function() Mapper.Map(Of Guid)("no guid"))
	End Sub

	<Fact>
	Public Sub IgnoredMembersPassValidation()
		Mapper.AssertConfigurationIsValid(Mapper.FindTypeMapFor(Of Order, OrderView)())
	End Sub

End Class
