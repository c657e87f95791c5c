' Reads a data schema from an XML file and appends each object class it describes to the shared
' pubDataSchema list, raising pubCountSchema to match. The class count comes from the cls
' elements, and the class names, active flags and graphic types come from parallel activ, name and
' grtyp lists matched by position. Per-attribute values come from tags built from the class's file
' position and the attribute number. Each added class is also listed and checked in
' frmplot.CheckedListBoxClass, so that list's order follows the schema order.
Partial Module ModuleDataExchange

    '*********************************************************************************************************
    'Lesen Datenparameter aus Datei im XML Format
    '
    '   Eingabe:    filename        Pfad zu Datenparameterdatei
    '
    '   Ausgabe:    readSchema = 0                  Fehler oder keine Objektart ergänzt
    '               readSchema > 0                  Anzahl der ergänzten Objektarten
    '               
    '               pubDataSchema                   Feld der Datenschemata
    '               pubCountSchema                  Anzahl der Datenschemata
    '
    Public Function readSchema(ByVal filename As String) As Integer

        Dim datax As New Xml.XmlDocument
        Dim clsCont As New mgisDATASCHEMA

        Dim n As Integer
        Dim cls As Xml.XmlNodeList
        Dim actsch As Xml.XmlNodeList
        Dim clsnam As Xml.XmlNodeList
        Dim clss As Long
        Dim atrs As Long
        Dim cn As String
        Dim adda As Boolean
        Dim clk As Xml.XmlNodeList
        Dim cx As Integer
        Dim ergebnis As MsgBoxResult
        Dim bounded As Xml.XmlNodeList
        Dim minBound As Xml.XmlNodeList
        Dim maxBound As Xml.XmlNodeList

        Dim attName As Xml.XmlNodeList

        Dim attx As Xml.XmlNodeList

        ' The path is kept in the shared schemaFile and is also used in the error messages below.
        schemaFile = filename
        Try
            datax.Load(schemaFile)
            n = -1

        Catch
            ' If the file cannot be loaded, a message is shown in the current language and the
            ' function returns 0 without changing any schema state.
            n = 0
            readSchema = -1
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Datei " & schemaFile & " konnte nicht gelesen werden!", MsgBoxStyle.Critical, "Nutzerdaten")
            Else
                MsgBox("File " & schemaFile & " could not be read!", MsgBoxStyle.Critical, "User Data")
            End If
            Return n
        End Try

        'Welche Schemata sind vorhanden
        cls = datax.GetElementsByTagName("cls")
        cx = cls.Count
        readSchema = 0
        If cx > 0 Then
            actsch = datax.GetElementsByTagName("activ")
            clk = datax.GetElementsByTagName("grtyp")
            clsnam = datax.GetElementsByTagName("name")
            ' clss is the class's position in the file, starting at 1. The tag numbers below use
            ' this position, not the new ID, so a skipped class does not shift the tags of later
            ' ones.
            For clss = 1 To cx
                adda = True
                ' Existing schemas are indexed from 1 to pubCountSchema. On a name match, the user
                ' decides whether to add the class again; answering Yes adds a duplicate.
                For cix = 1 To pubCountSchema
                    cn = clsnam.Item(clss - 1).InnerText
                    If pubDataSchema(cix).name = cn Then
                        adda = False
                        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            ergebnis = MsgBox("Objektart mit Bezeichnung '" & cn & "' vorhanden" & vbNewLine & "Soll diese nochmals ergänzt werden?", MsgBoxStyle.YesNo, "Datenschema")
                        Else
                            ergebnis = MsgBox("Object Class with Name '" & cn & "' existent" & vbNewLine & "Should it added again?", MsgBoxStyle.YesNo, "Data Schema")
                        End If
                        If ergebnis = MsgBoxResult.Yes Then
                            adda = True
                        Else
                            adda = False
                        End If
                        Exit For
                    End If
                Next

                If Not adda Then
                    Continue For
                End If
                pubDataSchema.Add(clsCont)

                ' The return value counts only the classes actually added in this call.
                readSchema = readSchema + 1

                pubCountSchema = pubCountSchema + 1
                pubDataSchema(pubCountSchema).activ = actsch.Item(clss - 1).InnerText

                pubDataSchema(pubCountSchema).grtyp = clk.Item(clss - 1).InnerText

                ' The ID equals the new count. For example, with 3 schemas loaded, the first class
                ' added here gets ID 4.
                pubDataSchema(pubCountSchema).ID = pubCountSchema

                pubDataSchema(pubCountSchema).name = clsnam.Item(clss - 1).InnerText

                'Anzahl der Attribute der Datenklasse bestimmen
                attName = datax.GetElementsByTagName("attr" & Format(clss, "0000") & Format(0, "0000"))
                pubDataSchema(pubCountSchema).aNames(0) = attName.Item(0).InnerText

                For atrs = 1 To CLng(pubDataSchema(pubCountSchema).aNames(0))

                    'Name des Datenattributes
                    attx = datax.GetElementsByTagName("attr" & Format(clss, "0000") & Format(atrs, "0000"))
                    pubDataSchema(pubCountSchema).aNames(atrs) = attx.Item(0).InnerText

                    'Liste gebundener Attribute
                    bounded = datax.GetElementsByTagName("bounded" & Format(clss, "0000") & Format(atrs, "0000"))
                    pubDataSchema(pubCountSchema).bounded(atrs) = bounded.Item(0).InnerText

                    minBound = datax.GetElementsByTagName("minBound" & Format(clss, "0000") & Format(atrs, "0000"))
                    pubDataSchema(pubCountSchema).minBound(atrs) = minBound.Item(0).InnerText

                    maxBound = datax.GetElementsByTagName("maxBound" & Format(clss, "0000") & Format(atrs, "0000"))
                    pubDataSchema(pubCountSchema).maxBound(atrs) = maxBound.Item(0).InnerText

                    attx = Nothing
                    bounded = Nothing
                    minBound = Nothing
                    maxBound = Nothing

                Next

                attName = Nothing

                frmplot.CheckedListBoxClass.Items.Add(pubGraphSign(pubDataSchema(pubCountSchema).grtyp) & pubDataSchema(pubCountSchema).name)
                ' The list box is zero-based while schemas count from 1, so the new entry sits at
                ' pubCountSchema - 1.
                frmplot.CheckedListBoxClass.SelectedIndex = pubCountSchema - 1
                frmplot.CheckedListBoxClass.SetItemChecked(pubCountSchema - 1, True)

                clsCont = Nothing
                ' A fresh instance is made for the next class added to pubDataSchema.
                clsCont = New mgisDATASCHEMA

            Next

        End If

        cls = Nothing
        actsch = Nothing
        clsnam = Nothing
        attName = Nothing
        attx = Nothing
        bounded = Nothing
        minBound = Nothing
        maxBound = Nothing
        clk = Nothing

        ' Returns the number of added classes. This is 0 when the file has no cls elements or
        ' every class was skipped.
        Return readSchema

    End Function

End Module
