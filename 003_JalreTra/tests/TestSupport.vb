Imports System.Reflection

''' <summary>
''' Test helper: starts the main window once, as My.MyApplication does, answers the program's
''' message boxes (keeping their texts) and resets the data the way File > New does.
''' </summary>
Public Module TestSupport

    ''' <summary>Texts of all message boxes shown so far, title and text joined by " | ".</summary>
    Public Messages As New List(Of String)
    ''' <summary>Answers for the next message boxes; when empty a box is answered Yes, else OK.</summary>
    Public Answers As New Queue(Of DialogResult)
    Private main As FormJalreTra

    Public Function MainWindow() As FormJalreTra
        If main Is Nothing Then
            AddHandler Application.Idle, AddressOf AnswerBoxes
            main = New FormJalreTra
            main.Show()
            Application.DoEvents()
        End If
        Return main
    End Function

    ''' <summary>Empties the map with the program's own File > New.</summary>
    Public Sub NewProject()
        MainWindow()
        Answers.Clear()
        Answers.Enqueue(DialogResult.Yes)
        main.NewToolStripMenuItem.PerformClick()
        Messages.Clear()
    End Sub

    ''' <summary>The last message box text that contains the given part, or Nothing.</summary>
    Public Function LastMessage(ByVal part As String) As String
        Return Messages.LastOrDefault(Function(m) m.Contains(part))
    End Function

    Private Sub AnswerBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name <> "MessageBoxForm" OrElse Not f.Visible Then Continue For
            Dim text = CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
            Messages.Add(f.Text & " | " & text)
            Dim buttons = f.Controls.OfType(Of Button)().ToList()
            Dim wanted As DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.Yes)
            Dim b = buttons.FirstOrDefault(Function(x) x.DialogResult = wanted)
            If b Is Nothing Then b = buttons.FirstOrDefault(Function(x) x.DialogResult = DialogResult.OK)
            If b Is Nothing Then b = buttons.First()
            b.PerformClick()
        Next
    End Sub
End Module
