' Runs first: it reads the messages of the start, which NewProject clears.
<TestFixture, Order(0)>
Public Class StartTests

    <Test>
    Public Sub MainWindowStartsThroughItsLoad()
        Dim main = MainWindow()
        Assert.IsTrue(initDone)
        Assert.IsTrue(main.Visible)
        Assert.IsNotNull(LastMessage("Standard"))
        Assert.AreSame(main, frmplot)
        Assert.IsNotNull(frmstation)
        Assert.IsFalse(frmSplash.Visible)
    End Sub
End Class
