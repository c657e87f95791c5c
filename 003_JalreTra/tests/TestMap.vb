Imports System.Reflection

''' <summary>
''' Test helpers shared by the fixtures that work on the map: clicks on the main window's
''' PicturePlot.
''' </summary>
Public Module TestMap

    ''' <summary>A click on the map at pixel (u, v): mouse down and up, as PicturePlot raises them.
    ''' A right click opens the context menu only while no digitizer tool is active.</summary>
    Public Sub ClickPixel(ByVal u As Integer, ByVal v As Integer, Optional ByVal button As MouseButtons = MouseButtons.Left)
        Dim main = MainWindow()
        Dim args As New MouseEventArgs(button, 1, u, v, 0)
        For Each name In {"PicturePlot_MouseDown", "PicturePlot_MouseUp"}
            GetType(FormJalreTra).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, New Object() {main.PicturePlot, args})
        Next
    End Sub

    ''' <summary>A click on the map at the map position (x, y).</summary>
    Public Sub ClickMap(ByVal x As Double, ByVal y As Double, Optional ByVal button As MouseButtons = MouseButtons.Left)
        Dim p = math2scrn(x, y)
        ClickPixel(p.u, p.v, button)
    End Sub
End Module
