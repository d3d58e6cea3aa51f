' Wraps one tree node and exposes columns of its row as properties that a property grid can
' display. Each getter reads through GetValue, which returns a default when the node, row or cell
' is missing or DBNull, or when the lookup throws. Each setter writes through SetValue, which
' silently drops the value in those cases.
Imports System.ComponentModel
Imports TORTERIO.BLL.FmsTreeNodes

Public Class TreeProperties


	''' <summary>
	''' ReadOnly(True) only blocks editing in the grid; code can still call the setter.
	''' </summary>
	<Browsable(True)> _
	<Category("Projekteigenschaften")> _
	<Description("")> _
	<[ReadOnly](True)> _
	Public Property ElementTyp() As FMSClassIds
		Get
			Return GetValue("classid", TORTERIO.BLL.FmsTreeNodes.FMSClassIds.NONE)
		End Get
		Set(value As FMSClassIds)
			SetValue("classid", value)
		End Set
	End Property


	<Browsable(True)> _
	<Category("Projekteigenschaften")> _
	<Description("Name des Elements")> _
	<[ReadOnly](False)> _
	Public Property Name() As String
		Get
			Return GetValue("name", "")
		End Get
		Set(value As String)
			SetValue("name", value)
		End Set
	End Property

	<Browsable(True)> _
	<Category("Projekteigenschaften")> _
	<Description("Sortierung des Elements")> _
	<[ReadOnly](False)> _
	Public Property NameSort() As String
		Get
			Return GetValue("namesort", "")
		End Get
		Set(value As String)
			SetValue("namesort", value)
		End Set
	End Property


	<Browsable(True)> _
	<Category("Projekteigenschaften")> _
	<Description("RKV-ID")> _
			<[ReadOnly](True)> _
	Public Property RKVID() As String
		Get
			Return GetValue("rkv_key", "")
		End Get
		Set(value As String)
			SetValue("rkv_key", value)
		End Set
	End Property


	<Browsable(True)> _
	<Category("Projekteigenschaften")> _
	<Description("DWF- Pfad")> _
	<[ReadOnly](False)> _
	Public Property DWF() As String
		Get
			Return GetValue("dwf", "")
		End Get
		Set(value As String)
			SetValue("dwf", value)
		End Set
	End Property

	''' <summary>
	''' Hidden from the grid, so only the column-backed properties are shown.
	''' </summary>
	<Browsable(False)> _
	<Category("Projekteigenschaften")> _
	<Description("")> _
	<[ReadOnly](False)> _
	Public Property Node() As fmsNode
		Get
			Return m_Node
		End Get
		Set(value As fmsNode)
			m_Node = value
		End Set
	End Property


	Public Sub New(node As TORTERIO.BLL.FmsTreeNodes.fmsNode)

		' VB names are case-insensitive, so this assigns the Node property and stores the node in
		' m_Node.
		Me.node = node

	End Sub


	''' <summary>
	''' A missing column or any other exception is swallowed and yields the default, e.g. DWF then
	''' returns "".
	''' </summary>
	Private Function GetValue(columnName As String, defaultvalue As Object) As Object
		Dim result As Object
		Try
			If Not Node Is Nothing Then
				If (Not Node.Row Is Nothing) AndAlso Not IsDBNull(Node.Row(columnName)) Then
					result = Node.Row(columnName)
					Return result

				End If

			End If
		Catch ex As Exception

		End Try
		result = defaultvalue


		Return result
	End Function

	''' <summary>
	''' Writes nothing when there is no node or row, and gives the caller no sign of failure.
	''' </summary>
	Public Sub SetValue(columnName As String, value As Object)
		Try
			If Not Node Is Nothing Then
				If Not Node.Row Is Nothing Then
					Node.Row(columnName) = value

				End If

			End If
		Catch ex As Exception

		End Try
	End Sub

	Private m_Node As fmsNode
End Class
