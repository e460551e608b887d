Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens the sample drawing as the host does, with the answers that a user types at its prompts.
''' </summary>
Friend Module Drawing
    Public Function Open(ParamArray answers As String()) As AcadDocument
        Dim input As New StringReader(String.Join(vbLf, answers))
        Return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.Open(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample.dxf"), input).AcadDocument
    End Function

    ''' <summary>The XData of the entity as "code:value" entries.</summary>
    Public Function XData(document As AcadDocument, handle As String) As String()
        Dim types As Object = Nothing, values As Object = Nothing
        CType(document.HandleToObject(handle), AcadEntity).GetXData("", types, values)
        If types Is Nothing Then Return {}
        Return Enumerable.Range(0, types.Length).Select(Function(i) CStr(types(i)) & ":" & Convert.ToString(values(i), Globalization.CultureInfo.InvariantCulture)).ToArray()
    End Function
End Module
