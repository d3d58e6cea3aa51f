' Stand-in for the outside IFC converter (IFC_ConvConsole.exe) that FIfcModels starts with the
' file, the model id, the login token and the upload address: it records the arguments in
' $RKVVIEW_APPDATA/ifcexport.log (there is no converter or upload here).
Public Module Program
    Public Sub Main(args As String())
        Dim dir As String = Environment.GetEnvironmentVariable("RKVVIEW_APPDATA")
        If String.IsNullOrEmpty(dir) Then dir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".rkvview")
        Directory.CreateDirectory(dir)
        File.AppendAllText(Path.Combine(dir, "ifcexport.log"), String.Join(" | ", args) & Environment.NewLine)
    End Sub
End Module
