' Stand-in for the host program RKVView: not the host's code. A main window with a viewer panel
' (it shows the open drawing and the view rectangle) and, docked beside it, a container form with
' a menu holding a plug-in control. Every type with PlugInInfoAttribute in GarlaRen.dll is loaded;
' "FMS Baum" is shown at start, the others open from the "Plug-Ins" menu.
Imports System.Reflection
Imports TORTERIO.PlugInLib

Public Class MainWindow
    Inherits Form

    Public ReadOnly Manager As New PlugInManager
    Public ReadOnly Viewer As New Panel With {.Dock = DockStyle.Fill, .BackColor = Color.White, .Name = "Viewer"}
    Public ReadOnly ViewerLabel As New Label With {.Dock = DockStyle.Top, .Height = 60, .Name = "ViewerLabel"}
    Public ReadOnly ViewerMenu As New ContextMenuStrip
    Private ReadOnly m_Menu As New MenuStrip
    Private ReadOnly m_PlugInTypes As New Dictionary(Of String, Type)
    Public ReadOnly Containers As New Dictionary(Of String, Form)

    Public Sub New()
        Text = "RKVView"
        Width = 1200 : Height = 800
        PlugInManager.Instance = Manager
        Viewer.Controls.Add(ViewerLabel)
        Viewer.ContextMenuStrip = ViewerMenu
        AddHandler ViewerMenu.Opening, AddressOf ViewerMenu_Opening
        AddHandler Manager.ViewerChanged, Sub() ShowViewer()
        Controls.Add(Viewer)
        Dim plugMenu As New ToolStripMenuItem("Plug-Ins")
        m_Menu.Items.Add(plugMenu)
        Controls.Add(m_Menu)
        MainMenuStrip = m_Menu
        For Each t As Type In GetType(GarlaRen.fmsTree).Assembly.GetTypes()
            Dim info = t.GetCustomAttribute(Of PlugInInfoAttribute)()
            If info IsNot Nothing Then
                m_PlugInTypes(info.Name) = t
                Dim name As String = info.Name
                plugMenu.DropDownItems.Add(name, Nothing, Sub() OpenPlugIn(name))
            End If
        Next
        ShowViewer()
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        OpenPlugIn("FMS Baum")
    End Sub

    ''' <summary>Shows the plug-in in a container form docked at the left of the main window.</summary>
    Public Function OpenPlugIn(name As String) As AbstractPlugInUC
        If Containers.ContainsKey(name) Then
            Containers(name).BringToFront()
            Return CType(Containers(name).Controls(0), AbstractPlugInUC)
        End If
        Dim uc As AbstractPlugInUC = CType(Activator.CreateInstance(m_PlugInTypes(name)), AbstractPlugInUC)
        Dim container As New Form With {.TopLevel = False, .Text = name, .FormBorderStyle = FormBorderStyle.SizableToolWindow, .Dock = DockStyle.Left, .Width = 420}
        Dim menu As New MenuStrip
        menu.Items.Add(name)
        uc.Dock = DockStyle.Fill
        uc.PlugInManager = Manager
        uc.ContainerForm = container
        uc.ContainerFormMenu = menu
        container.Controls.Add(uc)
        container.Controls.Add(menu)
        container.MainMenuStrip = menu
        Manager.PlugIns(name) = uc
        Containers(name) = container
        AddHandler container.FormClosed, Sub()
                                             Containers.Remove(name)
                                             Manager.PlugIns.Remove(name)
                                         End Sub
        Controls.Add(container)
        ' docking runs from the back: the menu first, the viewer (Fill) last
        m_Menu.SendToBack()
        Viewer.BringToFront()
        container.Show()
        Return uc
    End Function

    Private Sub ShowViewer()
        If InvokeRequired Then
            BeginInvoke(New MethodInvoker(AddressOf ShowViewer))
            Return
        End If
        Dim v = Manager.GetView(0)
        ViewerLabel.Text = "Zeichnung: " & TORTERIO.XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc.DWGPath & vbCrLf &
                           String.Format(Globalization.CultureInfo.InvariantCulture, "Ansicht: {0} {1} {2} {3}", v.Left, v.Bottom, v.Right, v.Top)
    End Sub

    Private Sub ViewerMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ViewerMenu.Items.Clear()
        If Manager.ExtensionItems.ContainsKey("RKVView.ViewerContextMenu") Then ViewerMenu.Items.AddRange(Manager.ExtensionItems("RKVView.ViewerContextMenu").ToArray())
        PlugInManager.RaiseExtensionPointChanged(Me, New ExtensionPointChangedEventArgs("RKVView.ViewerContextMenu", ViewerMenu))
        e.Cancel = ViewerMenu.Items.Count = 0
    End Sub
End Class

Public Module Program
    <STAThread>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New MainWindow)
    End Sub
End Module
