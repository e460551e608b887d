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

''' <summary>
''' Answers a dialog as a user would, once a form with the given title is shown.
''' </summary>
Friend Module Dialogs
    Public Sub Answer(title As String, answer As Action(Of Form))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.Text = title)
                                   If form Is Nothing Then Return
                                   timer.Stop()
                                   form.BeginInvoke(Sub() answer(form))
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Closes a message box with the given title, keeping its text.</summary>
    Public Function Dismiss(title As String) As Func(Of String)
        Dim text As String = Nothing
        Answer(title, Sub(box)
                          text = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                          box.Close()
                      End Sub)
        Return Function() text
    End Function
End Module
