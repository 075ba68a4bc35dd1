Imports System.IO

''' <summary>
''' A registry of named objects. The list is stored under OBJECT_GRAPHS in whatever dictionary
''' the items factory returns.
''' </summary>
Public Class ObjectGraph

#Region "Private"

#Region "Private Constant Members"

	Private Const OBJECT_GRAPHS As String = "OBJECT_GRAPHS"

#End Region

#Region "Private Readonly Members"

	''' <summary>
	''' The default builds a new dictionary on every call, so nothing persists across accesses.
	''' Initialize must supply a factory that returns the same dictionary each time within a
	''' scope.
	''' </summary>
	Private Shared _itemsFn As Func(Of IDictionary) = Function() New Dictionary(Of String, Object)

#End Region

#Region "Private Members"

	Private m_name As String = Nothing
	Private m_item As Object = Nothing

#End Region

#Region "Private Enumerations"

#End Region

#Region "Private Properties"

	Private Shared ReadOnly Property Graphs As List(Of ObjectGraph)
		Get
			' Passes overwrite False, so an existing list is reused. The list is created and
			' stored only on first access.
			Return EnsureItem(Of List(Of ObjectGraph))(OBJECT_GRAPHS, Function() New List(Of ObjectGraph), False)
		End Get
	End Property

	Private Shared ReadOnly Property Items As IDictionary
		Get
			' Nothing is cached here. Every access calls the factory again.
			Return Ensure(Of IDictionary)(_itemsFn)
		End Get
	End Property

#End Region

#Region "Private Methods"

#Region "Ensure"

	' <summary>
	' Make sure a the specified property is initialized with a value.
	' </summary>
	' <typeparam name="T">The property type.</typeparam>
	' <param name="fn">The factory to build the default value of the property if it's not set.</param>

	Private Shared Function Ensure(Of T)(fn As Func(Of T)) As T
		Return fn()
	End Function


	' <summary>
	' Make sure a the specified member variable is initialized with a value.
	' </summary>
	' <typeparam name="T">The member variable type.</typeparam>
	' <param name="fn">The factory to build the default value of the member variable if it's not set.</param>
	' <param name="memberVariable">The member variable.</param>
	' <param name="overwrite"><c>True</c> to overwrite any existing value; <c>False to leave an existing value intact.</c></param>

	Private Shared Function Ensure(Of T)(fn As Func(Of T), ByRef memberVariable As T, overwrite As Boolean) As T
		If (overwrite OrElse memberVariable Is Nothing) Then
			memberVariable = fn()
		End If
		Return memberVariable
	End Function


	' <summary>
	' Make sure a the specified member is initialized with a value.
	' </summary>
	' <typeparam name="T">The member type.</typeparam>
	' <param name="key">The item identifier.</param>
	' <param name="fn">The factory to build the default value of the member.</param>
	' <param name="overwrite"><c>True</c> to overwrite any existing value; <c>False to leave an existing value intact.</c></param>

	Private Shared Function EnsureItem(Of T)(key As String, fn As Func(Of T), overwrite As Boolean) As T
		Dim result As T = Nothing
		' Items is read up to three times below. Each read calls the factory, so the factory
		' must return one dictionary, or the add lands elsewhere.
		Dim hasItem As Boolean = Items.Contains(key)
		Dim useFn = If(overwrite = False, Not hasItem, True)
		If Not hasItem OrElse overwrite Then result = DirectCast(fn.DynamicInvoke(), T) Else result = DirectCast(Items(key), T)
		' Overwrite replaces an existing entry. Otherwise an entry is added only when missing.
		If hasItem AndAlso overwrite Then
			Items(key) = result
		Else
			If Not hasItem Then Items.Add(key, result)
		End If
		Return result
	End Function

#End Region

	Private Shared Function Exists(model As Object) As Boolean
		Return Find(model) IsNot Nothing
	End Function

	Private Shared Sub EnsureGraphs()
		If Not Items.Contains(OBJECT_GRAPHS) Then
			Items.Add(OBJECT_GRAPHS, New List(Of ObjectGraph))
		End If
	End Sub

	Private Shared Function FindBy(fn As Func(Of ObjectGraph, Boolean)) As ObjectGraph
		Return FindBy(Graphs, fn)
	End Function

	Private Shared Function FindBy(list As List(Of ObjectGraph), fn As Func(Of ObjectGraph, Boolean)) As ObjectGraph
		Dim result As ObjectGraph = Nothing
		' Returns the first match in list order, or Nothing.
		For Each item As ObjectGraph In list
			If fn(item) Then
				result = item
				Exit For
			End If
		Next
		Return result
	End Function

#End Region

#Region "Private Constructor"

	Private Sub New(name As String, item As Object)
		m_name = name
		m_item = item
	End Sub

#End Region

#End Region

#Region "Public"

#Region "Public Properties"

	Public ReadOnly Property Name As String
		Get
			Return m_name
		End Get
	End Property

	Public ReadOnly Property Item As Object
		Get
			Return m_item
		End Get
	End Property

#End Region

#Region "Public Functions"

	Public Shared Sub Initialize(itemsFn As Func(Of IDictionary))
		_itemsFn = itemsFn
	End Sub

	Public Shared Function Add(name As String, item As Object) As ObjectGraph
		Dim result As New ObjectGraph(name, item)
		' A new ObjectGraph is always returned, but it is stored only if no graph already
		' holds an equal item. The name is not checked for duplicates.
		If Not Exists(item) Then Graphs.Add(result)
		Return result
	End Function

	Public Shared Function Find(model As Object) As ObjectGraph
		' Relies on the stored item's Equals. A graph with a Nothing item never matches.
		Return FindBy(Function(graph) graph.Item IsNot Nothing AndAlso graph.Item.Equals(model))
	End Function


	''' <summary>
	''' Finds an object graph by type and path.
	''' </summary>
	''' <remarks></remarks>

	Public Shared Function FindByType(type As Type, path As String) As ObjectGraph
		Dim list As List(Of ObjectGraph) = Graphs.ToList()
		' Reversed so the most recently added graph wins.
		list.Reverse()
		' Matches the exact type only, not subclasses. Name is a prefix test, so path
		' "Order.Lines" matches "Order" and also "Ord". A graph holding Nothing makes GetType
		' throw.
		Return FindBy(list, Function(graph) graph.Item.GetType() Is type AndAlso path.StartsWith(graph.Name))
	End Function


	''' <summary>
	''' Finds an object graph by type.
	''' </summary>
	''' <remarks></remarks>

	Public Shared Function FindByType(type As Type) As ObjectGraph
		' Unlike the path overload, the earliest added graph wins here.
		Return FindBy(Function(graph) graph.Item.GetType() Is type)
	End Function


	''' <summary>
	''' Find an object graph by name
	''' </summary>
	''' <returns>ModelGraph</returns>
	''' <remarks></remarks>

	Public Shared Function FindByKey(ByVal key As String) As ObjectGraph
		' The comparison ignores case. A Nothing key or name throws.
		Return FindBy(Function(graph) graph.Name.ToLower() = key.ToLower())
	End Function


	''' <summary>
	''' Generates a qualified key path from a model and a specific key.
	''' </summary>
	''' <remarks></remarks>

	Public Shared Function GetQualifiedKey(model As Object, key As String) As String
		Dim graph As ObjectGraph = ObjectGraph.Find(model)
		Dim result As String = Nothing
		If graph IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(graph.Name) Then result = graph.Name
		' In VB, Nothing = "" is True, so a Nothing key also takes the second case. With a
		' graph named "Order": key "Id" gives "Order.Id", and "" or Nothing gives "Order".
		' With no graph: key "Id" gives "Id", and Nothing gives Nothing.
		Select Case True
			Case key IsNot Nothing AndAlso result Is Nothing : result = key
			Case key = String.Empty AndAlso result IsNot Nothing : result = result
			Case key IsNot Nothing AndAlso result IsNot Nothing : result = String.Format("{0}.{1}", result, key)
		End Select
		Return result
	End Function


	''' <summary>
	''' Gets the parent object for the passed key.
	''' </summary>
	''' <remarks></remarks>

	Public Shared Function GetParent(key As String) As Object
		' "Order.Lines.Id" gives parent key "Order.Lines". The parent must be registered,
		' because otherwise FindByKey returns Nothing and reading Item throws.
		Dim parts As List(Of String) = New List(Of String)(key.Split(Convert.ToChar(".")))
		Dim parentKey As String = String.Empty
		parts.RemoveRange(parts.Count - 1, 1)
		Return ObjectGraph.FindByKey(String.Join(".", parts)).Item
	End Function

#End Region

#End Region

End Class
