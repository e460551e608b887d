' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility), which Mono
' lacks: the members that the plug-in calls.
Imports System.Drawing

Namespace Microsoft.VisualBasic.Compatibility.VB6
    Public Module Support
        Public Function CopyArray(source As Array) As Array
            Return CType(source.Clone(), Array)
        End Function

        ''' <summary>The text shown for the item at index of a list or combo box.</summary>
        Public Function GetItemString(listControl As Object, index As Integer) As String
            Return listControl.GetItemText(listControl.Items(index))
        End Function

        ''' <summary>Twips (1/1440 inch) per pixel, from the screen's dots per inch.</summary>
        Private Function TwipsPerPixel(horizontal As Boolean) As Double
            Using screen = Graphics.FromHwnd(IntPtr.Zero)
                Return 1440 / If(horizontal, screen.DpiX, screen.DpiY)
            End Using
        End Function

        Public Function PixelsToTwipsX(x As Double) As Double
            Return x * TwipsPerPixel(True)
        End Function

        Public Function PixelsToTwipsY(y As Double) As Double
            Return y * TwipsPerPixel(False)
        End Function

        Public Function TwipsToPixelsX(x As Double) As Double
            Return x / TwipsPerPixel(True)
        End Function

        Public Function TwipsToPixelsY(y As Double) As Double
            Return y / TwipsPerPixel(False)
        End Function
    End Module
End Namespace
