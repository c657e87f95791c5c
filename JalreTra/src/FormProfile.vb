''' <summary>
''' A dialog that builds a height profile along a picked polyline and shows its length and height
''' under the mouse. On load it sets the unit labels from the main coordinate unit and the language,
''' fills the class and interpolation-method lists from shared tables, and takes a Graphics for the
''' profile picture box. Picking a class refills the attribute list. The compute button checks all
''' selections and passes them, with that Graphics, to calHeightProfile, then shows how many points
''' were interpolated. Mouse movement over the picture box maps the pointer back to profile length
''' and height through the shared profile transform.
''' </summary>
Public Class FormProfile

    ''' <summary>
    ''' Created once in Load and handed to every calHeightProfile call, so the profile is drawn
    ''' straight onto the picture box.
    ''' </summary>
    Private locgr As Graphics

    Private Sub FormProfile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Form einstellen auf pubLanguage ==> Englisch oder Deutsch
        ' ==========================================================
        If pubCRSMainUnit = enumCRSunit.CRSmeter Or pubCRSMainUnit = enumCRSunit.CRSdeg Then
            ' Degree-based systems get the same [m] labels as metric ones because the mouse-move
            ' handler converts degree lengths into meters.
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                LabelStaticResolution.Text = "Linien-Auflösung in [m]"
                LabelStaticLength.Text = "Länge in [m]"
                LabelStaticHeight.Text = "Höhe in [m]"
            Else
                LabelStaticResolution.Text = "Line Resolution in [m]"
                LabelStaticLength.Text = "Length in [m]"
                LabelStaticHeight.Text = "Height in [m]"
            End If
        ElseIf pubCRSMainUnit = enumCRSunit.CRSfeet Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                LabelStaticResolution.Text = "Linien-Auflösung in [ft]"
                LabelStaticLength.Text = "Länge in [ft]"
                LabelStaticHeight.Text = "Höhe in [ft]"
            Else
                LabelStaticResolution.Text = "Line Resolution in [ft]"
                LabelStaticLength.Text = "Length in [ft]"
                LabelStaticHeight.Text = "Height in [ft]"
            End If
        End If


        ' ComboBoxClass einstellen
        ' ========================
        Dim ix As Long
        ComboBoxClass.Items.Clear()
        ' The placeholder sits at index 0, so a list index equals the 1-based schema index of the
        ' class.
        ComboBoxClass.Items.Add("-----")
        For ix = 1 To pubCountSchema
            ComboBoxClass.Items.Add(pubDataSchema(ix).name)
        Next ix
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxClass.Text = "Bitte wählen!"
        Else
            ComboBoxClass.Text = "Please choose!"
        End If
        ComboBoxClass.SelectedIndex = -1


        ' ComboBoxMethode einstellen
        ' ==========================
        ComboBoxMethode.Items.Clear()
        ' Exactly five methods, read 1-based from pubInterMethods; list index 0 is method 1, hence
        ' the +1 in the compute handler.
        For ix = 1 To 5
            ComboBoxMethode.Items.Add(pubInterMethods(ix))
        Next ix
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxMethode.Text = "Bitte wählen!"
        Else
            ComboBoxMethode.Text = "Please choose!"
        End If
        ComboBoxMethode.SelectedIndex = -1


        ' Graphics für Profil holen (in originalen bzw. pseudos Koordinaten)
        ' ==================================================================
        locgr = PictureBoxProfile.CreateGraphics

    End Sub


    Private Sub ComboBoxClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxClass.SelectedIndexChanged

        Dim classnr As Long
        ' Choosing the placeholder gives 0, so pubDataSchema(0) is read.
        classnr = ComboBoxClass.SelectedIndex


        ' ComboBox_AttrNames aktualisieren
        ' ================================
        Dim ix, ixmax As Long
        ComboBoxAttrName.Items.Clear()
        ComboBoxAttrName.Items.Add("-----")
        ' aNames(0) holds the attribute count and the names follow at 1..count. For example, "3"
        ' adds three names after the placeholder, so the attribute list index matches the name
        ' index.
        ixmax = CLng(pubDataSchema(classnr).aNames(0))
        For ix = 1 To ixmax
            ComboBoxAttrName.Items.Add(pubDataSchema(classnr).aNames(ix))
        Next ix
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxAttrName.Text = "Bitte wählen!"
        Else
            ComboBoxAttrName.Text = "Please choose!"
        End If
        ComboBoxAttrName.SelectedIndex = -1


    End Sub


    Private Sub ButtonBerechne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBerechne.Click

        Dim hret As Integer
        Dim classnr, attrnr, inter As Integer
        Dim polyindex As Long
        Dim resolut As Double

        ' Values einlesen
        ' ===============
        classnr = ComboBoxClass.SelectedIndex
        attrnr = ComboBoxAttrName.SelectedIndex
        ' With no method selected, SelectedIndex is -1, so inter becomes 0 and the check below
        ' rejects it.
        inter = ComboBoxMethode.SelectedIndex + 1 ' hat 0 basis ==> 1 = invers distance proportional
        ' Val reads only a leading number, so empty or non-numeric text gives 0 and is rejected
        ' below.
        resolut = Val(TextBoxResolution.Text)
        ' The picked polyline's index is read from the pick button's caption, and -1 means nothing
        ' has been picked.
        polyindex = CLng(Val(ButtonPickLine.Text))


        ' Test of correct values
        ' ======================
        If classnr <= 0 Or attrnr <= 0 Then
            ' The checks run in this order: class and attribute, method, resolution, then picked
            ' line. Only the first failure is reported, and then the handler leaves without
            ' computing.
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte Objektart und dann Attribut wählen, das die Höhen-Information enthält!", MsgBoxStyle.Information, "Höhen-Information")
            Else
                MsgBox("Please choose Object Class and then Attribute which contains Height Information!", MsgBoxStyle.Information, "Height Information")
            End If
            Exit Sub
        ElseIf inter = 0 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte Interpolationsmethode für die Höhen-Information wählen!", MsgBoxStyle.Information, "Methode")
            Else
                MsgBox("Please choose Interpolation Method for the Height Information!", MsgBoxStyle.Information, "Method")
            End If
            Exit Sub
        ElseIf resolut = 0.0 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte Auflösung für das Profil-Linien wählen!", MsgBoxStyle.Information, "Profil-Linien")
            Else
                MsgBox("Please choose Resolution for the Profile Lines!", MsgBoxStyle.Information, "Profile Lines")
            End If
            Exit Sub
        ElseIf polyindex = -1 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte eine PolyLinie anklicken!", MsgBoxStyle.Information, "Pick PolyLinie")
            Else
                MsgBox("Please click a PolyLine!", MsgBoxStyle.Information, "Pick PolyLine")
            End If
            Exit Sub
        End If


        ' Auswertung im Map_Control starten
        ' =================================
        hret = calHeightProfile(classnr, attrnr, inter, resolut, polyindex, locgr)

        ' hret is the point count returned by calHeightProfile and is shown as it comes back.
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            LabelResult.Text = hret & " Punkte interpoliert!"
        Else
            LabelResult.Text = hret & " Points interpolated!"
        End If

    End Sub


    Private Sub ButtonPickLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPickLine.Click

        ' Switches the shared mode values to attribute display off and height-profile picking, so
        ' that a later click on the map can be taken as the polyline pick.
        pubActiveData = enumDATA.AttrOff
        pubActiveVK = enumVK.HeightProfile

    End Sub


    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub


    ' MOUSE MOVE EVENTS, um Länge und Höhe im Profil anzuzeigen
    ' =========================================================
    Private Sub PictureBoxProfile_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxProfile.MouseMove

        Dim scrpt As mgisPOINTUV
        Dim geopt As mgisPOINTXY

        Dim laenge, hoehe As Double

        scrpt.u = e.X ' Koordinaten vom Formular
        scrpt.v = e.Y

        ' The pixel position is mapped through the shared profile matrix and screen values; x is
        ' the distance along the profile and y is the height.
        geopt = profile2math(scrpt.u, scrpt.v, pubProfileMAT, pubProfileSCR)  ' Math-Koords fuer Profil bestimmen
        If pubCRSMainUnit = enumCRSunit.CRSmeter Or pubCRSMainUnit = enumCRSunit.CRSfeet Then
            laenge = geopt.x
        ElseIf pubCRSMainUnit = enumCRSunit.CRSdeg Then
            ' Degrees become meters as a share of the Earth's circumference: 0.01 / 360 ×
            ' 40030173.59 ≈ 1111.9 m.
            laenge = geopt.x / 360 * 40030173.59204114 ' Erdumfang in [m]
        End If
        hoehe = geopt.y

        ' Both values are rounded to one decimal. For any unit other than meter, feet or degree,
        ' laenge stays 0.
        LabelLengthText.Text = CStr(Math.Round(laenge, 1))
        LabelHeightText.Text = CStr(Math.Round(hoehe, 1))

    End Sub


End Class
