' Stand-in for the CAD host's drawing reader: loads the ENTITIES section of a DXF file (INSERT with
' its ATTRIBs, LINE, CIRCLE, TEXT, POINT, 3DSOLID; handles, layers, points, text, attribute tags
' and XData 1001/1000/1005/1040) into the in-memory drawing.
Imports System.Globalization
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Friend Module Dxf
    Private ReadOnly Kinds As String() = {"INSERT", "ATTRIB", "LINE", "CIRCLE", "TEXT", "POINT", "3DSOLID"}

    Public Sub Read(fileName As String, drawing As AcadDocument)
        Dim lines = File.ReadAllLines(fileName)
        Dim inEntities = False
        Dim entity As AcadEntity = Nothing
        Dim block As AcadEntity = Nothing
        For i = 0 To lines.Length - 2 Step 2
            Dim code = CInt(lines(i).Trim())
            Dim value = lines(i + 1).Trim()
            Dim number As Double
            Double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, number)
            If code = 0 Then
                entity = Nothing
                If value = "ENDSEC" Then inEntities = False
                If Not inEntities OrElse Not Kinds.Contains(value) Then Continue For
                entity = AcadObject.Create(value)
                entity.Drawing = drawing
                If value = "ATTRIB" Then
                    block.Attributes.Add(CType(entity, AcadAttributeReference))
                Else
                    drawing.ModelSpace.Entities.Add(entity)
                    block = entity
                End If
            ElseIf code = 2 AndAlso value = "ENTITIES" Then
                inEntities = True
            ElseIf entity IsNot Nothing Then
                Select Case code
                    Case 5 : entity.Handle = value
                    Case 8 : entity.Layer = value
                        ' Layers are made only from the names entities use, with the default color
                        ' and on, thawed state, not from the file's layer table as the host reads
                        ' them.
                        If Not drawing.Layers.Exists(Function(l) String.Equals(l.Name, value, StringComparison.OrdinalIgnoreCase)) Then drawing.Layers.Add(value)
                    Case 1 : If entity.DxfName = "TEXT" OrElse entity.DxfName = "ATTRIB" Then entity.TextString = value
                    Case 2 : If entity.DxfName = "ATTRIB" Then entity.TagString = value Else entity.Name = value
                    Case 7 : entity.StyleName = value
                    Case 10, 20, 30 : entity.P1(code \ 10 - 1) = number
                    Case 11, 21, 31 : entity.P2(code \ 10 - 1) = number
                    Case 40 : If entity.DxfName = "CIRCLE" Then entity.Radius = number Else entity.Height = number
                    Case 1001, 1000, 1005 : entity.XData.Add(New KeyValuePair(Of Short, Object)(CShort(code), value))
                    Case 1040 : entity.XData.Add(New KeyValuePair(Of Short, Object)(CShort(code), number))
                End Select
            End If
        Next
    End Sub
End Module
