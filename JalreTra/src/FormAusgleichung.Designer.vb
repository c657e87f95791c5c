Partial Class FormAusgleichung
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. 
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBoxDaten = New System.Windows.Forms.GroupBox
        Me.RichTextBoxOrientierungen = New System.Windows.Forms.RichTextBox
        Me.RichTextBoxBeobachtungen = New System.Windows.Forms.RichTextBox
        Me.RichTextBoxKoordinaten = New System.Windows.Forms.RichTextBox
        Me.ButtonOrientierungen = New System.Windows.Forms.Button
        Me.ButtonBeobachtungen = New System.Windows.Forms.Button
        Me.ButtonKoordinaten = New System.Windows.Forms.Button
        Me.GroupBoxNetz = New System.Windows.Forms.GroupBox
        Me.TextBoxRefraktion = New System.Windows.Forms.TextBox
        Me.LabelRefraktion = New System.Windows.Forms.Label
        Me.TextBoxGewichtseinheit = New System.Windows.Forms.TextBox
        Me.LabelGewichtseinheit = New System.Windows.Forms.Label
        Me.ComboBoxNetzart = New System.Windows.Forms.ComboBox
        Me.LabelNetzart = New System.Windows.Forms.Label
        Me.GroupBoxFaktoren = New System.Windows.Forms.GroupBox
        Me.TextBoxVarianzfaktor = New System.Windows.Forms.TextBox
        Me.LabelVarianzfaktor = New System.Windows.Forms.Label
        Me.ComboBoxWinkel = New System.Windows.Forms.ComboBox
        Me.LabelWinkel = New System.Windows.Forms.Label
        Me.ComboBoxMetrik = New System.Windows.Forms.ComboBox
        Me.LabelMetrik = New System.Windows.Forms.Label
        Me.GroupBoxAbbruch = New System.Windows.Forms.GroupBox
        Me.TextBoxIterationen = New System.Windows.Forms.TextBox
        Me.LabelIterationen = New System.Windows.Forms.Label
        Me.TextBoxDeltaX = New System.Windows.Forms.TextBox
        Me.LabelDeltaX = New System.Windows.Forms.Label
        Me.GroupBoxGewichtung = New System.Windows.Forms.GroupBox
        Me.TextBoxRegeFaktor = New System.Windows.Forms.TextBox
        Me.LabelRegeFaktor = New System.Windows.Forms.Label
        Me.CheckBoxRegewichtung = New System.Windows.Forms.CheckBox
        Me.GroupBoxBerechnung = New System.Windows.Forms.GroupBox
        Me.CheckBoxUebernehmen = New System.Windows.Forms.CheckBox
        Me.RichTextBoxStatus = New System.Windows.Forms.RichTextBox
        Me.ButtonExit = New System.Windows.Forms.Button
        Me.ButtonStart = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.TabControlErfassung = New System.Windows.Forms.TabControl
        Me.TabPageKoordinaten = New System.Windows.Forms.TabPage
        Me.LabelKoordCounter = New System.Windows.Forms.Label
        Me.ButtonPickPoint = New System.Windows.Forms.Button
        Me.ButtonKoordLoeschen = New System.Windows.Forms.Button
        Me.ButtonKoordSpeichern = New System.Windows.Forms.Button
        Me.ButtonKoordReset = New System.Windows.Forms.Button
        Me.DataGridViewKoord = New System.Windows.Forms.DataGridView
        Me.ButtonKoordUebernehmen = New System.Windows.Forms.Button
        Me.LabelKoordStatus = New System.Windows.Forms.Label
        Me.LabelH = New System.Windows.Forms.Label
        Me.LabelY = New System.Windows.Forms.Label
        Me.LabelX = New System.Windows.Forms.Label
        Me.LabelKoordNummer = New System.Windows.Forms.Label
        Me.ComboBoxKoordStatus = New System.Windows.Forms.ComboBox
        Me.TextBoxH = New System.Windows.Forms.TextBox
        Me.TextBoxY = New System.Windows.Forms.TextBox
        Me.TextBoxX = New System.Windows.Forms.TextBox
        Me.TextBoxKoordNummer = New System.Windows.Forms.TextBox
        Me.TabPageBeobachtungen = New System.Windows.Forms.TabPage
        Me.LabelBeobCounter = New System.Windows.Forms.Label
        Me.ButtonBeobLoeschen = New System.Windows.Forms.Button
        Me.ButtonBeobSpeichern = New System.Windows.Forms.Button
        Me.ButtonBeobReset = New System.Windows.Forms.Button
        Me.DataGridViewBeob = New System.Windows.Forms.DataGridView
        Me.ColBeobTyp = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColBeobIn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColBeobVon = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColBeobNach = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColWert = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColSigmaOrWert2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ButtonBeobUebernehmen = New System.Windows.Forms.Button
        Me.LabelBeobSigmaOrWert2 = New System.Windows.Forms.Label
        Me.LabelBeobSigmaOrWert1 = New System.Windows.Forms.Label
        Me.LabelBeobNach = New System.Windows.Forms.Label
        Me.LabelBeobVon = New System.Windows.Forms.Label
        Me.LabelBeobIn = New System.Windows.Forms.Label
        Me.LabelBeobTyp = New System.Windows.Forms.Label
        Me.TextBoxBeobSigmaOrWert2 = New System.Windows.Forms.TextBox
        Me.TextBoxBeobSigmaOrWert1 = New System.Windows.Forms.TextBox
        Me.TextBoxBeobNach = New System.Windows.Forms.TextBox
        Me.TextBoxBeobVon = New System.Windows.Forms.TextBox
        Me.TextBoxBeobIn = New System.Windows.Forms.TextBox
        Me.ComboBoxBeobTyp = New System.Windows.Forms.ComboBox
        Me.TabPageOrientierungen = New System.Windows.Forms.TabPage
        Me.LabelOrientCounter = New System.Windows.Forms.Label
        Me.ButtonOrientLoeschen = New System.Windows.Forms.Button
        Me.ButtonOrientSpeichern = New System.Windows.Forms.Button
        Me.ButtonOrientReset = New System.Windows.Forms.Button
        Me.DataGridViewOrient = New System.Windows.Forms.DataGridView
        Me.ColONummer = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColOOrientUnbekannte = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ButtonOrientUebernehmen = New System.Windows.Forms.Button
        Me.LabelOrientUnbekannt = New System.Windows.Forms.Label
        Me.LabelOrientNummer = New System.Windows.Forms.Label
        Me.TextBoxOrientUnbekannte = New System.Windows.Forms.TextBox
        Me.TextBoxOrientNummer = New System.Windows.Forms.TextBox
        Me.ColKNummer = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColX = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColY = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColH = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColStatus = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GroupBoxDaten.SuspendLayout()
        Me.GroupBoxNetz.SuspendLayout()
        Me.GroupBoxFaktoren.SuspendLayout()
        Me.GroupBoxAbbruch.SuspendLayout()
        Me.GroupBoxGewichtung.SuspendLayout()
        Me.GroupBoxBerechnung.SuspendLayout()
        Me.TabControlErfassung.SuspendLayout()
        Me.TabPageKoordinaten.SuspendLayout()
        CType(Me.DataGridViewKoord, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageBeobachtungen.SuspendLayout()
        CType(Me.DataGridViewBeob, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageOrientierungen.SuspendLayout()
        CType(Me.DataGridViewOrient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBoxDaten
        '
        Me.GroupBoxDaten.Controls.Add(Me.RichTextBoxOrientierungen)
        Me.GroupBoxDaten.Controls.Add(Me.RichTextBoxBeobachtungen)
        Me.GroupBoxDaten.Controls.Add(Me.RichTextBoxKoordinaten)
        Me.GroupBoxDaten.Controls.Add(Me.ButtonOrientierungen)
        Me.GroupBoxDaten.Controls.Add(Me.ButtonBeobachtungen)
        Me.GroupBoxDaten.Controls.Add(Me.ButtonKoordinaten)
        Me.GroupBoxDaten.Location = New System.Drawing.Point(16, 16)
        Me.GroupBoxDaten.Name = "GroupBoxDaten"
        Me.GroupBoxDaten.Size = New System.Drawing.Size(229, 349)
        Me.GroupBoxDaten.TabIndex = 0
        Me.GroupBoxDaten.TabStop = False
        Me.GroupBoxDaten.Text = "Datenpfad und Eingabedateien"
        '
        'RichTextBoxOrientierungen
        '
        Me.RichTextBoxOrientierungen.Location = New System.Drawing.Point(15, 268)
        Me.RichTextBoxOrientierungen.Name = "RichTextBoxOrientierungen"
        Me.RichTextBoxOrientierungen.Size = New System.Drawing.Size(194, 59)
        Me.RichTextBoxOrientierungen.TabIndex = 5
        Me.RichTextBoxOrientierungen.Text = "-"
        '
        'RichTextBoxBeobachtungen
        '
        Me.RichTextBoxBeobachtungen.Location = New System.Drawing.Point(15, 163)
        Me.RichTextBoxBeobachtungen.Name = "RichTextBoxBeobachtungen"
        Me.RichTextBoxBeobachtungen.Size = New System.Drawing.Size(194, 59)
        Me.RichTextBoxBeobachtungen.TabIndex = 3
        Me.RichTextBoxBeobachtungen.Text = "-"
        '
        'RichTextBoxKoordinaten
        '
        Me.RichTextBoxKoordinaten.Location = New System.Drawing.Point(15, 56)
        Me.RichTextBoxKoordinaten.Name = "RichTextBoxKoordinaten"
        Me.RichTextBoxKoordinaten.Size = New System.Drawing.Size(194, 59)
        Me.RichTextBoxKoordinaten.TabIndex = 1
        Me.RichTextBoxKoordinaten.Text = "-"
        '
        'ButtonOrientierungen
        '
        Me.ButtonOrientierungen.Location = New System.Drawing.Point(15, 235)
        Me.ButtonOrientierungen.Name = "ButtonOrientierungen"
        Me.ButtonOrientierungen.Size = New System.Drawing.Size(137, 27)
        Me.ButtonOrientierungen.TabIndex = 4
        Me.ButtonOrientierungen.Text = "Orientierungs-Datei"
        Me.ButtonOrientierungen.UseVisualStyleBackColor = True
        '
        'ButtonBeobachtungen
        '
        Me.ButtonBeobachtungen.Location = New System.Drawing.Point(15, 130)
        Me.ButtonBeobachtungen.Name = "ButtonBeobachtungen"
        Me.ButtonBeobachtungen.Size = New System.Drawing.Size(137, 27)
        Me.ButtonBeobachtungen.TabIndex = 2
        Me.ButtonBeobachtungen.Text = "Beobachtungs-Datei"
        Me.ButtonBeobachtungen.UseVisualStyleBackColor = True
        '
        'ButtonKoordinaten
        '
        Me.ButtonKoordinaten.Location = New System.Drawing.Point(15, 23)
        Me.ButtonKoordinaten.Name = "ButtonKoordinaten"
        Me.ButtonKoordinaten.Size = New System.Drawing.Size(137, 27)
        Me.ButtonKoordinaten.TabIndex = 0
        Me.ButtonKoordinaten.Text = "Koordinaten-Datei"
        Me.ButtonKoordinaten.UseVisualStyleBackColor = True
        '
        'GroupBoxNetz
        '
        Me.GroupBoxNetz.Controls.Add(Me.TextBoxRefraktion)
        Me.GroupBoxNetz.Controls.Add(Me.LabelRefraktion)
        Me.GroupBoxNetz.Controls.Add(Me.TextBoxGewichtseinheit)
        Me.GroupBoxNetz.Controls.Add(Me.LabelGewichtseinheit)
        Me.GroupBoxNetz.Controls.Add(Me.ComboBoxNetzart)
        Me.GroupBoxNetz.Controls.Add(Me.LabelNetzart)
        Me.GroupBoxNetz.Location = New System.Drawing.Point(261, 16)
        Me.GroupBoxNetz.Name = "GroupBoxNetz"
        Me.GroupBoxNetz.Size = New System.Drawing.Size(229, 168)
        Me.GroupBoxNetz.TabIndex = 1
        Me.GroupBoxNetz.TabStop = False
        Me.GroupBoxNetz.Text = "Netzart und A priori"
        '
        'TextBoxRefraktion
        '
        Me.TextBoxRefraktion.Location = New System.Drawing.Point(156, 116)
        Me.TextBoxRefraktion.Name = "TextBoxRefraktion"
        Me.TextBoxRefraktion.Size = New System.Drawing.Size(51, 20)
        Me.TextBoxRefraktion.TabIndex = 5
        Me.TextBoxRefraktion.Text = "0,13"
        '
        'LabelRefraktion
        '
        Me.LabelRefraktion.AutoSize = True
        Me.LabelRefraktion.Location = New System.Drawing.Point(16, 119)
        Me.LabelRefraktion.Name = "LabelRefraktion"
        Me.LabelRefraktion.Size = New System.Drawing.Size(124, 13)
        Me.LabelRefraktion.TabIndex = 4
        Me.LabelRefraktion.Text = "Refraktionskoeff / tr. Zd."
        '
        'TextBoxGewichtseinheit
        '
        Me.TextBoxGewichtseinheit.Location = New System.Drawing.Point(156, 70)
        Me.TextBoxGewichtseinheit.Name = "TextBoxGewichtseinheit"
        Me.TextBoxGewichtseinheit.Size = New System.Drawing.Size(51, 20)
        Me.TextBoxGewichtseinheit.TabIndex = 3
        Me.TextBoxGewichtseinheit.Text = "1000,0"
        '
        'LabelGewichtseinheit
        '
        Me.LabelGewichtseinheit.AutoSize = True
        Me.LabelGewichtseinheit.Location = New System.Drawing.Point(16, 73)
        Me.LabelGewichtseinheit.Name = "LabelGewichtseinheit"
        Me.LabelGewichtseinheit.Size = New System.Drawing.Size(127, 13)
        Me.LabelGewichtseinheit.TabIndex = 2
        Me.LabelGewichtseinheit.Text = "Gewichtseinheit / niv. dH"
        '
        'ComboBoxNetzart
        '
        Me.ComboBoxNetzart.FormattingEnabled = True
        Me.ComboBoxNetzart.Location = New System.Drawing.Point(117, 23)
        Me.ComboBoxNetzart.Name = "ComboBoxNetzart"
        Me.ComboBoxNetzart.Size = New System.Drawing.Size(90, 21)
        Me.ComboBoxNetzart.TabIndex = 1
        Me.ComboBoxNetzart.Text = "Bitte wählen!"
        '
        'LabelNetzart
        '
        Me.LabelNetzart.AutoSize = True
        Me.LabelNetzart.Location = New System.Drawing.Point(16, 27)
        Me.LabelNetzart.Name = "LabelNetzart"
        Me.LabelNetzart.Size = New System.Drawing.Size(76, 13)
        Me.LabelNetzart.TabIndex = 0
        Me.LabelNetzart.Text = "Netzdimension"
        '
        'GroupBoxFaktoren
        '
        Me.GroupBoxFaktoren.Controls.Add(Me.TextBoxVarianzfaktor)
        Me.GroupBoxFaktoren.Controls.Add(Me.LabelVarianzfaktor)
        Me.GroupBoxFaktoren.Controls.Add(Me.ComboBoxWinkel)
        Me.GroupBoxFaktoren.Controls.Add(Me.LabelWinkel)
        Me.GroupBoxFaktoren.Controls.Add(Me.ComboBoxMetrik)
        Me.GroupBoxFaktoren.Controls.Add(Me.LabelMetrik)
        Me.GroupBoxFaktoren.Location = New System.Drawing.Point(506, 16)
        Me.GroupBoxFaktoren.Name = "GroupBoxFaktoren"
        Me.GroupBoxFaktoren.Size = New System.Drawing.Size(229, 168)
        Me.GroupBoxFaktoren.TabIndex = 2
        Me.GroupBoxFaktoren.TabStop = False
        Me.GroupBoxFaktoren.Text = "Faktoren"
        '
        'TextBoxVarianzfaktor
        '
        Me.TextBoxVarianzfaktor.Location = New System.Drawing.Point(142, 116)
        Me.TextBoxVarianzfaktor.Name = "TextBoxVarianzfaktor"
        Me.TextBoxVarianzfaktor.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxVarianzfaktor.TabIndex = 5
        Me.TextBoxVarianzfaktor.Text = "1,0"
        '
        'LabelVarianzfaktor
        '
        Me.LabelVarianzfaktor.AutoSize = True
        Me.LabelVarianzfaktor.Location = New System.Drawing.Point(16, 119)
        Me.LabelVarianzfaktor.Name = "LabelVarianzfaktor"
        Me.LabelVarianzfaktor.Size = New System.Drawing.Size(103, 13)
        Me.LabelVarianzfaktor.TabIndex = 4
        Me.LabelVarianzfaktor.Text = "Varianzfaktor a priori"
        '
        'ComboBoxWinkel
        '
        Me.ComboBoxWinkel.FormattingEnabled = True
        Me.ComboBoxWinkel.Location = New System.Drawing.Point(142, 70)
        Me.ComboBoxWinkel.Name = "ComboBoxWinkel"
        Me.ComboBoxWinkel.Size = New System.Drawing.Size(60, 21)
        Me.ComboBoxWinkel.TabIndex = 3
        '
        'LabelWinkel
        '
        Me.LabelWinkel.AutoSize = True
        Me.LabelWinkel.Location = New System.Drawing.Point(16, 73)
        Me.LabelWinkel.Name = "LabelWinkel"
        Me.LabelWinkel.Size = New System.Drawing.Size(40, 13)
        Me.LabelWinkel.TabIndex = 2
        Me.LabelWinkel.Text = "Winkel"
        '
        'ComboBoxMetrik
        '
        Me.ComboBoxMetrik.FormattingEnabled = True
        Me.ComboBoxMetrik.Location = New System.Drawing.Point(142, 24)
        Me.ComboBoxMetrik.Name = "ComboBoxMetrik"
        Me.ComboBoxMetrik.Size = New System.Drawing.Size(60, 21)
        Me.ComboBoxMetrik.TabIndex = 1
        '
        'LabelMetrik
        '
        Me.LabelMetrik.AutoSize = True
        Me.LabelMetrik.Location = New System.Drawing.Point(16, 27)
        Me.LabelMetrik.Name = "LabelMetrik"
        Me.LabelMetrik.Size = New System.Drawing.Size(84, 13)
        Me.LabelMetrik.TabIndex = 0
        Me.LabelMetrik.Text = "metrische Größe"
        '
        'GroupBoxAbbruch
        '
        Me.GroupBoxAbbruch.Controls.Add(Me.TextBoxIterationen)
        Me.GroupBoxAbbruch.Controls.Add(Me.LabelIterationen)
        Me.GroupBoxAbbruch.Controls.Add(Me.TextBoxDeltaX)
        Me.GroupBoxAbbruch.Controls.Add(Me.LabelDeltaX)
        Me.GroupBoxAbbruch.Location = New System.Drawing.Point(261, 190)
        Me.GroupBoxAbbruch.Name = "GroupBoxAbbruch"
        Me.GroupBoxAbbruch.Size = New System.Drawing.Size(229, 82)
        Me.GroupBoxAbbruch.TabIndex = 3
        Me.GroupBoxAbbruch.TabStop = False
        Me.GroupBoxAbbruch.Text = "Abbruchbedingung"
        '
        'TextBoxIterationen
        '
        Me.TextBoxIterationen.Location = New System.Drawing.Point(175, 51)
        Me.TextBoxIterationen.Name = "TextBoxIterationen"
        Me.TextBoxIterationen.Size = New System.Drawing.Size(34, 20)
        Me.TextBoxIterationen.TabIndex = 3
        Me.TextBoxIterationen.Text = "1"
        '
        'LabelIterationen
        '
        Me.LabelIterationen.AutoSize = True
        Me.LabelIterationen.Location = New System.Drawing.Point(15, 54)
        Me.LabelIterationen.Name = "LabelIterationen"
        Me.LabelIterationen.Size = New System.Drawing.Size(138, 13)
        Me.LabelIterationen.TabIndex = 2
        Me.LabelIterationen.Text = "maximale Anzahl Iterationen"
        '
        'TextBoxDeltaX
        '
        Me.TextBoxDeltaX.Location = New System.Drawing.Point(152, 22)
        Me.TextBoxDeltaX.Name = "TextBoxDeltaX"
        Me.TextBoxDeltaX.Size = New System.Drawing.Size(57, 20)
        Me.TextBoxDeltaX.TabIndex = 1
        Me.TextBoxDeltaX.Text = "0,01"
        '
        'LabelDeltaX
        '
        Me.LabelDeltaX.AutoSize = True
        Me.LabelDeltaX.Location = New System.Drawing.Point(15, 25)
        Me.LabelDeltaX.Name = "LabelDeltaX"
        Me.LabelDeltaX.Size = New System.Drawing.Size(89, 13)
        Me.LabelDeltaX.TabIndex = 0
        Me.LabelDeltaX.Text = "Änderung Delta x"
        '
        'GroupBoxGewichtung
        '
        Me.GroupBoxGewichtung.Controls.Add(Me.TextBoxRegeFaktor)
        Me.GroupBoxGewichtung.Controls.Add(Me.LabelRegeFaktor)
        Me.GroupBoxGewichtung.Controls.Add(Me.CheckBoxRegewichtung)
        Me.GroupBoxGewichtung.Location = New System.Drawing.Point(261, 283)
        Me.GroupBoxGewichtung.Name = "GroupBoxGewichtung"
        Me.GroupBoxGewichtung.Size = New System.Drawing.Size(229, 82)
        Me.GroupBoxGewichtung.TabIndex = 4
        Me.GroupBoxGewichtung.TabStop = False
        Me.GroupBoxGewichtung.Text = "Re-Gewichtung"
        '
        'TextBoxRegeFaktor
        '
        Me.TextBoxRegeFaktor.Location = New System.Drawing.Point(156, 51)
        Me.TextBoxRegeFaktor.Name = "TextBoxRegeFaktor"
        Me.TextBoxRegeFaktor.Size = New System.Drawing.Size(51, 20)
        Me.TextBoxRegeFaktor.TabIndex = 2
        Me.TextBoxRegeFaktor.Text = "2,0"
        '
        'LabelRegeFaktor
        '
        Me.LabelRegeFaktor.AutoSize = True
        Me.LabelRegeFaktor.Location = New System.Drawing.Point(16, 54)
        Me.LabelRegeFaktor.Name = "LabelRegeFaktor"
        Me.LabelRegeFaktor.Size = New System.Drawing.Size(119, 13)
        Me.LabelRegeFaktor.TabIndex = 1
        Me.LabelRegeFaktor.Text = "Re-Gewichtungs-Faktor"
        '
        'CheckBoxRegewichtung
        '
        Me.CheckBoxRegewichtung.AutoSize = True
        Me.CheckBoxRegewichtung.Location = New System.Drawing.Point(19, 24)
        Me.CheckBoxRegewichtung.Name = "CheckBoxRegewichtung"
        Me.CheckBoxRegewichtung.Size = New System.Drawing.Size(100, 17)
        Me.CheckBoxRegewichtung.TabIndex = 0
        Me.CheckBoxRegewichtung.Text = "Re-Gewichtung"
        Me.CheckBoxRegewichtung.UseVisualStyleBackColor = True
        '
        'GroupBoxBerechnung
        '
        Me.GroupBoxBerechnung.Controls.Add(Me.CheckBoxUebernehmen)
        Me.GroupBoxBerechnung.Controls.Add(Me.RichTextBoxStatus)
        Me.GroupBoxBerechnung.Controls.Add(Me.ButtonExit)
        Me.GroupBoxBerechnung.Controls.Add(Me.ButtonStart)
        Me.GroupBoxBerechnung.Location = New System.Drawing.Point(506, 190)
        Me.GroupBoxBerechnung.Name = "GroupBoxBerechnung"
        Me.GroupBoxBerechnung.Size = New System.Drawing.Size(229, 175)
        Me.GroupBoxBerechnung.TabIndex = 5
        Me.GroupBoxBerechnung.TabStop = False
        Me.GroupBoxBerechnung.Text = "Berechnung"
        '
        'CheckBoxUebernehmen
        '
        Me.CheckBoxUebernehmen.AutoSize = True
        Me.CheckBoxUebernehmen.Location = New System.Drawing.Point(19, 28)
        Me.CheckBoxUebernehmen.Name = "CheckBoxUebernehmen"
        Me.CheckBoxUebernehmen.Size = New System.Drawing.Size(208, 17)
        Me.CheckBoxUebernehmen.TabIndex = 0
        Me.CheckBoxUebernehmen.Text = "Neupunkte in JalreTra übernehmen"
        Me.CheckBoxUebernehmen.UseVisualStyleBackColor = True
        '
        'RichTextBoxStatus
        '
        Me.RichTextBoxStatus.Location = New System.Drawing.Point(19, 105)
        Me.RichTextBoxStatus.Name = "RichTextBoxStatus"
        Me.RichTextBoxStatus.Size = New System.Drawing.Size(194, 59)
        Me.RichTextBoxStatus.TabIndex = 3
        Me.RichTextBoxStatus.Text = ""
        '
        'ButtonExit
        '
        Me.ButtonExit.Location = New System.Drawing.Point(142, 61)
        Me.ButtonExit.Name = "ButtonExit"
        Me.ButtonExit.Size = New System.Drawing.Size(71, 26)
        Me.ButtonExit.TabIndex = 2
        Me.ButtonExit.Text = "Exit"
        Me.ButtonExit.UseVisualStyleBackColor = True
        '
        'ButtonStart
        '
        Me.ButtonStart.Location = New System.Drawing.Point(19, 61)
        Me.ButtonStart.Name = "ButtonStart"
        Me.ButtonStart.Size = New System.Drawing.Size(94, 26)
        Me.ButtonStart.TabIndex = 1
        Me.ButtonStart.Text = "Start"
        Me.ButtonStart.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TabControlErfassung
        '
        Me.TabControlErfassung.Controls.Add(Me.TabPageKoordinaten)
        Me.TabControlErfassung.Controls.Add(Me.TabPageBeobachtungen)
        Me.TabControlErfassung.Controls.Add(Me.TabPageOrientierungen)
        Me.TabControlErfassung.Location = New System.Drawing.Point(16, 376)
        Me.TabControlErfassung.Name = "TabControlErfassung"
        Me.TabControlErfassung.SelectedIndex = 0
        Me.TabControlErfassung.Size = New System.Drawing.Size(721, 192)
        Me.TabControlErfassung.TabIndex = 6
        '
        'TabPageKoordinaten
        '
        Me.TabPageKoordinaten.Controls.Add(Me.LabelKoordCounter)
        Me.TabPageKoordinaten.Controls.Add(Me.ButtonPickPoint)
        Me.TabPageKoordinaten.Controls.Add(Me.ButtonKoordLoeschen)
        Me.TabPageKoordinaten.Controls.Add(Me.ButtonKoordSpeichern)
        Me.TabPageKoordinaten.Controls.Add(Me.ButtonKoordReset)
        Me.TabPageKoordinaten.Controls.Add(Me.DataGridViewKoord)
        Me.TabPageKoordinaten.Controls.Add(Me.ButtonKoordUebernehmen)
        Me.TabPageKoordinaten.Controls.Add(Me.LabelKoordStatus)
        Me.TabPageKoordinaten.Controls.Add(Me.LabelH)
        Me.TabPageKoordinaten.Controls.Add(Me.LabelY)
        Me.TabPageKoordinaten.Controls.Add(Me.LabelX)
        Me.TabPageKoordinaten.Controls.Add(Me.LabelKoordNummer)
        Me.TabPageKoordinaten.Controls.Add(Me.ComboBoxKoordStatus)
        Me.TabPageKoordinaten.Controls.Add(Me.TextBoxH)
        Me.TabPageKoordinaten.Controls.Add(Me.TextBoxY)
        Me.TabPageKoordinaten.Controls.Add(Me.TextBoxX)
        Me.TabPageKoordinaten.Controls.Add(Me.TextBoxKoordNummer)
        Me.TabPageKoordinaten.Location = New System.Drawing.Point(4, 22)
        Me.TabPageKoordinaten.Name = "TabPageKoordinaten"
        Me.TabPageKoordinaten.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageKoordinaten.Size = New System.Drawing.Size(713, 166)
        Me.TabPageKoordinaten.TabIndex = 0
        Me.TabPageKoordinaten.Text = "Koordinaten"
        Me.TabPageKoordinaten.UseVisualStyleBackColor = True
        '
        'LabelKoordCounter
        '
        Me.LabelKoordCounter.AutoSize = True
        Me.LabelKoordCounter.Location = New System.Drawing.Point(600, 7)
        Me.LabelKoordCounter.Name = "LabelKoordCounter"
        Me.LabelKoordCounter.Size = New System.Drawing.Size(39, 13)
        Me.LabelKoordCounter.TabIndex = 16
        Me.LabelKoordCounter.Text = "Anzahl"
        '
        'ButtonPickPoint
        '
        Me.ButtonPickPoint.Location = New System.Drawing.Point(80, 3)
        Me.ButtonPickPoint.Name = "ButtonPickPoint"
        Me.ButtonPickPoint.Size = New System.Drawing.Size(48, 21)
        Me.ButtonPickPoint.TabIndex = 15
        Me.ButtonPickPoint.Text = "Pick"
        Me.ButtonPickPoint.UseVisualStyleBackColor = True
        '
        'ButtonKoordLoeschen
        '
        Me.ButtonKoordLoeschen.Location = New System.Drawing.Point(601, 96)
        Me.ButtonKoordLoeschen.Name = "ButtonKoordLoeschen"
        Me.ButtonKoordLoeschen.Size = New System.Drawing.Size(87, 25)
        Me.ButtonKoordLoeschen.TabIndex = 14
        Me.ButtonKoordLoeschen.Text = "Delete"
        Me.ButtonKoordLoeschen.UseVisualStyleBackColor = True
        '
        'ButtonKoordSpeichern
        '
        Me.ButtonKoordSpeichern.Location = New System.Drawing.Point(601, 127)
        Me.ButtonKoordSpeichern.Name = "ButtonKoordSpeichern"
        Me.ButtonKoordSpeichern.Size = New System.Drawing.Size(87, 28)
        Me.ButtonKoordSpeichern.TabIndex = 13
        Me.ButtonKoordSpeichern.Text = "Speichern"
        Me.ButtonKoordSpeichern.UseVisualStyleBackColor = True
        '
        'ButtonKoordReset
        '
        Me.ButtonKoordReset.Location = New System.Drawing.Point(601, 62)
        Me.ButtonKoordReset.Name = "ButtonKoordReset"
        Me.ButtonKoordReset.Size = New System.Drawing.Size(87, 28)
        Me.ButtonKoordReset.TabIndex = 12
        Me.ButtonKoordReset.Text = "Reset"
        Me.ButtonKoordReset.UseVisualStyleBackColor = True
        '
        'DataGridViewKoord
        '
        Me.DataGridViewKoord.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewKoord.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColKNummer, Me.ColX, Me.ColY, Me.ColH, Me.ColStatus})
        Me.DataGridViewKoord.Location = New System.Drawing.Point(20, 62)
        Me.DataGridViewKoord.Name = "DataGridViewKoord"
        Me.DataGridViewKoord.Size = New System.Drawing.Size(566, 93)
        Me.DataGridViewKoord.TabIndex = 11
        '
        'ButtonKoordUebernehmen
        '
        Me.ButtonKoordUebernehmen.Location = New System.Drawing.Point(601, 27)
        Me.ButtonKoordUebernehmen.Name = "ButtonKoordUebernehmen"
        Me.ButtonKoordUebernehmen.Size = New System.Drawing.Size(87, 28)
        Me.ButtonKoordUebernehmen.TabIndex = 10
        Me.ButtonKoordUebernehmen.Text = "Übernehmen"
        Me.ButtonKoordUebernehmen.UseVisualStyleBackColor = True
        '
        'LabelKoordStatus
        '
        Me.LabelKoordStatus.AutoSize = True
        Me.LabelKoordStatus.Location = New System.Drawing.Point(462, 7)
        Me.LabelKoordStatus.Name = "LabelKoordStatus"
        Me.LabelKoordStatus.Size = New System.Drawing.Size(37, 13)
        Me.LabelKoordStatus.TabIndex = 9
        Me.LabelKoordStatus.Text = "Status"
        '
        'LabelH
        '
        Me.LabelH.AutoSize = True
        Me.LabelH.Location = New System.Drawing.Point(350, 7)
        Me.LabelH.Name = "LabelH"
        Me.LabelH.Size = New System.Drawing.Size(33, 13)
        Me.LabelH.TabIndex = 8
        Me.LabelH.Text = "Höhe"
        '
        'LabelY
        '
        Me.LabelY.AutoSize = True
        Me.LabelY.Location = New System.Drawing.Point(238, 7)
        Me.LabelY.Name = "LabelY"
        Me.LabelY.Size = New System.Drawing.Size(49, 13)
        Me.LabelY.TabIndex = 7
        Me.LabelY.Text = "Y (Hoch)"
        '
        'LabelX
        '
        Me.LabelX.AutoSize = True
        Me.LabelX.Location = New System.Drawing.Point(127, 7)
        Me.LabelX.Name = "LabelX"
        Me.LabelX.Size = New System.Drawing.Size(57, 13)
        Me.LabelX.TabIndex = 6
        Me.LabelX.Text = "X (Rechts)"
        '
        'LabelKoordNummer
        '
        Me.LabelKoordNummer.AutoSize = True
        Me.LabelKoordNummer.Location = New System.Drawing.Point(17, 7)
        Me.LabelKoordNummer.Name = "LabelKoordNummer"
        Me.LabelKoordNummer.Size = New System.Drawing.Size(46, 13)
        Me.LabelKoordNummer.TabIndex = 5
        Me.LabelKoordNummer.Text = "Nummer"
        '
        'ComboBoxKoordStatus
        '
        Me.ComboBoxKoordStatus.FormattingEnabled = True
        Me.ComboBoxKoordStatus.Location = New System.Drawing.Point(465, 27)
        Me.ComboBoxKoordStatus.Name = "ComboBoxKoordStatus"
        Me.ComboBoxKoordStatus.Size = New System.Drawing.Size(110, 21)
        Me.ComboBoxKoordStatus.TabIndex = 4
        Me.ComboBoxKoordStatus.Text = "Bitte wählen!"
        '
        'TextBoxH
        '
        Me.TextBoxH.Location = New System.Drawing.Point(353, 27)
        Me.TextBoxH.Name = "TextBoxH"
        Me.TextBoxH.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxH.TabIndex = 3
        '
        'TextBoxY
        '
        Me.TextBoxY.Location = New System.Drawing.Point(241, 27)
        Me.TextBoxY.Name = "TextBoxY"
        Me.TextBoxY.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxY.TabIndex = 2
        '
        'TextBoxX
        '
        Me.TextBoxX.Location = New System.Drawing.Point(130, 27)
        Me.TextBoxX.Name = "TextBoxX"
        Me.TextBoxX.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxX.TabIndex = 1
        '
        'TextBoxKoordNummer
        '
        Me.TextBoxKoordNummer.Location = New System.Drawing.Point(20, 27)
        Me.TextBoxKoordNummer.Name = "TextBoxKoordNummer"
        Me.TextBoxKoordNummer.Size = New System.Drawing.Size(87, 20)
        Me.TextBoxKoordNummer.TabIndex = 0
        '
        'TabPageBeobachtungen
        '
        Me.TabPageBeobachtungen.Controls.Add(Me.LabelBeobCounter)
        Me.TabPageBeobachtungen.Controls.Add(Me.ButtonBeobLoeschen)
        Me.TabPageBeobachtungen.Controls.Add(Me.ButtonBeobSpeichern)
        Me.TabPageBeobachtungen.Controls.Add(Me.ButtonBeobReset)
        Me.TabPageBeobachtungen.Controls.Add(Me.DataGridViewBeob)
        Me.TabPageBeobachtungen.Controls.Add(Me.ButtonBeobUebernehmen)
        Me.TabPageBeobachtungen.Controls.Add(Me.LabelBeobSigmaOrWert2)
        Me.TabPageBeobachtungen.Controls.Add(Me.LabelBeobSigmaOrWert1)
        Me.TabPageBeobachtungen.Controls.Add(Me.LabelBeobNach)
        Me.TabPageBeobachtungen.Controls.Add(Me.LabelBeobVon)
        Me.TabPageBeobachtungen.Controls.Add(Me.LabelBeobIn)
        Me.TabPageBeobachtungen.Controls.Add(Me.LabelBeobTyp)
        Me.TabPageBeobachtungen.Controls.Add(Me.TextBoxBeobSigmaOrWert2)
        Me.TabPageBeobachtungen.Controls.Add(Me.TextBoxBeobSigmaOrWert1)
        Me.TabPageBeobachtungen.Controls.Add(Me.TextBoxBeobNach)
        Me.TabPageBeobachtungen.Controls.Add(Me.TextBoxBeobVon)
        Me.TabPageBeobachtungen.Controls.Add(Me.TextBoxBeobIn)
        Me.TabPageBeobachtungen.Controls.Add(Me.ComboBoxBeobTyp)
        Me.TabPageBeobachtungen.Location = New System.Drawing.Point(4, 22)
        Me.TabPageBeobachtungen.Name = "TabPageBeobachtungen"
        Me.TabPageBeobachtungen.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageBeobachtungen.Size = New System.Drawing.Size(713, 166)
        Me.TabPageBeobachtungen.TabIndex = 1
        Me.TabPageBeobachtungen.Text = "Beobachtungen"
        Me.TabPageBeobachtungen.UseVisualStyleBackColor = True
        '
        'LabelBeobCounter
        '
        Me.LabelBeobCounter.AutoSize = True
        Me.LabelBeobCounter.Location = New System.Drawing.Point(619, 7)
        Me.LabelBeobCounter.Name = "LabelBeobCounter"
        Me.LabelBeobCounter.Size = New System.Drawing.Size(39, 13)
        Me.LabelBeobCounter.TabIndex = 17
        Me.LabelBeobCounter.Text = "Anzahl"
        '
        'ButtonBeobLoeschen
        '
        Me.ButtonBeobLoeschen.Location = New System.Drawing.Point(620, 96)
        Me.ButtonBeobLoeschen.Name = "ButtonBeobLoeschen"
        Me.ButtonBeobLoeschen.Size = New System.Drawing.Size(87, 25)
        Me.ButtonBeobLoeschen.TabIndex = 16
        Me.ButtonBeobLoeschen.Text = "Löschen"
        Me.ButtonBeobLoeschen.UseVisualStyleBackColor = True
        '
        'ButtonBeobSpeichern
        '
        Me.ButtonBeobSpeichern.Location = New System.Drawing.Point(620, 127)
        Me.ButtonBeobSpeichern.Name = "ButtonBeobSpeichern"
        Me.ButtonBeobSpeichern.Size = New System.Drawing.Size(87, 28)
        Me.ButtonBeobSpeichern.TabIndex = 15
        Me.ButtonBeobSpeichern.Text = "Speichern"
        Me.ButtonBeobSpeichern.UseVisualStyleBackColor = True
        '
        'ButtonBeobReset
        '
        Me.ButtonBeobReset.Location = New System.Drawing.Point(620, 62)
        Me.ButtonBeobReset.Name = "ButtonBeobReset"
        Me.ButtonBeobReset.Size = New System.Drawing.Size(87, 28)
        Me.ButtonBeobReset.TabIndex = 14
        Me.ButtonBeobReset.Text = "Reset"
        Me.ButtonBeobReset.UseVisualStyleBackColor = True
        '
        'DataGridViewBeob
        '
        Me.DataGridViewBeob.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewBeob.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColBeobTyp, Me.ColBeobIn, Me.ColBeobVon, Me.ColBeobNach, Me.ColWert, Me.ColSigmaOrWert2})
        Me.DataGridViewBeob.Location = New System.Drawing.Point(20, 62)
        Me.DataGridViewBeob.Name = "DataGridViewBeob"
        Me.DataGridViewBeob.Size = New System.Drawing.Size(596, 93)
        Me.DataGridViewBeob.TabIndex = 13
        '
        'ColBeobTyp
        '
        Me.ColBeobTyp.HeaderText = "Beob.typ"
        Me.ColBeobTyp.Name = "ColBeobTyp"
        Me.ColBeobTyp.Width = 52
        '
        'ColBeobIn
        '
        Me.ColBeobIn.HeaderText = "Nummer in"
        Me.ColBeobIn.Name = "ColBeobIn"
        Me.ColBeobIn.Width = 96
        '
        'ColBeobVon
        '
        Me.ColBeobVon.HeaderText = "Nummer von"
        Me.ColBeobVon.Name = "ColBeobVon"
        Me.ColBeobVon.Width = 96
        '
        'ColBeobNach
        '
        Me.ColBeobNach.HeaderText = "Nummer nach"
        Me.ColBeobNach.Name = "ColBeobNach"
        Me.ColBeobNach.Width = 96
        '
        'ColWert
        '
        Me.ColWert.HeaderText = "Sigma/Wert1"
        Me.ColWert.Name = "ColWert"
        Me.ColWert.Width = 96
        '
        'ColSigmaOrWert2
        '
        Me.ColSigmaOrWert2.HeaderText = "Sigma/Wert2"
        Me.ColSigmaOrWert2.Name = "ColSigmaOrWert2"
        Me.ColSigmaOrWert2.Width = 96
        '
        'ButtonBeobUebernehmen
        '
        Me.ButtonBeobUebernehmen.Location = New System.Drawing.Point(620, 27)
        Me.ButtonBeobUebernehmen.Name = "ButtonBeobUebernehmen"
        Me.ButtonBeobUebernehmen.Size = New System.Drawing.Size(87, 28)
        Me.ButtonBeobUebernehmen.TabIndex = 12
        Me.ButtonBeobUebernehmen.Text = "Übernehmen"
        Me.ButtonBeobUebernehmen.UseVisualStyleBackColor = True
        '
        'LabelBeobSigmaOrWert2
        '
        Me.LabelBeobSigmaOrWert2.AutoSize = True
        Me.LabelBeobSigmaOrWert2.Location = New System.Drawing.Point(529, 7)
        Me.LabelBeobSigmaOrWert2.Name = "LabelBeobSigmaOrWert2"
        Me.LabelBeobSigmaOrWert2.Size = New System.Drawing.Size(76, 13)
        Me.LabelBeobSigmaOrWert2.TabIndex = 11
        Me.LabelBeobSigmaOrWert2.Text = "SigmaOrWert2"
        '
        'LabelBeobSigmaOrWert1
        '
        Me.LabelBeobSigmaOrWert1.AutoSize = True
        Me.LabelBeobSigmaOrWert1.Location = New System.Drawing.Point(436, 7)
        Me.LabelBeobSigmaOrWert1.Name = "LabelBeobSigmaOrWert1"
        Me.LabelBeobSigmaOrWert1.Size = New System.Drawing.Size(76, 13)
        Me.LabelBeobSigmaOrWert1.TabIndex = 10
        Me.LabelBeobSigmaOrWert1.Text = "SigmaOrWert1"
        '
        'LabelBeobNach
        '
        Me.LabelBeobNach.AutoSize = True
        Me.LabelBeobNach.Location = New System.Drawing.Point(350, 7)
        Me.LabelBeobNach.Name = "LabelBeobNach"
        Me.LabelBeobNach.Size = New System.Drawing.Size(73, 13)
        Me.LabelBeobNach.TabIndex = 9
        Me.LabelBeobNach.Text = "Nummer nach"
        '
        'LabelBeobVon
        '
        Me.LabelBeobVon.AutoSize = True
        Me.LabelBeobVon.Location = New System.Drawing.Point(266, 7)
        Me.LabelBeobVon.Name = "LabelBeobVon"
        Me.LabelBeobVon.Size = New System.Drawing.Size(67, 13)
        Me.LabelBeobVon.TabIndex = 8
        Me.LabelBeobVon.Text = "Nummer von"
        '
        'LabelBeobIn
        '
        Me.LabelBeobIn.AutoSize = True
        Me.LabelBeobIn.Location = New System.Drawing.Point(178, 7)
        Me.LabelBeobIn.Name = "LabelBeobIn"
        Me.LabelBeobIn.Size = New System.Drawing.Size(57, 13)
        Me.LabelBeobIn.TabIndex = 7
        Me.LabelBeobIn.Text = "Nummer in"
        '
        'LabelBeobTyp
        '
        Me.LabelBeobTyp.AutoSize = True
        Me.LabelBeobTyp.Location = New System.Drawing.Point(17, 7)
        Me.LabelBeobTyp.Name = "LabelBeobTyp"
        Me.LabelBeobTyp.Size = New System.Drawing.Size(90, 13)
        Me.LabelBeobTyp.TabIndex = 6
        Me.LabelBeobTyp.Text = "Beobachtungstyp"
        '
        'TextBoxBeobSigmaOrWert2
        '
        Me.TextBoxBeobSigmaOrWert2.Location = New System.Drawing.Point(531, 27)
        Me.TextBoxBeobSigmaOrWert2.Name = "TextBoxBeobSigmaOrWert2"
        Me.TextBoxBeobSigmaOrWert2.Size = New System.Drawing.Size(86, 20)
        Me.TextBoxBeobSigmaOrWert2.TabIndex = 5
        '
        'TextBoxBeobSigmaOrWert1
        '
        Me.TextBoxBeobSigmaOrWert1.Location = New System.Drawing.Point(439, 27)
        Me.TextBoxBeobSigmaOrWert1.Name = "TextBoxBeobSigmaOrWert1"
        Me.TextBoxBeobSigmaOrWert1.Size = New System.Drawing.Size(86, 20)
        Me.TextBoxBeobSigmaOrWert1.TabIndex = 4
        '
        'TextBoxBeobNach
        '
        Me.TextBoxBeobNach.Location = New System.Drawing.Point(353, 27)
        Me.TextBoxBeobNach.Name = "TextBoxBeobNach"
        Me.TextBoxBeobNach.Size = New System.Drawing.Size(80, 20)
        Me.TextBoxBeobNach.TabIndex = 3
        '
        'TextBoxBeobVon
        '
        Me.TextBoxBeobVon.Location = New System.Drawing.Point(267, 27)
        Me.TextBoxBeobVon.Name = "TextBoxBeobVon"
        Me.TextBoxBeobVon.Size = New System.Drawing.Size(80, 20)
        Me.TextBoxBeobVon.TabIndex = 2
        '
        'TextBoxBeobIn
        '
        Me.TextBoxBeobIn.Location = New System.Drawing.Point(181, 27)
        Me.TextBoxBeobIn.Name = "TextBoxBeobIn"
        Me.TextBoxBeobIn.Size = New System.Drawing.Size(80, 20)
        Me.TextBoxBeobIn.TabIndex = 1
        '
        'ComboBoxBeobTyp
        '
        Me.ComboBoxBeobTyp.FormattingEnabled = True
        Me.ComboBoxBeobTyp.Location = New System.Drawing.Point(20, 27)
        Me.ComboBoxBeobTyp.Name = "ComboBoxBeobTyp"
        Me.ComboBoxBeobTyp.Size = New System.Drawing.Size(145, 21)
        Me.ComboBoxBeobTyp.TabIndex = 0
        '
        'TabPageOrientierungen
        '
        Me.TabPageOrientierungen.Controls.Add(Me.LabelOrientCounter)
        Me.TabPageOrientierungen.Controls.Add(Me.ButtonOrientLoeschen)
        Me.TabPageOrientierungen.Controls.Add(Me.ButtonOrientSpeichern)
        Me.TabPageOrientierungen.Controls.Add(Me.ButtonOrientReset)
        Me.TabPageOrientierungen.Controls.Add(Me.DataGridViewOrient)
        Me.TabPageOrientierungen.Controls.Add(Me.ButtonOrientUebernehmen)
        Me.TabPageOrientierungen.Controls.Add(Me.LabelOrientUnbekannt)
        Me.TabPageOrientierungen.Controls.Add(Me.LabelOrientNummer)
        Me.TabPageOrientierungen.Controls.Add(Me.TextBoxOrientUnbekannte)
        Me.TabPageOrientierungen.Controls.Add(Me.TextBoxOrientNummer)
        Me.TabPageOrientierungen.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOrientierungen.Name = "TabPageOrientierungen"
        Me.TabPageOrientierungen.Size = New System.Drawing.Size(713, 166)
        Me.TabPageOrientierungen.TabIndex = 2
        Me.TabPageOrientierungen.Text = "Orientierungen"
        Me.TabPageOrientierungen.UseVisualStyleBackColor = True
        '
        'LabelOrientCounter
        '
        Me.LabelOrientCounter.AutoSize = True
        Me.LabelOrientCounter.Location = New System.Drawing.Point(288, 7)
        Me.LabelOrientCounter.Name = "LabelOrientCounter"
        Me.LabelOrientCounter.Size = New System.Drawing.Size(39, 13)
        Me.LabelOrientCounter.TabIndex = 9
        Me.LabelOrientCounter.Text = "Anzahl"
        '
        'ButtonOrientLoeschen
        '
        Me.ButtonOrientLoeschen.Location = New System.Drawing.Point(289, 96)
        Me.ButtonOrientLoeschen.Name = "ButtonOrientLoeschen"
        Me.ButtonOrientLoeschen.Size = New System.Drawing.Size(87, 25)
        Me.ButtonOrientLoeschen.TabIndex = 8
        Me.ButtonOrientLoeschen.Text = "Löschen"
        Me.ButtonOrientLoeschen.UseVisualStyleBackColor = True
        '
        'ButtonOrientSpeichern
        '
        Me.ButtonOrientSpeichern.Location = New System.Drawing.Point(289, 127)
        Me.ButtonOrientSpeichern.Name = "ButtonOrientSpeichern"
        Me.ButtonOrientSpeichern.Size = New System.Drawing.Size(87, 28)
        Me.ButtonOrientSpeichern.TabIndex = 7
        Me.ButtonOrientSpeichern.Text = "Speichern"
        Me.ButtonOrientSpeichern.UseVisualStyleBackColor = True
        '
        'ButtonOrientReset
        '
        Me.ButtonOrientReset.Location = New System.Drawing.Point(289, 62)
        Me.ButtonOrientReset.Name = "ButtonOrientReset"
        Me.ButtonOrientReset.Size = New System.Drawing.Size(87, 28)
        Me.ButtonOrientReset.TabIndex = 6
        Me.ButtonOrientReset.Text = "Reset"
        Me.ButtonOrientReset.UseVisualStyleBackColor = True
        '
        'DataGridViewOrient
        '
        Me.DataGridViewOrient.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewOrient.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColONummer, Me.ColOOrientUnbekannte})
        Me.DataGridViewOrient.Location = New System.Drawing.Point(20, 62)
        Me.DataGridViewOrient.Name = "DataGridViewOrient"
        Me.DataGridViewOrient.Size = New System.Drawing.Size(263, 93)
        Me.DataGridViewOrient.TabIndex = 5
        '
        'ColONummer
        '
        Me.ColONummer.HeaderText = "Nummer"
        Me.ColONummer.Name = "ColONummer"
        '
        'ColOOrientUnbekannte
        '
        Me.ColOOrientUnbekannte.HeaderText = "Orient.unbekannte"
        Me.ColOOrientUnbekannte.Name = "ColOOrientUnbekannte"
        '
        'ButtonOrientUebernehmen
        '
        Me.ButtonOrientUebernehmen.Location = New System.Drawing.Point(289, 27)
        Me.ButtonOrientUebernehmen.Name = "ButtonOrientUebernehmen"
        Me.ButtonOrientUebernehmen.Size = New System.Drawing.Size(87, 28)
        Me.ButtonOrientUebernehmen.TabIndex = 4
        Me.ButtonOrientUebernehmen.Text = "Übernehmen"
        Me.ButtonOrientUebernehmen.UseVisualStyleBackColor = True
        '
        'LabelOrientUnbekannt
        '
        Me.LabelOrientUnbekannt.AutoSize = True
        Me.LabelOrientUnbekannt.Location = New System.Drawing.Point(119, 7)
        Me.LabelOrientUnbekannt.Name = "LabelOrientUnbekannt"
        Me.LabelOrientUnbekannt.Size = New System.Drawing.Size(126, 13)
        Me.LabelOrientUnbekannt.TabIndex = 3
        Me.LabelOrientUnbekannt.Text = "Orientierungsunbekannte"
        '
        'LabelOrientNummer
        '
        Me.LabelOrientNummer.AutoSize = True
        Me.LabelOrientNummer.Location = New System.Drawing.Point(17, 7)
        Me.LabelOrientNummer.Name = "LabelOrientNummer"
        Me.LabelOrientNummer.Size = New System.Drawing.Size(46, 13)
        Me.LabelOrientNummer.TabIndex = 2
        Me.LabelOrientNummer.Text = "Nummer"
        '
        'TextBoxOrientUnbekannte
        '
        Me.TextBoxOrientUnbekannte.Location = New System.Drawing.Point(122, 27)
        Me.TextBoxOrientUnbekannte.Name = "TextBoxOrientUnbekannte"
        Me.TextBoxOrientUnbekannte.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxOrientUnbekannte.TabIndex = 1
        '
        'TextBoxOrientNummer
        '
        Me.TextBoxOrientNummer.Location = New System.Drawing.Point(20, 27)
        Me.TextBoxOrientNummer.Name = "TextBoxOrientNummer"
        Me.TextBoxOrientNummer.Size = New System.Drawing.Size(87, 20)
        Me.TextBoxOrientNummer.TabIndex = 0
        '
        'ColKNummer
        '
        Me.ColKNummer.HeaderText = "Nummer"
        Me.ColKNummer.Name = "ColKNummer"
        '
        'ColX
        '
        Me.ColX.HeaderText = "X (Rechts)"
        Me.ColX.Name = "ColX"
        '
        'ColY
        '
        Me.ColY.HeaderText = "Y (Hoch)"
        Me.ColY.Name = "ColY"
        '
        'ColH
        '
        Me.ColH.HeaderText = "Höhe"
        Me.ColH.Name = "ColH"
        '
        'ColStatus
        '
        Me.ColStatus.HeaderText = "Status"
        Me.ColStatus.Name = "ColStatus"
        '
        'FormAusgleichung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(749, 580)
        Me.Controls.Add(Me.TabControlErfassung)
        Me.Controls.Add(Me.GroupBoxBerechnung)
        Me.Controls.Add(Me.GroupBoxGewichtung)
        Me.Controls.Add(Me.GroupBoxAbbruch)
        Me.Controls.Add(Me.GroupBoxFaktoren)
        Me.Controls.Add(Me.GroupBoxNetz)
        Me.Controls.Add(Me.GroupBoxDaten)
        Me.Name = "FormAusgleichung"
        Me.Text = "Kleinste Quadrate Netz-Ausgleichung"
        Me.GroupBoxDaten.ResumeLayout(False)
        Me.GroupBoxNetz.ResumeLayout(False)
        Me.GroupBoxNetz.PerformLayout()
        Me.GroupBoxFaktoren.ResumeLayout(False)
        Me.GroupBoxFaktoren.PerformLayout()
        Me.GroupBoxAbbruch.ResumeLayout(False)
        Me.GroupBoxAbbruch.PerformLayout()
        Me.GroupBoxGewichtung.ResumeLayout(False)
        Me.GroupBoxGewichtung.PerformLayout()
        Me.GroupBoxBerechnung.ResumeLayout(False)
        Me.GroupBoxBerechnung.PerformLayout()
        Me.TabControlErfassung.ResumeLayout(False)
        Me.TabPageKoordinaten.ResumeLayout(False)
        Me.TabPageKoordinaten.PerformLayout()
        CType(Me.DataGridViewKoord, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageBeobachtungen.ResumeLayout(False)
        Me.TabPageBeobachtungen.PerformLayout()
        CType(Me.DataGridViewBeob, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageOrientierungen.ResumeLayout(False)
        Me.TabPageOrientierungen.PerformLayout()
        CType(Me.DataGridViewOrient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
