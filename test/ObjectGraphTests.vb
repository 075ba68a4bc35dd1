Imports Jade.Client
Imports Xunit

Public Class ObjectGraphTests

	Private ReadOnly _order As New Order
	Private ReadOnly _laterOrder As New Order
	Private ReadOnly _view As New OrderView

	Public Sub New()
		Dim items As New Dictionary(Of String, Object)
		ObjectGraph.Initialize(Function() items)
		ObjectGraph.Add("Order", _order)
		ObjectGraph.Add("View", _view)
		ObjectGraph.Add("Order2", _laterOrder)
	End Sub

	<Fact>
	Public Sub RegistryFindsWhatWasAdded()
		Assert.Equal("Order", ObjectGraph.Find(_order).Name)
		Assert.Same(_view, ObjectGraph.FindByKey("VIEW").Item)
		Assert.Same(_order, ObjectGraph.FindByType(GetType(Order)).Item)
		Assert.Same(_laterOrder, ObjectGraph.FindByType(GetType(Order), "Order2.Id").Item)
		Assert.Same(_order, ObjectGraph.FindByType(GetType(Order), "Order.Id").Item)

		ObjectGraph.Add("Again", _order)
		Assert.Null(ObjectGraph.FindByKey("Again"))
	End Sub

	<Fact>
	Public Sub QualifiedKeysAndParents()
		Assert.Equal("Order.Id", ObjectGraph.GetQualifiedKey(_order, "Id"))
		Assert.Equal("Order", ObjectGraph.GetQualifiedKey(_order, ""))
		Assert.Equal("Id", ObjectGraph.GetQualifiedKey(New Order, "Id"))
		Assert.Same(_view, ObjectGraph.GetParent("View.Total"))
	End Sub

End Class
