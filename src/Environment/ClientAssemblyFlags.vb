Namespace Environment

	''' <summary>
	''' Only None is defined. Zero is also the value of an unset field.
	''' </summary>
	Public Enum ClientAssemblyFlags
		None = 0
	End Enum

End Namespace
