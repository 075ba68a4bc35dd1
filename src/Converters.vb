Imports AutoMapper

Public Class GuidToStringConverter
	Implements ITypeConverter(Of Guid, String)

	Public Sub New()
	End Sub

	Public Function Convert(context As ResolutionContext) As String Implements ITypeConverter(Of Guid, String).Convert
		' Uses the default format, which gives 36 lower-case characters with hyphens.
		Return context.SourceValue.ToString()
	End Function
End Class

Public Class StringToGuidConverter
	Implements ITypeConverter(Of String, Guid)

	Public Sub New()
	End Sub

	Public Function Convert(context As ResolutionContext) As Guid Implements ITypeConverter(Of String, Guid).Convert
		' Throws on Nothing or text that is not a Guid. Braced and unhyphenated forms are
		' accepted.
		Return Guid.Parse(CStr(context.SourceValue))
	End Function
End Class
