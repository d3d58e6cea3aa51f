' Stand-in for the host RKVView's plug-in library (TORTERIO.PlugInLib): not the host's code,
' written from the plug-in's calls. The host program (stubs/RKVView) sets PlugInManager.Instance,
' shows the drawing and the view rectangle that this manager holds.
Imports System.IO
Imports System.Reflection

Namespace TORTERIO.PlugInLib

    <AttributeUsage(AttributeTargets.Class)>
    Public Class PlugInInfoAttribute
        Inherits Attribute
        Public ReadOnly Property Name As String
        Public ReadOnly Property Visible As Boolean
        Public ReadOnly Property Description As String
        Public Sub New(name As String, visible As Boolean, description As String)
            Me.Name = name : Me.Visible = visible : Me.Description = description
        End Sub
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class SecurityInfoAttribute
        Inherits Attribute
        Public ReadOnly Property Names As String()
        Public Sub New(ParamArray names As String())
            Me.Names = names
        End Sub
    End Class

    Public Class ExtensionPointChangedEventArgs
        Inherits EventArgs
        Public Property Name As String
        Public Property ExtensionPoint As Object
        Public Sub New(name As String, extensionPoint As Object)
            Me.Name = name : Me.ExtensionPoint = extensionPoint
        End Sub
    End Class

    ''' <summary>The viewer's rectangle, in drawing units.</summary>
    Public Class ViewRect
        Public Property Left As Double
        Public Property Bottom As Double
        Public Property Right As Double
        Public Property Top As Double
    End Class

    Public Class PlugInManager
        Public Shared Property Instance As PlugInManager
        Public Shared Property OnlineHelpURL As String = "help/"
        Public Shared Event ExtensionPointChangedEvent As EventHandler(Of ExtensionPointChangedEventArgs)

        ''' <summary>The loaded plug-ins by their PlugInInfo name.</summary>
        Public ReadOnly Property PlugIns As New Dictionary(Of String, AbstractPlugInUC)
        Public ReadOnly Property SecurityProvider As Secure.OpenAbstractionLayer.DRARALIOSecurityProvider = New Secure.OpenAbstractionLayer.DRARALIOSecurityProvider
        Private ReadOnly m_Views As New Dictionary(Of Integer, ViewRect)
        ''' <summary>Raised when the drawing or the view changes, so that the host's viewer repaints.</summary>
        Public Event ViewerChanged As EventHandler

        Public Shared ReadOnly Property AppDataPath As String
            Get
                Dim p As String = Environment.GetEnvironmentVariable("RKVVIEW_APPDATA")
                If String.IsNullOrEmpty(p) Then p = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".rkvview")
                Return p
            End Get
        End Property

        Public Shared Sub ShowHelp(sender As Object, topic As Object)
            LogHandler.LogInfo("Hilfe: " & Convert.ToString(topic))
        End Sub

        Public Shared Sub RaiseExtensionPointChanged(sender As Object, e As ExtensionPointChangedEventArgs)
            RaiseEvent ExtensionPointChangedEvent(sender, e)
        End Sub

        Public Function QueryInformation(key As String, pluginName As String, sender As String) As Object
            Dim uc As AbstractPlugInUC = Nothing
            If PlugIns.TryGetValue(pluginName, uc) Then Return uc.QueryInformation(key, pluginName, sender)
            Return Nothing
        End Function

        Public Sub OpenDrawing(file As String)
            XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc.DWGPath = file
            RefreshDWFView()
        End Sub

        Public Sub OpenDrawingWaitForNew(file As String)
            OpenDrawing(file)
        End Sub

        Public Sub SetView(x1 As Double, y1 As Double, x2 As Double, y2 As Double, n As Integer)
            m_Views(n) = New ViewRect With {.Left = Math.Min(x1, x2), .Bottom = Math.Min(y1, y2), .Right = Math.Max(x1, x2), .Top = Math.Max(y1, y2)}
            RefreshDWFView()
        End Sub

        Public Function GetView(n As Integer) As ViewRect
            If Not m_Views.ContainsKey(n) Then m_Views(n) = New ViewRect With {.Right = 100, .Top = 100}
            Return m_Views(n)
        End Function

        ''' <summary>Menu items the plug-ins hand to an extension point of the host (by its name).</summary>
        Public ReadOnly Property ExtensionItems As New Dictionary(Of String, List(Of ToolStripItem))

        Public Sub AddExtensionPoint(name As String, item As ToolStripItem)
            If Not ExtensionItems.ContainsKey(name) Then ExtensionItems(name) = New List(Of ToolStripItem)
            ExtensionItems(name).Add(item)
        End Sub

        Public Sub RefreshDWFView()
            RaiseEvent ViewerChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>A checkbox tree of the FMS tree's nodes; each BeforeCheck goes to the callback with its arguments as sender.</summary>
        Public Sub SelectDrawingFiles(files As List(Of String), multiSelect As Boolean, callback As TreeViewEventHandler)
            Dim nodes = TryCast(QueryInformation("nodes", "FMS Baum", "SelectDrawingFiles"), IEnumerable)
            Using frm As New Form With {.Text = "Pläne wählen", .Width = 400, .Height = 500, .StartPosition = FormStartPosition.CenterParent}
                Dim trv As New TreeView With {.Dock = DockStyle.Fill, .CheckBoxes = True}
                Dim ok As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
                If nodes IsNot Nothing Then
                    For Each n As TreeNode In nodes
                        trv.Nodes.Add(CType(n.Clone(), TreeNode))
                    Next
                End If
                AddHandler trv.BeforeCheck, Sub(s, e) callback(e, Nothing)
                frm.Controls.Add(trv) : frm.Controls.Add(ok) : frm.AcceptButton = ok
                frm.ShowDialog()
            End Using
        End Sub
    End Class

    Public Class AbstractPlugInUC
        Inherits UserControl

        Public Property PlugInManager As PlugInManager
        ''' <summary>The host's container form and its menu, set by the host before the control loads.</summary>
        Public Property ContainerForm As Form
        Public Property ContainerFormMenu As MenuStrip

        Public Overridable Function QueryInformation(key As String, queried As String, sender As String) As Object
            Return Nothing
        End Function

        Public Overridable Sub XMLDocChanged(currXMLDoc As XMLStructure.XMLDocument.XMLDoc)
        End Sub

        Public Overridable Sub SelectedGraphElementsChanged(elements As TORTERIOCollections.TORTERIOHashArrayList)
        End Sub
    End Class

End Namespace

Namespace TORTERIO.TORTERIOCollections
    Public Class TORTERIOHashArrayList
        Inherits ArrayList
    End Class
End Namespace
