' The start program that stands in for the SIS Desktop host (a whole GIS program that can't be had
' here) and does only the host's part: it loads the add-in on a map and shows its controls.

Public Module Program
    <STAThread>
    Public Sub Main(args As String())
        If args.Length < 2 Then
            Console.Error.WriteLine("Usage: mono SisDesktop.exe <add-in dll> <map.json>")
            Environment.Exit(1)
        End If
        Dim app As New SisApplication(SisMap.Load(args(1)))
        ' The add-in's own dependencies (such as its resources reader) are found beside it.
        Dim folder As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(args(0)))
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(sender, e)
                Dim file As String = IO.Path.Combine(folder, New Reflection.AssemblyName(e.Name).Name & ".dll")
                Return If(IO.File.Exists(file), Reflection.Assembly.LoadFrom(file), Nothing)
            End Function
        Dim entry As Type = Reflection.Assembly.LoadFrom(args(0)).GetTypes().FirstOrDefault(
            Function(t) t.IsDefined(GetType(GisLinkProgramAttribute), False))
        If entry Is Nothing Then
            Console.Error.WriteLine("No class with GisLinkProgramAttribute in " & args(0))
            Environment.Exit(1)
        End If
        Activator.CreateInstance(entry, app)
        Application.EnableVisualStyles()
        Application.Run(New MainForm(app))
    End Sub
End Module
