''' <summary>
''' Checks what the first MainWindow call starts: init done, main window shown as frmplot, station
''' form made, splash hidden.
''' </summary>
<TestFixture>
Public Class StartTests

    <Test>
    Public Sub MainWindowStartsThroughItsLoad()
        Dim main = MainWindow()
        Assert.IsTrue(initDone)
        Assert.IsTrue(main.Visible)
        Assert.IsTrue(StartMessages.Any(Function(m) m.Contains("Standard")))
        Assert.AreSame(main, frmplot)
        Assert.IsNotNull(frmstation)
        Assert.IsFalse(frmSplash.Visible)
    End Sub
End Class
