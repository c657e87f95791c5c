Imports System.Reflection

''' <summary>
''' Test helpers shared by the fixtures that work on the map: clicks on the main window's
''' PicturePlot, objects made with the program's save functions, the map drawn into a bitmap and
''' a folder for a fixture's files.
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

    ''' <summary>A new object class (graphic type 1/2/3) with the given attribute names; saveSchema
    ''' makes it the active class. Returns its number.</summary>
    Public Function NewClass(ByVal grtyp As Integer, ByVal name As String, ByVal ParamArray attrs() As String) As Integer
        Dim names = {CStr(attrs.Length)}.Concat(attrs).ToArray()
        Dim bounded(attrs.Length) As Boolean, bounds(attrs.Length, 2) As String
        Return saveSchema(grtyp, 0, name, names, bounded, bounds).classID
    End Function

    ''' <summary>An area on a closed ring of new corner points (x1, y1, x2, y2, ...) and sides, all hidden
    ''' but the area, in colour col on the layer; returns the area's index.</summary>
    Public Function Area(ByVal corners() As Double, Optional ByVal col As Integer = 1, Optional ByVal atyp As Integer = 0,
                         Optional ByVal layer As Integer = 1, Optional ByVal multi As Long = 0) As Long
        Dim n = corners.Length \ 2
        Dim pIDs(n), lIDs(n) As Long
        For i = 1 To n
            pIDs(i) = savePoint("P", corners(2 * i - 2), corners(2 * i - 1), col, 3, layer, False, 0)
        Next
        For i = 1 To n
            lIDs(i) = saveLine("L", pIDs(i), pIDs(i Mod n + 1), 0, 0, 0, 0, col, 1, layer, False, 0, 0).line
        Next
        pIDs(0) = n : lIDs(0) = n
        Return saveArea("A", pIDs, lIDs, col, atyp, layer, True, multi, multi)
    End Function

    ''' <summary>Runs the job (by default a redraw, plotall) with the map drawn into a white bitmap of the
    ''' map's size instead of the window, and returns the bitmap.</summary>
    Public Function Drawn(Optional ByVal job As Action = Nothing) As Bitmap
        Dim main = MainWindow()
        Dim bmp As New Bitmap(main.PicturePlot.Width, main.PicturePlot.Height)
        Dim screen = objgr
        objgr = Graphics.FromImage(bmp)
        Try
            objgr.Clear(Color.White)
            If job Is Nothing Then plotall(0) Else job()
        Finally
            objgr.Dispose()
            objgr = screen
        End Try
        Return bmp
    End Function

    ''' <summary>The running fixture's folder for its files (work.d/fixture class name under the test
    ''' work directory: a folder name with a dot, as a user's may have), made fresh and empty on
    ''' each call.</summary>
    Public Function FixtureFolder() As String
        Dim name = TestContext.CurrentContext.Test.ClassName
        Dim dir = Path.Combine(TestContext.CurrentContext.WorkDirectory, "work.d", name.Substring(name.LastIndexOf("."c) + 1))
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(dir)
        Return dir
    End Function
End Module
