' Stand-in for the host RKVView's services (properties, session, log, texts): not the host's code,
' written from the plug-in's calls. Properties live in AppData\RKVView.properties (key=value).
Imports System.IO

Namespace TORTERIO

    Public NotInheritable Class PropertyService
        Private Shared ReadOnly m_Lock As New Object
        Private Shared m_Values As Dictionary(Of String, String)

        Private Shared ReadOnly Property FileName As String
            Get
                Return Path.Combine(PlugInLib.PlugInManager.AppDataPath, "RKVView.properties")
            End Get
        End Property

        Friend Shared Function Values() As Dictionary(Of String, String)
            SyncLock m_Lock
                If m_Values Is Nothing Then
                    m_Values = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    If File.Exists(FileName) Then
                        For Each line As String In File.ReadAllLines(FileName)
                            Dim i As Integer = line.IndexOf("="c)
                            If i > 0 AndAlso Not line.StartsWith("#") Then m_Values(line.Substring(0, i).Trim()) = line.Substring(i + 1)
                        Next
                    End If
                End If
                Return m_Values
            End SyncLock
        End Function

        ''' <summary>Forgets the values read, so the next access reads the file again.</summary>
        Public Shared Sub Reload()
            SyncLock m_Lock
                m_Values = Nothing
            End SyncLock
        End Sub

        Public Shared Function [Get](Of T)(key As String, defaultValue As T) As T
            Dim v As String = Nothing
            If Not Values().TryGetValue(key, v) Then Return defaultValue
            Try
                Return CType(Convert.ChangeType(v, GetType(T), Globalization.CultureInfo.InvariantCulture), T)
            Catch
                Return defaultValue
            End Try
        End Function

        Public Shared Function [Get](key As String, defaultValue As Object) As Object
            Dim v As String = Nothing
            If Values().TryGetValue(key, v) Then Return v
            Return defaultValue
        End Function

        Public Shared Function [Get](key As String) As String
            Return CStr([Get](key, CObj(Nothing)))
        End Function

        Public Shared Sub [Set](Of T)(key As String, value As T)
            Values()(key) = Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)
        End Sub

        Public Shared Sub Save()
            Directory.CreateDirectory(Path.GetDirectoryName(FileName))
            File.WriteAllLines(FileName, Values().Select(Function(kv) kv.Key & "=" & kv.Value).ToArray())
        End Sub
    End Class

    Public Class SessionValueChangedEventArgs
        Inherits EventArgs
        Public Property Key As String
        Public Property NewValue As Object
        Public Property Sender As Object
    End Class

    Public NotInheritable Class SessionService
        Private Shared ReadOnly m_Values As New Dictionary(Of String, Object)
        Public Shared Event SessionValueChanged As EventHandler(Of SessionValueChangedEventArgs)

        Public Shared Sub [Set](key As String, value As Object)
            [Set](Nothing, key, value)
        End Sub

        Public Shared Sub [Set](sender As Object, key As String, value As Object)
            SyncLock m_Values
                m_Values(key) = value
            End SyncLock
            RaiseEvent SessionValueChanged(sender, New SessionValueChangedEventArgs With {.Key = key, .NewValue = value, .Sender = sender})
        End Sub

        Public Shared Function [Get](key As String, Optional defaultValue As Object = Nothing) As Object
            SyncLock m_Values
                Dim v As Object = Nothing
                If Not m_Values.TryGetValue(key, v) Then v = defaultValue
                Return v
            End SyncLock
        End Function
    End Class

    Public NotInheritable Class LogHandler
        Public Shared Sub LogError(source As Type, message As String, Optional ex As Exception = Nothing)
            Try
                Directory.CreateDirectory(PlugInLib.PlugInManager.AppDataPath)
                File.AppendAllText(Path.Combine(PlugInLib.PlugInManager.AppDataPath, "log.txt"),
                                   Now.ToString("s") & " " & If(source Is Nothing, "", source.FullName) & ": " & message & If(ex Is Nothing, "", " | " & ex.ToString()) & Environment.NewLine)
            Catch
            End Try
        End Sub

        Public Shared Sub LogInfo(message As String)
            LogError(Nothing, message)
        End Sub

        ''' <summary>Logs and shows the message; the third argument is the title or the exception.</summary>
        Public Shared Sub ShowError(source As Type, message As String, Optional titleOrException As Object = Nothing, Optional ex As Exception = Nothing)
            If TypeOf titleOrException Is Exception Then ex = CType(titleOrException, Exception)
            Dim title As String = If(TryCast(titleOrException, String), "Fehler")
            LogError(source, message, ex)
            MessageBox.Show(message & If(ex Is Nothing, "", Environment.NewLine & ex.Message), title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        Public Shared Sub ShowInfo(source As Type, message As String)
            MessageBox.Show(message, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub
    End Class

End Namespace

Namespace TORTERIO.Localization
    ''' <summary>Texts from texts.properties beside this assembly (key=text); an unknown key comes back as itself.</summary>
    Public Class ResourceManager
        Public Shared ReadOnly Instance As New ResourceManager
        Private ReadOnly m_Texts As New Dictionary(Of String, String)

        Private Sub New()
            Dim f As String = Path.Combine(Path.GetDirectoryName(GetType(ResourceManager).Assembly.Location), "texts.properties")
            If Not File.Exists(f) Then f = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "texts.properties")
            If File.Exists(f) Then
                For Each line As String In File.ReadAllLines(f, Text.Encoding.UTF8)
                    Dim i As Integer = line.IndexOf("="c)
                    If i > 0 Then m_Texts(line.Substring(0, i)) = line.Substring(i + 1).Replace("\n", vbCrLf)
                Next
            End If
        End Sub

        Public Function GetResource(key As String) As String
            Dim t As String = Nothing
            If key IsNot Nothing AndAlso m_Texts.TryGetValue(key, t) Then Return t
            Return key
        End Function
    End Class
End Namespace

Namespace TORTERIO.Utilites
    Public NotInheritable Class Clipboard
        Public Shared Sub SetText(text As String)
            Try
                System.Windows.Forms.Clipboard.SetText(text)
            Catch
            End Try
        End Sub
    End Class
End Namespace
