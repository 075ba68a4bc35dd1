Namespace Extensions

    Public Module Of_Decimal

        <Runtime.CompilerServices.Extension()>
        Public Function Characteristic(input As Decimal) As Decimal
            ' Math.Truncate rounds toward zero, so -3.7 gives -3 and 3.7 gives 3.
            Return Math.Truncate(input)
        End Function

        <Runtime.CompilerServices.Extension()>
        Public Function CharacteristicLen(input As Decimal) As Integer
            ' Zero returns 0. Otherwise this counts the digits of the absolute integer part:
            ' 123.45 gives 3, and 0.5 gives 1 because "0" is one digit.
            Dim result As Integer = Nothing
            If input <> 0 Then
                input = input.Characteristic
                If input < 0 Then input *= -1
                result = CInt(input.ToString.Length)
            End If
            Return result
        End Function

        <Runtime.CompilerServices.Extension()>
        Public Function Mantissa(input As Decimal) As Decimal
            Dim result As Decimal = Nothing
            If input <> 0 Then
                result = input - input.Characteristic
            End If
            Return result
        End Function

        <Runtime.CompilerServices.Extension()>
        Public Function Scale(input As Decimal) As Integer
            Dim result As Integer = Nothing
            ' Zero returns 0. This counts fraction digits as printed, so trailing zeros count:
            ' 123.45 gives 2, and 1.50 gives 2. It relies on "." being the culture's decimal
            ' separator.
            If input <> 0 Then
                input = input.Mantissa
                If input < 0 Then input *= -1
                result = CInt(input.ToString.Replace("0.", "").Length)
            End If
            Return result
        End Function

        <Runtime.CompilerServices.Extension()>
        Public Function Precision(input As Decimal) As Integer
            ' Example: 123.45 gives 3 + 2 = 5.
            Return (input.CharacteristicLen + input.Scale)
        End Function

    End Module
End Namespace
