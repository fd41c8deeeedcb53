' Stand-in for AutoCAD itself (the host is not to be had): the part that opens a drawing, loads a
' plug-in and runs a typed command.
'   mono acad.exe <drawing.dxf> <plug-in.dll> <COMMAND>
' reads the drawing into the active document, loads the DLL, runs the method whose CommandMethod
' has that name, runs the Windows Forms message loop until none of the plug-in's forms is
' visible, then writes the drawing back to the same file.
Imports System.Reflection
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.Runtime

Public Module Loader

    <STAThread>
    Function Main(args As String()) As Integer
        If args.Length <> 3 Then
            Console.Error.WriteLine("usage: mono acad.exe <drawing.dxf> <plug-in.dll> <COMMAND>")
            Return 2
        End If
        Dim document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.Add("")
        Dxf.Read(args(0), document.Database)
        Dim plugin = Assembly.LoadFrom(args(1))
        Dim command = FindCommand(plugin, args(2))
        If command Is Nothing Then
            Console.Error.WriteLine("Unknown command: """ & args(2) & """.")
            Return 1
        End If
        Console.WriteLine("Command: " & args(2))
        command.Invoke(If(command.IsStatic, Nothing, Activator.CreateInstance(command.DeclaringType)), Nothing)
        Using watch As New Timer With {.Interval = 100}
            AddHandler watch.Tick, Sub()
                                       If Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.Visible AndAlso f.GetType().Assembly Is plugin) Then Application.ExitThread()
                                   End Sub
            watch.Start()
            Application.Run()
        End Using
        Dxf.Write(args(0), document.Database)
        Return 0
    End Function

    ''' <summary>The method whose CommandMethod has the given name, as AutoCAD finds a typed command.</summary>
    Public Function FindCommand(plugin As Assembly, name As String) As MethodInfo
        For Each type In plugin.GetTypes()
            For Each method In type.GetMethods(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static)
                Dim attribute = method.GetCustomAttribute(Of CommandMethodAttribute)()
                If attribute IsNot Nothing AndAlso String.Equals(attribute.GlobalName, name, StringComparison.OrdinalIgnoreCase) Then Return method
            Next
        Next
        Return Nothing
    End Function

End Module
