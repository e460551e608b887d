' Stand-in for the CAD host's .NET API (Runtime, ApplicationServices, EditorInput, Geometry,
' Internal): the members that the plug-in calls, working on the in-memory drawing of Interop.vb.
Imports System.Runtime.CompilerServices
Imports Autodesk.AutoCAD.Interop

Namespace Autodesk.AutoCAD.Runtime
    <AttributeUsage(AttributeTargets.Method)>
    Public NotInheritable Class CommandMethodAttribute
        Inherits Attribute
        Public ReadOnly Property GlobalName As String
        Public Sub New(globalName As String)
            Me.GlobalName = globalName
        End Sub
    End Class

    Public Interface IExtensionApplication
        Sub Initialize()
        Sub Terminate()
    End Interface
End Namespace

Namespace Autodesk.AutoCAD.ApplicationServices
    Public Class Document
        Public ReadOnly AcadDocument As AcadDocument
        Public ReadOnly Property Name As String
        Public ReadOnly Property Editor As EditorInput.Editor

        Public Sub New(fileName As String, drawing As AcadDocument)
            Name = fileName
            Editor = New EditorInput.Editor(Me)
            AcadDocument = drawing
        End Sub

        ''' <summary>Queues the text on the command line; it runs after the current command.</summary>
        Public Sub SendStringToExecute(command As String, activate As Boolean, wrapUpInactiveDoc As Boolean, echoCommand As Boolean)
            AcadDocument.SendCommand(command)
        End Sub
    End Class

    Public Class DocumentCollection
        Public Property MdiActiveDocument As Document

        ''' <summary>Opens a DXF file (any other name gives an empty drawing) as the active
        ''' document, named as the .dwg beside it; answers to prompts are read from input.</summary>
        Public Function Open(fileName As String, input As TextReader) As Document
            Dim drawing As New AcadDocument With {.Input = input}
            If fileName.EndsWith(".dxf", StringComparison.OrdinalIgnoreCase) Then
                Dxf.Read(fileName, drawing)
                fileName = fileName.Substring(0, fileName.Length - 4) & ".dwg"
            End If
            MdiActiveDocument = New Document(fileName, drawing)
            Return MdiActiveDocument
        End Function
    End Class

    Public NotInheritable Class Application
        Public Shared Sub ShowModelessDialog(form As System.Windows.Forms.Form)
            form.Show()
        End Sub
    End Class

    Public Module DocumentExtension
        <Extension()>
        Public Function GetAcadDocument(document As Document) As AcadDocument
            Return document.AcadDocument
        End Function
    End Module
End Namespace

Namespace Autodesk.AutoCAD.ApplicationServices.Core
    Public NotInheritable Class Application
        Public Shared ReadOnly Property DocumentManager As New DocumentCollection
    End Class
End Namespace

Namespace Autodesk.AutoCAD.Geometry
    Public Structure Point3d
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double
        Public ReadOnly Property Z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub
    End Structure
End Namespace

Namespace Autodesk.AutoCAD.EditorInput
    Public Class PromptPointOptions
        Public ReadOnly Property Message As String
        Public Property AllowNone As Boolean
        Public Sub New(message As String)
            Me.Message = message
        End Sub
    End Class

    Public Enum PromptStatus
        OK
        Cancel
    End Enum

    Public Class PromptPointResult
        Public Property Status As PromptStatus
        Public Property Value As Geometry.Point3d
    End Class

    Public Class Editor
        Private ReadOnly _document As ApplicationServices.Document
        Friend Sub New(document As ApplicationServices.Document)
            _document = document
        End Sub

        ''' <summary>Reads a point; an empty answer gives the status Cancel and the point (0,0,0).</summary>
        Public Function GetPoint(options As PromptPointOptions) As PromptPointResult
            Dim p As Double()
            Try
                p = CType(_document.AcadDocument.Utility.GetPoint(, options.Message), Double())
            Catch ex As OperationCanceledException
                Return New PromptPointResult With {.Status = PromptStatus.Cancel}
            End Try
            Return New PromptPointResult With {.Status = PromptStatus.OK, .Value = New Geometry.Point3d(p(0), p(1), p(2))}
        End Function
    End Class
End Namespace

Namespace Autodesk.AutoCAD.Internal
    Public NotInheritable Class Utils
        ''' <summary>The stand-in has no drawing window: nothing to focus.</summary>
        Public Shared Sub SetFocusToDwgView()
        End Sub
    End Class
End Namespace
