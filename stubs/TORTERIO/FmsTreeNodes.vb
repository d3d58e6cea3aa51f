' Stand-in for the host's FMS tree node classes (TORTERIO.BLL.FmsTreeNodes): not the host's code,
' written from the plug-in's calls. Every node keeps its data in one dictionary, so that it
' serialises (tree cache, favourites) and clones with it.
Imports System.IO
Imports System.Runtime.Serialization

Namespace TORTERIO.BLL.FmsTreeNodes

    Public Enum FMSClassIds
        NONE = 0
        DokumentenContainer = 4
    End Enum

    ''' <summary>A plain TreeNode below a tree node, as it is written into the cache.</summary>
    <Serializable>
    Friend Class PlainNode
        Public Text, Name, ImageKey, SelectedImageKey, ToolTipText As String
        Public Tag As Object
        Public Children As Object()
    End Class

    ''' <summary>
    ''' Writes and reads a node with its subtree. Mono's TreeNode keeps neither Name, ImageKey nor the
    ''' children through serialisation, so the nodes here do it themselves; plain TreeNodes below them
    ''' travel as PlainNode. Children are attached once the whole graph is read.
    ''' </summary>
    Friend Module NodeSerializer
        Public Sub Write(node As TreeNode, si As SerializationInfo)
            si.AddValue("N.Text", node.Text) : si.AddValue("N.Name", node.Name) : si.AddValue("N.ToolTip", node.ToolTipText)
            si.AddValue("N.ImageKey", node.ImageKey) : si.AddValue("N.SelectedImageKey", node.SelectedImageKey)
            si.AddValue("N.Tag", Storable(node.Tag))
            si.AddValue("N.Children", Pack(node.Nodes))
        End Sub

        Private Function Storable(tag As Object) As Object
            Return If(tag IsNot Nothing AndAlso tag.GetType().IsSerializable, tag, Nothing)
        End Function

        Private Function Pack(nodes As TreeNodeCollection) As Object()
            Return nodes.Cast(Of TreeNode).Select(Function(n) If(n.GetType() IsNot GetType(TreeNode), CObj(n),
                New PlainNode With {.Text = n.Text, .Name = n.Name, .ImageKey = n.ImageKey, .SelectedImageKey = n.SelectedImageKey,
                                    .ToolTipText = n.ToolTipText, .Tag = Storable(n.Tag), .Children = Pack(n.Nodes)})).ToArray()
        End Function

        Public Function Read(node As TreeNode, si As SerializationInfo) As Object()
            node.Text = si.GetString("N.Text") : node.Name = si.GetString("N.Name") : node.ToolTipText = si.GetString("N.ToolTip")
            node.ImageKey = si.GetString("N.ImageKey") : node.SelectedImageKey = si.GetString("N.SelectedImageKey")
            node.Tag = si.GetValue("N.Tag", GetType(Object))
            Return CType(si.GetValue("N.Children", GetType(Object())), Object())
        End Function

        Public Sub AddChildren(node As TreeNode, children As Object())
            If children Is Nothing Then Return
            For Each c As Object In children
                If TypeOf c Is PlainNode Then
                    Dim p As PlainNode = CType(c, PlainNode)
                    Dim n As New TreeNode(p.Text) With {.Name = p.Name, .ImageKey = p.ImageKey, .SelectedImageKey = p.SelectedImageKey, .ToolTipText = p.ToolTipText, .Tag = p.Tag}
                    AddChildren(n, p.Children)
                    node.Nodes.Add(n)
                Else
                    node.Nodes.Add(CType(c, TreeNode))
                End If
            Next
        End Sub
    End Module

    ''' <summary>A TreeNode that writes and reads itself with its subtree through NodeSerializer.</summary>
    <Serializable>
    Public MustInherit Class cSerializableTreeNode
        Inherits TreeNode
        Implements ISerializable, IDeserializationCallback

        Private m_Children As Object()

        Protected Sub New()
        End Sub

        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            m_Children = NodeSerializer.Read(Me, info)
        End Sub

        ' Mono's TreeNode does not hand GetObjectData on to the overridable Serialize
        Private Sub GetObjectDataFMS(info As SerializationInfo, context As StreamingContext) Implements ISerializable.GetObjectData
            Serialize(info, context)
        End Sub

        Protected Overrides Sub Serialize(si As SerializationInfo, context As StreamingContext)
            NodeSerializer.Write(Me, si)
        End Sub

        Private Sub OnDeserialization(sender As Object) Implements IDeserializationCallback.OnDeserialization
            NodeSerializer.AddChildren(Me, m_Children)
            m_Children = Nothing
        End Sub
    End Class

    <Serializable>
    Public Class cFMSTreeNodeBase
        Inherits cSerializableTreeNode

        Protected m_Data As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Sub New()
        End Sub

        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
            m_Data = CType(info.GetValue("FMSData", GetType(Dictionary(Of String, Object))), Dictionary(Of String, Object))
        End Sub

        Protected Overrides Sub Serialize(si As SerializationInfo, context As StreamingContext)
            si.AddValue("FMSData", m_Data)
            MyBase.Serialize(si, context)
        End Sub

        Protected Function GetData(Of T)(key As String, Optional defaultValue As T = Nothing) As T
            Dim v As Object = Nothing
            If m_Data.TryGetValue(key, v) AndAlso v IsNot Nothing AndAlso Not IsDBNull(v) Then Return CType(v, T)
            Return defaultValue
        End Function

        Public ReadOnly Property DWFFile As String
            Get
                Return GetData(Of String)("$DWF", "")
            End Get
        End Property

        Public Sub SetDWFFile(file As String)
            m_Data("$DWF") = file
        End Sub

        Public Overrides Function Clone() As Object
            Dim n As cFMSTreeNodeBase = CType(MyBase.Clone(), cFMSTreeNodeBase)
            n.m_Data = New Dictionary(Of String, Object)(m_Data, StringComparer.OrdinalIgnoreCase)
            Return n
        End Function
    End Class

    <Serializable>
    Public Class cFMSTreeNode
        Inherits cFMSTreeNodeBase

        Public Sub New()
        End Sub

        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(id As Integer, pid As Integer, row As DataRow, rkvKey As String)
            If row IsNot Nothing Then
                For Each col As DataColumn In row.Table.Columns
                    If Not m_Data.ContainsKey(col.ColumnName) Then m_Data(col.ColumnName) = row(col)
                Next
            End If
            m_Data("$ID") = id
            m_Data("$PID") = pid
            m_Data("$RKV") = rkvKey
            Name = id.ToString()
            Text = Convert.ToString(Values("NAME"))
            SetDWFFile(Convert.ToString(Values("DWF")))
            ToolTipText = Convert.ToString(Values("TOOLTIP"))
        End Sub

        Public ReadOnly Property ID As Integer
            Get
                Return GetData(Of Integer)("$ID")
            End Get
        End Property

        Public ReadOnly Property PID As Integer
            Get
                Return GetData(Of Integer)("$PID")
            End Get
        End Property

        Public Property RKVId As String
            Get
                Return GetData(Of String)("$RKV", "")
            End Get
            Set(value As String)
                m_Data("$RKV") = value
            End Set
        End Property

        Public ReadOnly Property ClassId As Integer
            Get
                Return GetData(Of Integer)("CLASSID")
            End Get
        End Property

        ''' <summary>The row's value of that column (Nothing for an unknown column).</summary>
        Public ReadOnly Property Values(column As String) As Object
            Get
                Dim v As Object = Nothing
                m_Data.TryGetValue(column, v)
                Return v
            End Get
        End Property

        Public ReadOnly Property SAPNr As String
            Get
                Return GetData(Of String)("SAPNR", "")
            End Get
        End Property

        Public ReadOnly Property IsLiegId As Boolean
            Get
                Return ClassId = 2
            End Get
        End Property

        Public Property Exclude As Boolean
            Get
                Return GetData(Of Boolean)("$Exclude")
            End Get
            Set(value As Boolean)
                m_Data("$Exclude") = value
            End Set
        End Property

        Public Property Aufgelassen As Boolean
            Get
                Return GetData(Of Boolean)("$Aufgelassen")
            End Get
            Set(value As Boolean)
                m_Data("$Aufgelassen") = value
            End Set
        End Property

        Public Property AufgelassenObjekte As Boolean
            Get
                Return GetData(Of Boolean)("$AufgelassenObjekte")
            End Get
            Set(value As Boolean)
                m_Data("$AufgelassenObjekte") = value
            End Set
        End Property

        Public Property DefaultView As cFMSViewNode
            Get
                Return GetData(Of cFMSViewNode)("$DefaultView")
            End Get
            Set(value As cFMSViewNode)
                m_Data("$DefaultView") = value
            End Set
        End Property
    End Class

    <Serializable>
    Public Class cPlanNode
        Inherits cFMSTreeNode
        Public Sub New()
        End Sub
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
        Public ReadOnly Property PlanTyp As String
            Get
                Return GetData(Of String)("PLANTYP", "")
            End Get
        End Property
    End Class

    <Serializable>
    Public Class cLiegenschaftNode
        Inherits cFMSTreeNode
        Public Sub New()
        End Sub
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <Serializable>
    Public Class cObjektNode
        Inherits cFMSTreeNode
        Public Sub New()
        End Sub
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <Serializable>
    Public Class cGeschossNode
        Inherits cFMSTreeNode
        Public Sub New()
        End Sub
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>A template child of a node (fmsProjectTemplate row): its expression runs in the host.</summary>
    <Serializable>
    Public Class cFMSTreeLinkNode
        Inherits cFMSTreeNode

        Public Sub New()
        End Sub

        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(id As Integer, pid As Integer, row As DataRow, rkvKey As String)
            MyBase.New(id, pid, row, rkvKey)
            Name = "LINK_" & id
            Expression = Convert.ToString(Values("Expression"))
            ImageKey = "LINK_" & id
            SelectedImageKey = ImageKey
        End Sub

        Public Property Expression As String
            Get
                Return GetData(Of String)("$Expression")
            End Get
            Set(value As String)
                m_Data("$Expression") = value
            End Set
        End Property

        ''' <summary>Hands the expression to the host's expression engine (here: the log).</summary>
        Public Sub RunExpression()
            LogHandler.LogInfo("Ausdruck: " & Expression & " (" & RKVId & ")")
        End Sub
    End Class

    <Serializable>
    Public Class cFMSViewNode
        Inherits cSerializableTreeNode

        Public Property Id As Integer
        Public Property NodeId As Integer
        Public Property Desc As String
        Public Property X As Double
        Public Property Y As Double
        Public Property DX As Double
        Public Property DY As Double

        Public Sub New()
        End Sub

        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
            Id = info.GetInt32("VId") : NodeId = info.GetInt32("VNodeId") : Desc = info.GetString("VDesc")
            X = info.GetDouble("VX") : Y = info.GetDouble("VY") : DX = info.GetDouble("VDX") : DY = info.GetDouble("VDY")
        End Sub

        Protected Overrides Sub Serialize(si As SerializationInfo, context As StreamingContext)
            MyBase.Serialize(si, context)
            si.AddValue("VId", Id) : si.AddValue("VNodeId", NodeId) : si.AddValue("VDesc", Desc)
            si.AddValue("VX", X) : si.AddValue("VY", Y) : si.AddValue("VDX", DX) : si.AddValue("VDY", DY)
        End Sub

        Public Sub New(id As Integer, nodeId As Integer, name As String, desc As String, x As Double, y As Double, dx As Double, dy As Double)
            Me.Id = id : Me.NodeId = nodeId : Me.Desc = desc
            Me.Name = name
            Text = name
            ToolTipText = desc
            UpdateViewCoords(x, y, dx, dy)
        End Sub

        Public Sub UpdateViewCoords(x As Double, y As Double, dx As Double, dy As Double)
            Me.X = x : Me.Y = y : Me.DX = dx : Me.DY = dy
        End Sub

        Public Overrides Function Clone() As Object
            Dim n As cFMSViewNode = CType(MyBase.Clone(), cFMSViewNode)
            n.Id = Id : n.NodeId = NodeId : n.Desc = Desc
            n.UpdateViewCoords(X, Y, DX, DY)
            Return n
        End Function
    End Class

    ''' <summary>A scan plan (T_DWG row): file "LiegId-PlanNr.ext" in the folders it is shown under.</summary>
    <Serializable>
    Public Class cScanTreeNode
        Inherits cFMSTreeNodeBase

        Public Sub New()
        End Sub

        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New(row As DataRow)
            For Each col As DataColumn In row.Table.Columns
                m_Data(col.ColumnName) = row(col)
            Next
            m_Data("$RootPaths") = New List(Of String)
            Name = LiegId & "-" & PlanNr
            Dim bez As String = GetData(Of String)("DWG_BEZEICHNUNG", "")
            Text = If(bez = "", FileNameWithoutExtension, FileNameWithoutExtension & " " & bez)
        End Sub

        Public ReadOnly Property LiegId As String
            Get
                Return Convert.ToString(GetData(Of Object)("DWG_PRJNUMMER", ""))
            End Get
        End Property

        Public ReadOnly Property PlanNr As String
            Get
                Return Convert.ToString(GetData(Of Object)("DWG_NUMMER", ""))
            End Get
        End Property

        Public ReadOnly Property Planart As String
            Get
                Return GetData(Of String)("RKV_VIEW_PLANART", "")
            End Get
        End Property

        Public ReadOnly Property FileNameWithoutExtension As String
            Get
                Return LiegId & "-" & PlanNr
            End Get
        End Property

        Public ReadOnly Property FileName As String
            Get
                Return FileNameWithoutExtension & "." & GetData(Of String)("EXT", "pdf")
            End Get
        End Property

        Public Property RootDir As String
            Get
                Return GetData(Of String)("$RootDir", "")
            End Get
            Set(value As String)
                m_Data("$RootDir") = value
                SetDWFFile(FullFileName)
            End Set
        End Property

        Public ReadOnly Property RootPaths As List(Of String)
            Get
                Return GetData(Of List(Of String))("$RootPaths", New List(Of String))
            End Get
        End Property

        Public ReadOnly Property FullFileName As String
            Get
                If RootDir = "" Then Return FileName
                Return Path.Combine(RootDir, FileName)
            End Get
        End Property

        Public ReadOnly Property FileExists As Boolean
            Get
                Return RootDir <> "" AndAlso File.Exists(FullFileName)
            End Get
        End Property

        Public Overrides Function Clone() As Object
            Dim n As cScanTreeNode = CType(MyBase.Clone(), cScanTreeNode)
            n.m_Data("$RootPaths") = New List(Of String)
            Return n
        End Function
    End Class

    <Serializable>
    Public Class cFMSPlanFolderNode
        Inherits cFMSTreeNodeBase
        Public Sub New()
        End Sub
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <Serializable>
    Public Class cFMSPlanHistoryNode
        Inherits cFMSTreeNodeBase
        Public Sub New()
        End Sub
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>Placeholder child of a folder that is filled when it expands.</summary>
    <Serializable>
    Public Class cFMSDummyNode
        Inherits cFMSTreeNodeBase
        Public Sub New()
        End Sub
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
        Public Property Tag2 As String
            Get
                Return GetData(Of String)("$Tag2")
            End Get
            Set(value As String)
                m_Data("$Tag2") = value
            End Set
        End Property
    End Class

    ''' <summary>A node of the project editor's tree: an fmsProject row with its class image.</summary>
    Public Class fmsNode
        Inherits TreeNode

        Public ReadOnly Property Row As DataRow
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property PID As Integer

        Public Sub New(id As Integer, pid As Integer, row As DataRow)
            Me.ID = id : Me.PID = pid : Me.Row = row
            Name = id.ToString()
            Text = Convert.ToString(row("NAME"))
            Select Case CInt(row("ClassId"))
                Case 31 : ImageKey = "land"
                Case 30 : ImageKey = "lieg_ix"
                Case 2 : ImageKey = "lieg"
                Case 3 : ImageKey = "objekt"
                Case 4, 13, 15 : ImageKey = "gesch"
                Case 10 : ImageKey = "aussenpl"
                Case 11 : ImageKey = "schnitt"
                Case 12 : ImageKey = "ansicht"
                Case Else : ImageKey = "dir"
            End Select
            SelectedImageKey = ImageKey
        End Sub
    End Class

End Namespace
