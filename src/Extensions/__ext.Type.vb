Namespace Extensions

    Public Module Of_Type

#Region "Reflection"

        <Runtime.CompilerServices.Extension()>
        Public Function HasAttribute(Of T As Attribute)(target As Type) As Boolean
            Dim result As Boolean = Nothing
            ' GetCustomAttributes(True) includes inherited attributes. Nothing as the target
            ' throws.
            Dim attributes As Object() = target.GetCustomAttributes(True)
            Dim attribute As Attribute
            For Each att As Object In attributes
                attribute = DirectCast(att, Attribute)
                ' TypeOf also matches subclasses of T.
                If TypeOf attribute Is T Then
                    result = True
                    Exit For
                End If
            Next
            Return result
        End Function

        <Runtime.CompilerServices.Extension()>
        Public Function GetAttribute(Of T As Attribute)(target As Type) As T
            ' Returns the first match, or Nothing when T is not applied.
            Dim result As T = Nothing
            Dim attributes As Object() = target.GetCustomAttributes(True)
            Dim attribute As Attribute
            For Each att As Object In attributes
                attribute = DirectCast(att, Attribute)
                If TypeOf attribute Is T Then
                    result = CType(attribute, T)
                    Exit For
                End If
            Next
            Return result
        End Function

#End Region

    End Module
End Namespace
