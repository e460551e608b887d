' Stand-in for the CAD host's COM API (Autodesk.AutoCAD.Interop): the application with its
' preferences, profiles and menus, and the document: system variables, model space, layers, text
' styles, selection sets, and the Utility prompts answered from the command line's input.
Imports System.Globalization
Imports Autodesk.AutoCAD.Interop.Common

Namespace Autodesk.AutoCAD.Interop
    Public Class AcadApplication
        Public Shared ReadOnly Current As New AcadApplication
        Public ReadOnly Property Preferences As New AcadPreferences
        Public ReadOnly Property MenuGroups As New AcadMenuGroups
        Public ReadOnly Property MenuBar As New List(Of AcadPopupMenu)
    End Class

    Public Class AcadPreferences
        Public ReadOnly Property Files As New AcadPreferencesFiles
        Public ReadOnly Property Profiles As New AcadPreferencesProfiles
    End Class

    Public Class AcadPreferencesFiles
        Public Property SupportPath As String = ""
    End Class

    Public Class AcadPreferencesProfiles
        Public ReadOnly Names As New List(Of String)
        Public Property ActiveProfile As String = "<<Unnamed Profile>>"

        Public Sub GetAllProfileNames(ByRef names As Object)
            names = Me.Names.Union({ActiveProfile}).ToArray()
        End Sub

        Public Sub ImportProfile(profileName As String, regFile As String, isPathInfoPreserved As Boolean)
            ' Only the file's existence is checked; its settings are never read, so importing just
            ' lists the name.
            If Not File.Exists(regFile) Then Throw New FileNotFoundException("Cannot import profile: file not found.", regFile)
            Names.Add(profileName)
        End Sub
    End Class

    Public Interface IAcadMenuGroups
        Function Load(menuFileName As String, Optional baseMenu As Object = Nothing) As AcadMenuGroup
    End Interface

    Public Class AcadMenuGroups
        Inherits List(Of AcadMenuGroup)
        Implements IAcadMenuGroups

        ''' <summary>Reads the group's name and its popup menus from the menu file.</summary>
        Public Function Load(menuFileName As String, Optional baseMenu As Object = Nothing) As AcadMenuGroup Implements IAcadMenuGroups.Load
            ' The file is parsed as plain XML, keeping only the root's and each PopMenu's Name;
            ' the host's packaged customization files would fail here.
            Dim menu = XElement.Load(menuFileName)
            Dim group As New AcadMenuGroup With {.Name = menu.@Name}
            For Each popup In menu.<PopMenu>
                group.Menus.Add(New AcadPopupMenu With {.Name = popup.@Name})
            Next
            Add(group)
            Return group
        End Function
    End Class

    Public Class AcadMenuGroup
        Public Property Name As String
        Public ReadOnly Property Menus As New List(Of AcadPopupMenu)
    End Class

    Public Class AcadPopupMenu
        Public Property Name As String

        Public ReadOnly Property OnMenuBar As Boolean
            Get
                Return AcadApplication.Current.MenuBar.Contains(Me)
            End Get
        End Property

        Public Sub InsertInMenuBar(index As Object)
            AcadApplication.Current.MenuBar.Insert(CInt(index), Me)
            Console.WriteLine("Menu """ & Name & """ put on the menu bar.")
        End Sub
    End Class

    Public Class AcadLayer
        Public Property Name As String
        Public Property Color As AcColor = AcColor.acWhite
        Public Property Freeze As Boolean
        Public Property LayerOn As Boolean = True
    End Class

    Public Class AcadLayers
        Inherits List(Of AcadLayer)

        Default Public Overloads ReadOnly Property Item(name As String) As AcadLayer
            Get
                Dim layer = Find(Function(l) String.Equals(l.Name, name, StringComparison.OrdinalIgnoreCase))
                If layer Is Nothing Then Throw New KeyNotFoundException("Layer not found: " & name)
                Return layer
            End Get
        End Property

        Public Overloads Function Add(name As String) As AcadLayer
            Dim layer As New AcadLayer With {.Name = name}
            Add(layer)
            Return layer
        End Function
    End Class

    Public Class AcadTextStyle
        Public Property Name As String
    End Class

    ''' <summary>Model space, or a block inserted from a file (whose content the stand-in cannot read).</summary>
    Public Class AcadBlock
        Public Property Name As String
        Friend Drawing As AcadDocument
        Friend ReadOnly Entities As New List(Of AcadEntity)

        Public Function Item(index As Object) As AcadEntity
            Return Entities(CInt(index))
        End Function

        Private Function Append(Of T As AcadEntity)(entity As T, point As Object) As T
            entity.Drawing = Drawing
            entity.Handle = Drawing.NextHandle()
            entity.P1 = AcadObject.ToPoint(point)
            Entities.Add(entity)
            Return entity
        End Function

        Public Function AddLine(startPoint As Object, endPoint As Object) As AcadLine
            Dim line = Append(New AcadLine(), startPoint)
            line.P2 = AcadObject.ToPoint(endPoint)
            Return line
        End Function

        Public Function AddText(textString As String, insertionPoint As Object, height As Double) As AcadText
            Dim text = Append(New AcadText(), insertionPoint)
            text.TextString = textString
            text.Height = height
            Return text
        End Function

        Public Function AddCircle(center As Object, radius As Double) As AcadCircle
            Dim circle = Append(New AcadCircle(), center)
            circle.Radius = radius
            Return circle
        End Function

        ''' <summary>
        ''' Scales and rotation are ignored, and each call adds another definition of the name even
        ''' when one exists; the host reuses it.
        ''' </summary>
        Public Function InsertBlock(insertionPoint As Object, name As String, xScale As Double, yScale As Double, zScale As Double, rotation As Double) As AcadBlockReference
            Dim block = Append(New AcadBlockReference(), insertionPoint)
            block.Name = Path.GetFileNameWithoutExtension(name.Replace("\", "/")).ToUpperInvariant()
            Drawing.Blocks.Add(New AcadBlock With {.Name = block.Name, .Drawing = Drawing})
            Return block
        End Function
    End Class

    Public Class AcadBlocks
        Inherits List(Of AcadBlock)

        Default Public Overloads ReadOnly Property Item(name As String) As AcadBlock
            Get
                Return First(Function(b) String.Equals(b.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class AcadSelectionSet
        Inherits List(Of AcadEntity)
        Public Property Name As String
        Friend Sets As AcadSelectionSets

        Public Sub Delete()
            Sets.Remove(Me)
        End Sub

        ''' <summary>Adds every entity of model space that passes the DXF filters: 0 entity type,
        ''' 2 block name, 8 layer, compared without case.</summary>
        Public Sub [Select](mode As AcSelect, Optional point1 As Object = Nothing, Optional point2 As Object = Nothing, Optional filterType As Object = Nothing, Optional filterData As Object = Nothing)
            ' Mode and points are ignored, so every mode takes all of model space; filter values
            ' match as exact text, without the host's wildcards, and a code other than 0, 2 or 8
            ' rejects every entity.
            For Each entity In Sets.Drawing.ModelSpace.Entities
                Dim passes = True
                For i = 0 To If(filterType Is Nothing, -1, UBound(filterType))
                    Dim value As String = Nothing
                    Select Case CInt(filterType(i))
                        Case 0 : value = entity.DxfName
                        Case 2 : value = entity.Name
                        Case 8 : value = entity.Layer
                    End Select
                    If Not String.Equals(value, CStr(filterData(i)), StringComparison.OrdinalIgnoreCase) Then passes = False
                Next
                If passes Then Add(entity)
            Next
        End Sub
    End Class

    Public Class AcadSelectionSets
        Inherits List(Of AcadSelectionSet)
        Friend Drawing As AcadDocument

        Default Public Overloads ReadOnly Property Item(name As String) As AcadSelectionSet
            Get
                Return First(Function(s) s.Name = name)
            End Get
        End Property

        Public Overloads Function Add(name As String) As AcadSelectionSet
            If Exists(Function(s) s.Name = name) Then Throw New ArgumentException("Selection set already exists: " & name)
            Dim selection As New AcadSelectionSet With {.Name = name, .Sets = Me}
            Add(selection)
            Return selection
        End Function
    End Class

    Public Class AcadDocument
        Public ReadOnly Property Application As AcadApplication = AcadApplication.Current
        Public ReadOnly Property ModelSpace As New AcadBlock With {.Name = "*Model_Space"}
        Public ReadOnly Property Blocks As New AcadBlocks
        Public ReadOnly Property Layers As New AcadLayers From {New AcadLayer With {.Name = "0"}}
        Public ReadOnly Property TextStyles As New List(Of AcadTextStyle) From {New AcadTextStyle With {.Name = "Standard"}}
        Public ReadOnly Property SelectionSets As New AcadSelectionSets
        Public ReadOnly Property Utility As AcadUtility
        ''' <summary>Answers to the prompts of commands, one a line.</summary>
        Public Property Input As TextReader = Console.In
        ''' <summary>Text handed to the command line, run after the current command.</summary>
        Public ReadOnly CommandQueue As New Queue(Of String)
        ''' <summary>
        ''' Only USERI1-5, USERR1-5 and USERS1-5 exist; any other system variable makes GetVariable
        ''' and SetVariable throw here.
        ''' </summary>
        Friend ReadOnly Variables As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Sub New()
            ModelSpace.Drawing = Me
            SelectionSets.Drawing = Me
            Utility = New AcadUtility(Me)
            Blocks.Add(ModelSpace)
            For i = 1 To 5
                Variables("USERI" & i) = CShort(0)
                Variables("USERR" & i) = 0.0
                Variables("USERS" & i) = ""
            Next
        End Sub

        Public Sub SetVariable(name As String, value As Object)
            If Not Variables.ContainsKey(name) Then Throw New ArgumentException("Unknown system variable: " & name)
            Variables(name) = Convert.ChangeType(value, Variables(name).GetType(), CultureInfo.InvariantCulture)
        End Sub

        Public Function GetVariable(name As String) As Object
            If Not Variables.ContainsKey(name) Then Throw New ArgumentException("Unknown system variable: " & name)
            Return Variables(name)
        End Function

        ''' <summary>
        ''' Only model-space entities are searched; the host finds any object by handle, such as a
        ''' layer.
        ''' </summary>
        Public Function HandleToObject(handle As String) As Object
            Dim entity = ModelSpace.Entities.Find(Function(e) String.Equals(e.Handle, handle, StringComparison.OrdinalIgnoreCase))
            If entity Is Nothing Then Throw New ArgumentException("Invalid object handle: " & handle)
            Return entity
        End Function

        ''' <summary>
        ''' Handles follow the highest in model space, so deleting the newest entity, say 2B after
        ''' 2A, lets 2B be issued again; the host never reissues a handle.
        ''' </summary>
        Friend Function NextHandle() As String
            Dim highest = ModelSpace.Entities.SelectMany(Function(e) e.Attributes.Cast(Of AcadEntity).Concat({e})).
                Select(Function(e) Convert.ToInt64(e.Handle, 16)).DefaultIfEmpty(&H1FL).Max()
            Return (highest + 1).ToString("X")
        End Function

        Public Sub Regen(whichViewports As AcRegenType)
            Console.WriteLine("Regenerating model.")
        End Sub

        Public Sub SendCommand(command As String)
            CommandQueue.Enqueue(command)
        End Sub

        ''' <summary>Shows the prompt and reads the next line; an empty answer cancels.</summary>
        Friend Function Ask(prompt As String) As String
            Console.Write(prompt)
            Dim answer = Input.ReadLine()
            If String.IsNullOrWhiteSpace(answer) Then Throw New OperationCanceledException("*Cancel*")
            Return answer.Trim()
        End Function
    End Class

    Public Class AcadUtility
        Private ReadOnly _drawing As AcadDocument
        Private Shared ReadOnly Invariant As CultureInfo = CultureInfo.InvariantCulture

        Friend Sub New(drawing As AcadDocument)
            _drawing = drawing
        End Sub

        Public Function GetString(hasSpaces As Integer, Optional prompt As String = "") As String
            ' An empty answer cancels here; the host's GetString returns an empty string on Enter.
            Return _drawing.Ask(prompt)
        End Function

        Public Function GetReal(Optional prompt As String = "") As Double
            Return Double.Parse(_drawing.Ask(prompt), Invariant)
        End Function

        ''' <summary>Reads a point typed as x,y,z.</summary>
        Public Function GetPoint(Optional point As Object = Nothing, Optional prompt As String = "") As Object
            ' x,y typed alone gives two coordinates; the host always returns three.
            Return _drawing.Ask(prompt).Split(","c).Select(Function(c) Double.Parse(c, Invariant)).ToArray()
        End Function

        ''' <summary>Picks the entity whose handle is typed.</summary>
        Public Sub GetEntity(ByRef pickedObject As Object, ByRef pickedPoint As Object, Optional prompt As String = "")
            ' The point returned is the entity's insertion point, not the picked point the host
            ' returns.
            pickedObject = _drawing.HandleToObject(_drawing.Ask(prompt))
            pickedPoint = pickedObject.InsertionPoint
        End Sub

        Public Function PolarPoint(point As Object, angle As Double, distance As Double) As Object
            Return New Double() {point(0) + distance * Math.Cos(angle), point(1) + distance * Math.Sin(angle), CDbl(point(2))}
        End Function

        ''' <summary>Reads a decimal or fractional distance such as 2.5, 1/2 or 1-1/2.</summary>
        Public Function DistanceToReal(distance As String, unit As AcUnits) As Double
            ' The unit is ignored and feet marks are not read, so 1'-6" throws here though the
            ' host accepts it in architectural units.
            Dim text = distance.Trim()
            Dim slash = text.IndexOf("/"c)
            If slash < 0 Then Return Double.Parse(text, Invariant)
            Dim whole = 0.0
            Dim dash = text.LastIndexOfAny({"-"c, " "c}, slash)
            If dash > 0 Then
                whole = Double.Parse(text.Substring(0, dash), Invariant)
                text = text.Substring(dash + 1)
                slash = text.IndexOf("/"c)
            End If
            Return whole + Double.Parse(text.Substring(0, slash), Invariant) / Double.Parse(text.Substring(slash + 1), Invariant)
        End Function

        ''' <summary>Decimal with the given places, or architectural feet and inches to the
        ''' nearest 1/2^precision inch, e.g. 10'-0 1/2".</summary>
        Public Function RealToString(value As Double, unit As AcUnits, precision As Integer) As String
            If unit <> AcUnits.acArchitectural Then Return value.ToString("F" & precision, Invariant)
            Dim denominator = CLng(2 ^ precision)
            Dim total = CLng(Math.Round(Math.Abs(value) * denominator))
            Dim feet = total \ (12 * denominator)
            Dim inches = (total Mod (12 * denominator)) \ denominator
            Dim numerator = total Mod denominator
            Dim text = If(value < 0, "-", "") & feet & "'-" & inches
            If numerator > 0 Then
                While numerator Mod 2 = 0
                    numerator \= 2
                    denominator \= 2
                End While
                text &= " " & numerator & "/" & denominator
            End If
            Return text & """"
        End Function
    End Class
End Namespace
