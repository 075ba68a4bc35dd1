Imports AutoMapper

Public Module Of_Mapper

#Region "Ignore Members"

	''' <summary>
	''' Ignores any members in the destination that have no corresponding datasource member.
	''' </summary>
	''' <typeparam name="TSource">The Data Source Type</typeparam>
	''' <typeparam name="TDestination">The Destination Type</typeparam>
	''' <param name="expression">The Source to Destination Mapping Expression Object</param>
	''' <returns>The Source to Destination Mapping Expression Object</returns>
	''' <remarks>This prevents AutoMapper from throwing exceptions due to members which do not exist on the DataSource and which are not marked as being ignored.</remarks>

	<Runtime.CompilerServices.Extension()>
	Public Function IgnoreNonExistingMembers(Of TSource, TDestination)(ByVal expression As IMappingExpression(Of TSource, TDestination)) As IMappingExpression(Of TSource, TDestination)
		' Marks ignored every destination member that has no source match and no configuration
		' at the time of this call, so configuration validation does not fail on it.
		For Each propertyName As String In expression.TypeMap.GetUnmappedPropertyNames()
			expression.ForMember(propertyName, Sub(opt) opt.Ignore())
		Next
		Return expression
	End Function


#End Region

End Module
