Namespace Environment

	''' <summary>
	''' Contract only. What ID, Clone and Reset mean is left to implementers.
	''' </summary>
	Public Interface IBoundProperty
		ReadOnly Property ID As String
		Function Clone() As IBoundProperty
		Sub Reset()
	End Interface

End Namespace
