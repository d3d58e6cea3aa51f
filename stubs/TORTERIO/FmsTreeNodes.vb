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

    <Serializable>
    Public Class cFMSTreeNodeBase
        Inherits TreeNode
        Implements ISerializable

        ' Mono's TreeNode does not hand GetObjectData on to the overridable Serialize
        Private Sub GetObjectDataFMS(info As SerializationInfo, context As StreamingContext) Implements ISerializable.GetObjectData
            Serialize(info, context)
        End Sub

        Protected m_Data As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Sub New()
        End Sub

        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
            m_Data = CType(info.GetValue("FMSData", GetType(Dictionary(Of String, Object))), Dictionary(Of String, Object))
        End Sub

        Protected Overrides Sub Serialize(si As SerializationInfo, context As StreamingContext)
            MyBase.Serialize(si, context)
            si.AddValue("FMSData", m_Data)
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
        Inherits TreeNode
        Implements ISerializable

        ' Mono's TreeNode does not hand GetObjectData on to the overridable Serialize
        Private Sub GetObjectDataFMS(info As SerializationInfo, context As StreamingContext) Implements ISerializable.GetObjectData
            Serialize(info, context)
        End Sub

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
            Me.Name = "VIEW_" & id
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
