Imports System.Reflection

Namespace Environment

	''' <summary>
	''' The client's assemblies. The library's own assembly is there from the start; a caller adds
	''' its own with Add.
	''' </summary>
	Public Class ClientEnvironment

		Private Shared ReadOnly _assemblies As New AssemblyList From {GetType(ClientEnvironment).Assembly}

		Public Shared ReadOnly Property Assemblies As AssemblyList
			Get
				Return _assemblies
			End Get
		End Property

		Public Class AssemblyList
			Inherits List(Of Assembly)

			''' <summary>
			''' Every type in these assemblies that is assignable to T, interfaces and abstract
			''' types included.
			''' </summary>
			Public Function GetTypes(Of T)() As IList(Of Type)
				Return (From item In Me From type In item.GetTypes() Where GetType(T).IsAssignableFrom(type) Select type).ToList()
			End Function
		End Class

	End Class

End Namespace
