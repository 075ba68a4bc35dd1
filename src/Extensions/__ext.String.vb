Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO
Imports HtmlAgilityPack

Namespace Extensions

	Public Module Of_String

		<Runtime.CompilerServices.Extension()>
		Public Function PascalCaseToWords(input As String) As String
			' Inserts a space before a capital that starts a lower-case run ("HTMLParser" becomes
			' "HTML Parser"), before a capital that follows a non-capital ("OrderId" becomes
			' "Order Id"), and between a letter and a non-letter ("Item2" becomes "Item 2").
			Dim regex As Regex = New Regex("(?<=[A-Z])(?=[A-Z][a-z])|(?<=[^A-Z])(?=[A-Z])|(?<=[A-Za-z])(?=[^A-Za-z])")
			Return regex.Replace(If(input, ""), " ")
		End Function

		<Runtime.CompilerServices.Extension()>
		Public Function CamelCase(input As String) As String
			' Only the first character is lowered, so "OrderId" becomes "orderId". Nothing and ""
			' are returned unchanged.
			If Not String.IsNullOrEmpty(input) AndAlso input.Length > 0 Then
				input = input.Substring(0, 1).ToLower() & input.Substring(1)
			End If
			Return input
		End Function


		''' <summary>
		''' Remove HTML from string with Regex.
		''' </summary>

		<Runtime.CompilerServices.Extension()>
		Public Function removeHTML(input As String) As String
			' Stays Nothing when the input is Nothing or no node is found.
			Dim text As String = Nothing
			If input IsNot Nothing Then
				Dim Stream As StreamReader = New StreamReader(New MemoryStream(Encoding.UTF8.GetBytes(input)), Encoding.UTF8, True)
				Dim html As String = Stream.ReadToEnd
				Dim document As HtmlDocument = New HtmlDocument()
				document.LoadHtml(html)
				If document IsNot Nothing Then
					' Only top-level nodes are visited, but InnerText already includes the text of
					' all descendants.
					For Each node As HtmlNode In document.DocumentNode.ChildNodes
						text += HtmlEntity.DeEntitize(node.InnerText)
					Next
					If text IsNot Nothing Then
						' Collapses runs of the same tab or line break into one, so three "\r\n"
						' become one.
						text = Regex.Replace(text, "(\t|\r?\n)\1+", "$1")
					End If
				End If
			End If
			Return text
		End Function

	End Module
End Namespace
