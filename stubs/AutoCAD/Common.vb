' Stand-in for the CAD host's COM API (Autodesk.AutoCAD.Interop.Common): the entities of the
' in-memory drawing with their XData, and the enumerations that the plug-in passes.
Imports System.Globalization
Imports Autodesk.AutoCAD.Interop

Namespace Autodesk.AutoCAD.Interop.Common
    Public Enum AcSelect
        acSelectionSetAll = 5
    End Enum
    Public Enum AcAlignment
        acAlignmentLeft = 0
        acAlignmentMiddleCenter = 10
    End Enum
    Public Enum AcUnits
        acDefaultUnits = -1
        acDecimal = 2
        acArchitectural = 4
    End Enum
    Public Enum AcColor
        acWhite = 7
    End Enum
    Public Enum AcRegenType
        acAllViewports = 1
    End Enum

    ''' <summary>One entity of the drawing. The members are those the plug-in reads on any kind of
    ''' entity; P1 is the insertion, start or center point, P2 the end or text alignment point.</summary>
    Public Class AcadObject
        Friend ReadOnly DxfName As String
        Friend Drawing As AcadDocument
        Friend P1 As Double() = {0, 0, 0}
        Friend P2 As Double() = {0, 0, 0}
        Friend ReadOnly Attributes As New List(Of AcadAttributeReference)
        Friend ReadOnly XData As New List(Of KeyValuePair(Of Short, Object))

        Protected Sub New(dxfName As String)
            Me.DxfName = dxfName
        End Sub

        Friend Shared Function Create(dxfName As String) As AcadEntity
            Select Case dxfName
                Case "INSERT" : Return New AcadBlockReference()
                Case "LINE" : Return New AcadLine()
                Case "TEXT" : Return New AcadText()
                Case "CIRCLE" : Return New AcadCircle()
                Case "ATTRIB" : Return New AcadAttributeReference()
                Case Else : Return New AcadEntity(dxfName)
            End Select
        End Function

        Public ReadOnly Property ObjectName As String
            Get
                Select Case DxfName
                    Case "INSERT" : Return "AcDbBlockReference"
                    Case "ATTRIB" : Return "AcDbAttribute"
                    Case "3DSOLID" : Return "AcDb3DSolid"
                    Case Else : Return "AcDb" & DxfName.Substring(0, 1) & DxfName.Substring(1).ToLowerInvariant()
                End Select
            End Get
        End Property
        ''' <summary>
        ''' Every entity here carries all of these members, whereas in the host each exists only on
        ''' the entity types that define it, and reading one on another type raises an error.
        ''' </summary>
        Public Property Handle As String
        Public Property Layer As String = "0"
        Public Property Name As String = ""
        Public Property TagString As String = ""
        Public Property TextString As String = ""
        Public Property StyleName As String = "Standard"
        Public Property Alignment As AcAlignment
        Public Property Radius As Double
        Public Property Height As Double

        Public Property InsertionPoint As Object
            Get
                Return P1.Clone()
            End Get
            Set(value As Object)
                P1 = ToPoint(value)
            End Set
        End Property
        Public Property StartPoint As Object
            Get
                Return P1.Clone()
            End Get
            Set(value As Object)
                P1 = ToPoint(value)
            End Set
        End Property
        Public Property Center As Object
            Get
                Return P1.Clone()
            End Get
            Set(value As Object)
                P1 = ToPoint(value)
            End Set
        End Property
        Public Property EndPoint As Object
            Get
                Return P2.Clone()
            End Get
            Set(value As Object)
                P2 = ToPoint(value)
            End Set
        End Property
        Public Property TextAlignmentPoint As Object
            Get
                Return P2.Clone()
            End Get
            Set(value As Object)
                P2 = ToPoint(value)
            End Set
        End Property

        ''' <summary>Direction from start to end point, from 0 to 2 pi.</summary>
        Public ReadOnly Property Angle As Double
            Get
                Dim a = Math.Atan2(P2(1) - P1(1), P2(0) - P1(0))
                Return If(a < 0, a + 2 * Math.PI, a)
            End Get
        End Property

        ''' <summary>
        ''' The ID here is the handle read as a hexadecimal number; in the host the object ID is a
        ''' separate value that differs from the handle.
        ''' </summary>
        Public ReadOnly Property ObjectID As Long
            Get
                Return Convert.ToInt64(Handle, 16)
            End Get
        End Property

        Public ReadOnly Property HasAttributes As Boolean
            Get
                Return Attributes.Count > 0
            End Get
        End Property

        Public Function GetAttributes() As Object
            Return Attributes.ToArray()
        End Function

        Public Sub Delete()
            Drawing.ModelSpace.Entities.Remove(Me)
        End Sub

        ''' <summary>Gives the group of one application, or with "" the groups of all, each led by
        ''' its 1001 entry. With none, both arrays stay as they were.</summary>
        Public Sub GetXData(appName As String, ByRef xDataType As Object, ByRef xDataValue As Object)
            Dim found As New List(Of KeyValuePair(Of Short, Object))
            Dim inApp = False
            For Each pair In XData
                If pair.Key = 1001 Then inApp = appName = "" OrElse String.Equals(CStr(pair.Value), appName, StringComparison.OrdinalIgnoreCase)
                If inApp Then found.Add(pair)
            Next
            If found.Count = 0 Then Return
            xDataType = found.Select(Function(p) p.Key).ToArray()
            xDataValue = found.Select(Function(p) p.Value).ToArray()
        End Sub

        ''' <summary>Replaces the group of each application (1001 entry) named in the arrays.</summary>
        Public Sub SetXData(xDataType As Object, xDataValue As Object)
            Dim groups As New List(Of KeyValuePair(Of Short, Object))
            For i = LBound(xDataType) To UBound(xDataType)
                groups.Add(New KeyValuePair(Of Short, Object)(CShort(xDataType(i)), xDataValue(i)))
            Next
            For Each app In groups.Where(Function(p) p.Key = 1001)
                Dim start = XData.FindIndex(Function(p) p.Key = 1001 AndAlso String.Equals(CStr(p.Value), CStr(app.Value), StringComparison.OrdinalIgnoreCase))
                If start < 0 Then Continue For
                Dim count = 1
                While start + count < XData.Count AndAlso XData(start + count).Key <> 1001
                    count += 1
                End While
                XData.RemoveRange(start, count)
            Next
            XData.AddRange(groups)
        End Sub

        Friend Shared Function ToPoint(value As Object) As Double()
            Return {CDbl(value(0)), CDbl(value(1)), CDbl(value(2))}
        End Function

        Friend Shared Function Text(value As Double) As String
            Return value.ToString("0.########", CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Class AcadEntity
        Inherits AcadObject
        Friend Sub New(dxfName As String)
            MyBase.New(dxfName)
        End Sub
    End Class

    Public Class AcadBlockReference
        Inherits AcadEntity
        Friend Sub New()
            MyBase.New("INSERT")
        End Sub
    End Class

    Public Class AcadAttributeReference
        Inherits AcadEntity
        Friend Sub New()
            MyBase.New("ATTRIB")
        End Sub
    End Class

    Public Class AcadLine
        Inherits AcadEntity
        Friend Sub New()
            MyBase.New("LINE")
        End Sub
    End Class

    Public Class AcadText
        Inherits AcadEntity
        Friend Sub New()
            MyBase.New("TEXT")
        End Sub
    End Class

    Public Class AcadCircle
        Inherits AcadEntity
        Friend Sub New()
            MyBase.New("CIRCLE")
        End Sub
    End Class
End Namespace
