Imports System.Reflection

''' <summary>
''' Test helper: starts the main window once, as My.MyApplication does, answers the program's
''' message boxes (keeping their texts) and file dialogs, and resets the data the way File > New
''' does.
''' </summary>
Public Module TestSupport

    ''' <summary>Texts of all message boxes shown so far, title and text joined by " | ".</summary>
    Public Messages As New List(Of String)
    ''' <summary>Answers for the next message boxes; when empty a box is answered Yes, else OK.</summary>
    Public Answers As New Queue(Of DialogResult)
    ''' <summary>File names for the next open/save dialogs; when empty a dialog is cancelled.</summary>
    Public FileAnswers As New Queue(Of String)
    ''' <summary>Texts for the next InputBox windows; when empty an InputBox is cancelled.</summary>
    Public InputAnswers As New Queue(Of String)
    ''' <summary>The message box texts of the program's start.</summary>
    Public StartMessages As List(Of String)
    Private main As FormJalreTra

    Public Function MainWindow() As FormJalreTra
        If main Is Nothing Then
            AddHandler Application.Idle, AddressOf AnswerDialogs
            main = New FormJalreTra
            main.Show()
            Application.DoEvents()
            StartMessages = Messages.ToList()
            ' The program's folders lie beside its exe; under the test runner that is this folder.
            Dim here = TestContext.CurrentContext.TestDirectory
            pubDataDir = Path.Combine(here, "Data")
            pubNetzDir = Path.Combine(here, "LSquNet")
            pubIconDir = Path.Combine(here, "Icons")
        End If
        Return main
    End Function

    ''' <summary>Empties the map with the program's own File > New.</summary>
    Public Sub NewProject()
        MainWindow()
        Answers.Clear()
        FileAnswers.Clear()
        InputAnswers.Clear()
        Answers.Enqueue(DialogResult.Yes)
        main.NewToolStripMenuItem.PerformClick()
        Messages.Clear()
    End Sub

    ''' <summary>The last message box text that contains the given part, or Nothing.</summary>
    Public Function LastMessage(ByVal part As String) As String
        Return Messages.LastOrDefault(Function(m) m.Contains(part))
    End Function

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        Const flags = BindingFlags.NonPublic Or BindingFlags.Instance
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(f.Text & " | " & CStr(f.GetType().GetField("msgbox_text", flags).GetValue(f)))
                Dim buttons = f.Controls.OfType(Of Button)().ToList()
                Dim wanted As DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.Yes)
                ' Mono's message box buttons are known by their text, not by their DialogResult.
                Dim b = buttons.FirstOrDefault(Function(x) x.Text.Replace("&", "") = wanted.ToString())
                If b Is Nothing Then b = buttons.First()
                b.PerformClick()
            ElseIf f.GetType() Is GetType(Form) AndAlso f.Controls.OfType(Of TextBox)().Any() Then
                ' Mono's InputBox is a plain Form with a TextBox and OK/Cancel buttons.
                Dim wanted = DialogResult.Cancel
                If InputAnswers.Count > 0 Then f.Controls.OfType(Of TextBox)().First().Text = InputAnswers.Dequeue() : wanted = DialogResult.OK
                f.Controls.OfType(Of Button)().First(Function(b) b.DialogResult = wanted).PerformClick()
            ElseIf f.GetType().Name = "DialogForm" Then
                Dim dialog = f.GetType().GetField("owner", flags).GetValue(f)
                If Not TypeOf dialog Is FileDialog Then Continue For
                Dim field = Function(name As String) GetType(FileDialog).GetField(name, flags).GetValue(dialog)
                If FileAnswers.Count = 0 Then
                    CType(field("cancelButton"), Button).PerformClick()
                Else
                    CType(field("fileNameComboBox"), ComboBox).Text = FileAnswers.Dequeue()
                    CType(field("openSaveButton"), Button).PerformClick()
                End If
            End If
        Next
    End Sub
End Module
