Imports System.Reflection
Imports TORTERIO
Imports TORTERIO.XMLStructure

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh test database, a fresh AppData with its properties and property root folder, and the
''' host's main window holding the FMS tree as the host joins it.
''' </summary>
Public Class TestHost
    Implements IDisposable

    Public Shared ReadOnly Top As String = FindTop()
    Public ReadOnly AppData As String
    Public ReadOnly Root As String
    Public ReadOnly Ds As TORTERIODataSource
    Public Window As RKVView.MainWindow
    Public ReadOnly Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.Yes
    ''' <summary>Called with each other modal form that opens; when it returns True the form is closed.</summary>
    Public OnDialog As Func(Of Form, Boolean) = Function(f) False
    ''' <summary>What OnDialog threw, if anything.</summary>
    Public DialogError As Exception
    Private WithEvents m_BoxTimer As New Timer With {.Interval = 100}
    Private ReadOnly m_Seen As New HashSet(Of Form)

    Public Sub New(Optional extraProperties As String = "")
        AppData = Path.Combine(Path.GetTempPath(), "garlaren-" & Guid.NewGuid.ToString("N"))
        Root = Path.Combine(AppData, "Liegenschaften")
        Directory.CreateDirectory(Root)
        Dim psi As New ProcessStartInfo("bash", """" & Path.Combine(Top, "stubs/db/start-db.sh") & """ garlaren_test") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("DB_RESET") = "1"
        Dim p = Process.Start(psi)
        Dim cs As String = p.StandardOutput.ReadToEnd().Trim().Split(ControlChars.Lf).Last()
        p.WaitForExit()
        File.WriteAllText(Path.Combine(AppData, "RKVView.properties"),
                          "RKVView.FMSTree.LiegRootPath=" & Root & vbLf & "RKVView.DataSource.DRARALIO_SQLServer=" & cs & vbLf & extraProperties & vbLf)
        Environment.SetEnvironmentVariable("RKVVIEW_APPDATA", AppData)
        Dim bin As String = Path.Combine(Top, "stubs", "shell")
        If Not Environment.GetEnvironmentVariable("PATH").Contains(bin) Then Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        PropertyService.Reload()
        XMLProject.ActiveProject = Nothing
        XMLStructure.XMLDocument.XMLDoc.CurrentXMLDoc = New XMLStructure.XMLDocument.XMLDoc
        Ds = XMLProject.ActiveProject.GetDataSource("DRARALIO_SQLServer")
        GarlaRen.My.MySettings.Default.Reset()
        m_BoxTimer.Start()
    End Sub

    Private Shared Function FindTop() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(d, "GarlaRen.sln"))
            d = Path.GetDirectoryName(d)
        End While
        Return d
    End Function

    ''' <summary>Runs SQL on the test database.</summary>
    Public Function Sql(query As String) As DataTable
        Return Ds.RunQuery(query)
    End Function

    ''' <summary>Adds an fmsProject row and returns its ID.</summary>
    Public Function AddNode(name As String, parentId As Integer, classId As Integer, rkvKey As String, Optional dwf As String = "") As Integer
        Ds.ExcecuteNonQuery("INSERT INTO fmsProject (NAME, NAMESORT, PARENTID, CLASSID, RKV_KEY, DWF) VALUES (@n, @n, @p, @c, @k, @d)",
                            Ds.GetNewParameter("n", name), Ds.GetNewParameter("p", parentId), Ds.GetNewParameter("c", classId), Ds.GetNewParameter("k", rkvKey), Ds.GetNewParameter("d", dwf))
        Return CInt(Ds.GetValue("SELECT MAX(ID) FROM fmsProject"))
    End Function

    ''' <summary>Creates the file (and its folders) under the property root.</summary>
    Public Function MakeFile(relativePath As String) As String
        Dim f As String = Path.Combine(Root, relativePath.Replace("\", "/"))
        Directory.CreateDirectory(Path.GetDirectoryName(f))
        File.WriteAllText(f, "x")
        Return f
    End Function

    ''' <summary>Opens the host window and waits until the FMS tree is built.</summary>
    Public Function Start() As GarlaRen.fmsTree
        Window = New RKVView.MainWindow
        Window.Show()
        Try
            WaitFor(Function() CBool(Field(Tree, "m_TreeDataBuilt")))
        Catch ex As TimeoutException
            Dim log As String = Path.Combine(AppData, "log.txt")
            Throw New TimeoutException(Tree.lblProgress.Text & " | " & String.Join(" | ", Messages) & " | " & If(File.Exists(log), File.ReadAllText(log), ""))
        End Try
        Pump(200)
        Return Tree
    End Function

    Public ReadOnly Property Tree As GarlaRen.fmsTree
        Get
            Return CType(Window.Manager.PlugIns("FMS Baum"), GarlaRen.fmsTree)
        End Get
    End Property

    Public ReadOnly Property TreeView As TreeView
        Get
            Return Tree.trvFMS
        End Get
    End Property

    ''' <summary>The first node of the tree with that text, at any depth.</summary>
    Public Function FindNode(text As String, Optional nodes As TreeNodeCollection = Nothing) As TreeNode
        For Each n As TreeNode In If(nodes, TreeView.Nodes)
            If n.Text = text Then Return n
            Dim c = FindNode(text, n.Nodes)
            If c IsNot Nothing Then Return c
        Next
        Return Nothing
    End Function

    Public Shared Sub Pump(ms As Integer)
        Dim until = Now.AddMilliseconds(ms)
        While Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Public Shared Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20)
        Dim until = Now.AddSeconds(seconds)
        While Not condition()
            If Now > until Then Throw New TimeoutException()
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>What the shell stand-ins in stubs/bin were asked to open.</summary>
    Public ReadOnly Property ShellLog As String
        Get
            Dim f As String = Path.Combine(AppData, "shell.log")
            Return If(File.Exists(f), File.ReadAllText(f), "")
        End Get
    End Property

    ''' <summary>Clicks a toolbar button as the toolbar does, also when it sits in the overflow.</summary>
    Public Shared Sub Click(item As ToolStripItem)
        GetType(ToolStripItem).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(item, {EventArgs.Empty})
    End Sub

    ''' <summary>Double-clicks the node as the tree's handler receives it.</summary>
    Public Sub DoubleClick(node As TreeNode, Optional handler As String = "trvFMS_NodeMouseDoubleClick")
        CallPrivate(Tree, handler, TreeView, New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 2, 0, 0))
    End Sub

    ''' <summary>A private field of the object or its base types.</summary>
    Public Shared Function Field(obj As Object, name As String) As Object
        Dim t As Type = obj.GetType()
        While t IsNot Nothing
            Dim f = t.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If f IsNot Nothing Then Return f.GetValue(obj)
            t = t.BaseType
        End While
        Throw New MissingFieldException(name)
    End Function

    ''' <summary>Calls a private method, as the control's own handlers do.</summary>
    Public Shared Function CallPrivate(obj As Object, name As String, ParamArray args As Object()) As Object
        Dim m = obj.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).
            First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        Return m.Invoke(obj, args)
    End Function

    ' Message boxes are answered with Answer and their texts recorded in Messages.
    Private Sub m_BoxTimer_Tick(sender As Object, e As EventArgs) Handles m_BoxTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "ThreadExceptionDialog" Then
                ' an exception the form did not catch: recorded, so that the test fails instead of waiting
                DialogError = New Exception(String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                f.Close()
            ElseIf f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                f.DialogResult = Answer
                f.Close()
            ElseIf f.Modal AndAlso Not m_Seen.Contains(f) Then
                ' run outside this tick, so that message boxes the dialog opens are answered too
                m_Seen.Add(f)
                Dim dialog As Form = f
                f.BeginInvoke(New MethodInvoker(Sub()
                                                    Try
                                                        If OnDialog(dialog) Then dialog.Close()
                                                    Catch ex As Exception
                                                        DialogError = ex
                                                        dialog.Close()
                                                    End Try
                                                End Sub))
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_BoxTimer.Stop()
        ' the host's shared events would otherwise still call the trees of earlier tests
        For Each ev In {GetType(SessionService).GetField("SessionValueChangedEvent", BindingFlags.Static Or BindingFlags.NonPublic),
                        GetType(TORTERIO.PlugInLib.PlugInManager).GetField("ExtensionPointChangedEventEvent", BindingFlags.Static Or BindingFlags.NonPublic)}
            ev.SetValue(Nothing, Nothing)
        Next
        If Window IsNot Nothing Then
            Window.Close()
            Window.Dispose()
        End If
        Try
            Directory.Delete(AppData, True)
        Catch
        End Try
    End Sub
End Class
