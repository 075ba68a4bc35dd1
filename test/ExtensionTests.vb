Imports Jade.Client.Extensions
Imports Xunit

Public Class MarkAttribute
	Inherits Attribute
End Class

Public Class SpecialMarkAttribute
	Inherits MarkAttribute
End Class

<SpecialMark>
Public Class MarkedBase
End Class

Public Class MarkedChild
	Inherits MarkedBase
End Class

Public Class ExtensionTests

	<Theory>
	<InlineData("123.45", 123, 3, "0.45", 2, 5)>
	<InlineData("-123.45", -123, 3, "-0.45", 2, 5)>
	<InlineData("0", 0, 0, "0", 0, 0)>
	Public Sub DecimalParts(value As String, characteristic As Integer, characteristicLen As Integer, mantissa As String, scale As Integer, precision As Integer)
		Dim input As Decimal = Decimal.Parse(value, Globalization.CultureInfo.InvariantCulture)
		Assert.Equal(CDec(characteristic), input.Characteristic)
		Assert.Equal(characteristicLen, input.CharacteristicLen)
		Assert.Equal(Decimal.Parse(mantissa, Globalization.CultureInfo.InvariantCulture), input.Mantissa)
		Assert.Equal(scale, input.Scale)
		Assert.Equal(precision, input.Precision)
	End Sub

	<Fact>
	Public Sub PascalCaseToWordsAndCamelCase()
		Assert.Equal("HTML Parser", "HTMLParser".PascalCaseToWords())
		Assert.Equal("Order Id", "OrderId".PascalCaseToWords())
		Assert.Equal("Item 2", "Item2".PascalCaseToWords())
		Assert.Equal("", CStr(Nothing).PascalCaseToWords())
		Assert.Equal("orderId", "OrderId".CamelCase())
		Assert.Null(CStr(Nothing).CamelCase())
	End Sub

	<Fact>
	Public Sub RemoveHtml()
		Assert.Equal("Fish & chips", "<p>Fish &amp; <b>chips</b></p>".removeHTML())
		Assert.Equal("a" & vbLf & "b", ("<p>a</p>" & vbLf & vbLf & vbLf & "<p>b</p>").removeHTML())
		Assert.Equal("a" & vbCrLf & "b", ("<p>a</p>" & vbCrLf & vbCrLf & vbCrLf & "<p>b</p>").removeHTML())
		Assert.Null(CStr(Nothing).removeHTML())
	End Sub

	<Fact>
	Public Sub AttributesAreFoundThroughInheritance()
		Assert.True(GetType(MarkedChild).HasAttribute(Of MarkAttribute)())
		Assert.IsType(Of SpecialMarkAttribute)(GetType(MarkedChild).GetAttribute(Of MarkAttribute)())
		Assert.False(GetType(MarkedChild).HasAttribute(Of ObsoleteAttribute)())
		Assert.Null(GetType(MarkedChild).GetAttribute(Of ObsoleteAttribute)())
	End Sub

End Class
