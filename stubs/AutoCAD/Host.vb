' Stand-in for the CAD host program: opens a DXF drawing (or an empty one), loads the plug-ins of
' the ApplicationPlugins bundles, calls their Initialize, and runs their commands from a command
' line read from standard input. It evaluates no AutoLISP: it shows what is handed to it.
' Usage: acad.exe [/p PROFILE] [drawing.dxf]
Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.Runtime

Module Host
    Private ReadOnly Lines As New ConcurrentQueue(Of String)
    Private _inputEnded As Boolean
    Private ReadOnly Commands As New Dictionary(Of String, MethodInfo)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Instances As New Dictionary(Of Type, Object)
    Private Drawing As AcadDocument

    ''' <summary>Standard input as the host reads it: Windows Forms messages keep flowing while a
    ''' line is awaited, so a modeless dialog stays usable.</summary>
    Private Class PumpingReader
        Inherits TextReader
        Public Overrides Function ReadLine() As String
            Return NextLine(False)
        End Function
    End Class

    <STAThread>
    Public Function Main(args As String()) As Integer
        Dim fileName = Path.Combine(Environment.CurrentDirectory, "Drawing1.dwg")
        For i = 0 To args.Length - 1
            If args(i).Equals("/p", StringComparison.OrdinalIgnoreCase) AndAlso i + 1 < args.Length Then
                i += 1
                AcadApplication.Current.Preferences.Profiles.ActiveProfile = args(i)
            Else
                fileName = Path.GetFullPath(args(i))
            End If
        Next
        Dim reader As New Thread(Sub()
                                     Dim line = Console.In.ReadLine()
                                     While line IsNot Nothing
                                         Lines.Enqueue(line)
                                         line = Console.In.ReadLine()
                                     End While
                                     _inputEnded = True
                                 End Sub) With {.IsBackground = True}
        reader.Start()
        Drawing = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.Open(fileName, New PumpingReader()).AcadDocument
        LoadPlugins()

        Do
            While Drawing.CommandQueue.Count > 0
                Dim queued = Drawing.CommandQueue.Dequeue().Trim()
                If Not queued.StartsWith("(") Then Console.WriteLine("Command: " & queued)
                Run(queued)
            End While
            Console.Write("Command: ")
            Dim line = NextLine(True)
            If line Is Nothing Then Exit Do
            Run(line)
        Loop
        Console.WriteLine()
        PrintDrawing()
        For Each application In Instances.Values.OfType(Of IExtensionApplication)()
            application.Terminate()
        Next
        Return 0
    End Function

    ''' <summary>The next typed line, Nothing at the end of input; with commandsToo, also ""
    ''' as soon as a command is queued (by a button of a modeless dialog).</summary>
    Private Function NextLine(commandsToo As Boolean) As String
        Dim line As String = Nothing
        Do
            If Lines.TryDequeue(line) Then
                If Console.IsInputRedirected Then Console.WriteLine(line)
                Return line
            End If
            If _inputEnded Then Return Nothing
            If commandsToo AndAlso Drawing.CommandQueue.Count > 0 Then
                Console.WriteLine()
                Return ""
            End If
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Function

    Private Sub LoadPlugins()
        Dim plugins = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Autodesk", "ApplicationPlugins")
        If Not Directory.Exists(plugins) Then Return
        ' Every DLL directly under a bundle's Contents folder is loaded; the host instead loads
        ' what the bundle's PackageContents.xml lists.
        For Each dll In Directory.GetDirectories(plugins, "*.bundle").SelectMany(Function(b) Directory.GetFiles(Path.Combine(b, "Contents"), "*.dll"))
            Console.WriteLine("Loading " & dll)
            Dim types = Assembly.LoadFrom(dll).GetTypes()
            For Each t In types.Where(Function(c) GetType(IExtensionApplication).IsAssignableFrom(c) AndAlso Not c.IsAbstract)
                CType(InstanceOf(t), IExtensionApplication).Initialize()
            Next
            For Each method In types.SelectMany(Function(c) c.GetMethods())
                Dim command = method.GetCustomAttribute(Of CommandMethodAttribute)()
                If command IsNot Nothing Then Commands(command.GlobalName) = method
            Next
        Next
    End Sub

    ''' <summary>
    ''' One instance per type serves the whole run, shared by Initialize and by instance commands;
    ''' the host creates a command's declaring class once per document.
    ''' </summary>
    Private Function InstanceOf(t As Type) As Object
        If Not Instances.ContainsKey(t) Then Instances(t) = Activator.CreateInstance(t)
        Return Instances(t)
    End Function

    Private Sub Run(text As String)
        Dim command = text.Trim()
        If command.Length = 0 Then Return
        Try
            If command.StartsWith("(") Then
                Console.WriteLine("LISP: " & command)
            ElseIf Commands.ContainsKey(command) Then
                Dim method = Commands(command)
                method.Invoke(If(method.IsStatic, Nothing, InstanceOf(method.DeclaringType)), Nothing)
            ElseIf Drawing.Variables.ContainsKey(command) Then
                Console.Write("Enter new value for " & command.ToUpperInvariant() & " <" & Drawing.Variables(command).ToString() & ">: ")
                Dim value = NextLine(False)
                If Not String.IsNullOrEmpty(value) Then Drawing.SetVariable(command, value)
            Else
                Console.WriteLine("Unknown command """ & command.ToUpperInvariant() & """.")
            End If
        Catch ex As Exception
            ' A failing command only prints its message and the loop goes on; the host shows an
            ' unhandled-exception dialog for an exception that escapes a .NET command.
            If TypeOf ex Is TargetInvocationException Then ex = ex.InnerException
            Console.WriteLine("Error: " & ex.Message)
        End Try
    End Sub

    Private Function PointText(point As Double()) As String
        Return "(" & String.Join(",", point.Select(Function(c) AcadObject.Text(c))) & ")"
    End Function

    Private Sub PrintDrawing()
        Console.WriteLine("Drawing " & Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Name & ":")
        For Each entity In Drawing.ModelSpace.Entities
            Dim text = entity.DxfName & " " & entity.Handle & " layer " & entity.Layer & " " & PointText(entity.P1)
            Select Case entity.DxfName
                Case "LINE" : text &= "-" & PointText(entity.P2)
                Case "CIRCLE" : text &= " radius " & AcadObject.Text(entity.Radius)
                Case "TEXT" : text &= " """ & entity.TextString & """"
                Case "INSERT" : text &= " " & entity.Name & String.Concat(entity.Attributes.Select(Function(a) " " & a.TagString & "=" & a.TextString))
            End Select
            Console.WriteLine(text)
            If entity.XData.Count > 0 Then
                Console.WriteLine("  XData:" & String.Concat(entity.XData.Select(Function(p) " " & p.Key & ":" & If(TypeOf p.Value Is Double, AcadObject.Text(CDbl(p.Value)), CStr(p.Value)))))
            End If
        Next
        For Each variable In Drawing.Variables.Where(Function(v) Not (v.Value.Equals(CShort(0)) OrElse v.Value.Equals(0.0) OrElse v.Value.Equals("")))
            Console.WriteLine(variable.Key & " = " & Convert.ToString(variable.Value, Globalization.CultureInfo.InvariantCulture))
        Next
    End Sub
End Module
