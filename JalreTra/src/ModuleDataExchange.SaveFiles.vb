' Writes the whole in-memory drawing to disk as a small plain-text index plus up to seven XML
' documents in the chosen file's folder. saveFiles derives every output name from the chosen
' file's base name and writes those names into the index file. It then builds one XmlDocument per
' category from the module-wide arrays and counters, in a fixed order: points, lines, areas,
' texts, configuration, schema classes, attribute data. Every document has the same shape: an xml
' declaration, a comment with counts and the current time, a root element with the ns1 prefix, and
' one child element per record, with whitespace text nodes added by hand for indentation. A
' category whose counter is zero gets the noFILE marker in the index, and its document is built
' but not saved, while the configuration document is always saved.
Imports System.Xml

Partial Module ModuleDataExchange

    ''' <summary>
    ''' Speichert Daten in XML-Dateien
    ''' </summary>
    ''' <param name="filename">Dateipfad</param>
    ''' <returns>true wenn ok</returns>
    Public Function saveFiles(ByVal filename As String) As Boolean
        ' All node variables are declared As Object, so every call on them is late-bound. Because
        ' Visual Basic is case-insensitive, lower-case names such as appendChild and
        ' setAttributeNode resolve to the XmlNode and XmlElement members at run time. The same
        ' variables are reused for every document in turn.
        Dim NM, ENT, NR, LN, cen As Object, m, p, q, s, u, t2 As Object
        ' One document per output file: sDoku points, sDoku1 lines, sDoku2 areas, sDoku3 texts,
        ' sDoku4 schema classes, sDoku5 attribute data and sDoku6 configuration. A node must be
        ' created by the document it is appended to, which is why each section calls only its own
        ' document's Create methods.
        Dim sDoku As New XmlDocument, sDoku1 As New XmlDocument, sDoku2 As New XmlDocument, _
        sDoku3 As New XmlDocument, sDoku4 As New XmlDocument, sDoku5 As New XmlDocument, sDoku6 As New XmlDocument
        ' File number for the plain-text index, which is written through the Visual Basic file
        ' functions rather than through XmlDocument.
        Dim fnr As Integer
        ' hilf is the running number written to each record's No attribute. It is reset to 0
        ' before every loop and incremented together with ix, so it always equals ix. OP is the
        ' progress counter, and n indexes the inner lists.
        Dim hilf, ix, n, OP As Long

        'Umlaute testen
        If specCharAtts(0, pubUmlautReplChar) = True Then MsgBox("Warning: Some Attribute Names/Values contain non-compatible Characters!", MsgBoxStyle.Exclamation, "Check Umlaute")

        ' From here on filename has no directory part, so the index and every XML file are opened
        ' relative to the current directory: the project's folder, where Windows' file dialog
        ' leaves it and Mono's does not.
        ChDir(IO.Path.GetDirectoryName(filename))
        ' Keeps only the text after the last directory separator. Stripping the directory first
        ' also means the LastIndexOf(".") calls below see only dots in the file name itself.
        ' Example: a chosen path ending in map.jtr becomes map.jtr here and gives the base map.
        filename = filename.Substring(filename.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        ' Every output name is the base (the name up to its last dot) plus a fixed suffix, so
        ' map.jtr yields mapcfg.xml and mappnt.xml; the name is expected to carry an extension.
        ' The configuration name is set unconditionally because that file is saved whatever the
        ' counts are.
        cfgFile = filename.Substring(0, filename.LastIndexOf(".")) & "cfg.xml"
        ' A category with a zero count gets the noFILE marker instead of a name. The same marker
        ' is tested again before each Save, so an empty category produces no XML file.
        If pubCountPoint > 0 Then pointFile = filename.Substring(0, filename.LastIndexOf(".")) & "pnt.xml" Else pointFile = noFILE
        If pubCountLine > 0 Then lineFile = filename.Substring(0, filename.LastIndexOf(".")) & "lin.xml" Else lineFile = noFILE
        If pubCountArea > 0 Then areaFile = filename.Substring(0, filename.LastIndexOf(".")) & "are.xml" Else areaFile = noFILE
        If pubCountText > 0 Then textFile = filename.Substring(0, filename.LastIndexOf(".")) & "txt.xml" Else textFile = noFILE
        ' The schema file is tied to the attribute data count, not to pubCountSchema. With classes
        ' defined but no data records, schemaFile is noFILE and the class definitions are not
        ' saved.
        If pubCountData > 0 Then
            dataFile = filename.Substring(0, filename.LastIndexOf(".")) & "att.xml"
            schemaFile = filename.Substring(0, filename.LastIndexOf(".")) & "sch.xml"
        Else
            dataFile = noFILE
            schemaFile = noFILE
        End If

        ' The chosen file itself is overwritten with a plain-text index of seven lines, one file
        ' name per line.
        fnr = FreeFile()
        FileOpen(fnr, filename, OpenMode.Output)
        ' The lines carry no keys, so each file is identified only by its position: configuration,
        ' points, lines, areas, texts, attribute data, schema. Anything that reads this index
        ' depends on that order.
        PrintLine(fnr, cfgFile)
        PrintLine(fnr, pointFile)
        PrintLine(fnr, lineFile)
        PrintLine(fnr, areaFile)
        PrintLine(fnr, textFile)
        PrintLine(fnr, dataFile)
        PrintLine(fnr, schemaFile)
        FileClose(fnr)

        'Speichern der Punktspezifischen Daten
        saveFiles = False
        'Progressbar mit Punktanzahl plus Linienanzahl plus Objekte anzahl
        Dim maximum As Long = pubCountPoint + pubCountLine + pubCountArea + pubCountText + pubCountSchema + pubCountData
        ' OP accumulates the number of records already written across all categories. It is
        ' compared with maximum, the sum of all six counts, to give the progress bar a percentage.
        OP = 0 'progressbar
        frmplot.ProgressBar1.Value = 0
        ' DoEvents processes pending window messages, so the reset progress bar is repainted
        ' before the long, single-threaded build begins.
        System.Windows.Forms.Application.DoEvents()

        ' The label shows the target name, which is the noFILE marker when there are no points.
        frmplot.LabelFileStatus.Text = pointFile
        'Punkte abspeichern in XML
        m = sDoku.CreateProcessingInstruction("xml", "version='1.0'")
        sDoku.AppendChild(m)
        ' The header comment records the total point count, the value of getActivePoints(0) in
        ' parentheses, and the current date and time from Now in the machine's format.
        m = sDoku.CreateComment("JalreTra: " & pubCountPoint & "(" & getActivePoints(0) & ") Points, " & Now)
        sDoku.AppendChild(m)
        ' Each root declares the ns1 prefix through an explicit xmlns:ns1 attribute node. Every
        ' element below it is created with that same prefix.
        ENT = sDoku.CreateElement("ns1:Points")
        LN = sDoku.CreateAttribute("xmlns:ns1")
        LN.Value = "http://www.JalreTra.de"
        ENT.setAttributeNode(LN)
        sDoku.AppendChild(ENT)

        ' Records are read from indexes 1 through pubCountPoint, and index 0 is not written. With
        ' a count of zero the loop body never runs and the root stays empty.
        hilf = 0
        For ix = 1 To pubCountPoint
            hilf = hilf + 1
            ' Indentation is added by hand as text nodes: a line break and one tab before each
            ' record, and a line break and two tabs before each field. This yields indented output
            ' without an indenting writer.
            ENT.appendChild(sDoku.CreateTextNode(vbCrLf & vbTab))
            NR = sDoku.CreateElement("ns1:point")
            LN = sDoku.CreateAttribute("No")
            ' The Long is assigned to the late-bound Value property as text, so the first point
            ' gets No="1".
            LN.Value = hilf
            NR.setAttributeNode(LN)

            ' Each field is staged in a fresh document fragment that holds the indentation text
            ' and the field element. Appending a fragment moves its children into the record and
            ' leaves the fragment empty, which is why a new fragment is created for every field.
            cen = sDoku.CreateDocumentFragment()
            cen.appendChild(sDoku.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku.CreateElement("ns1:activ")
            ' CreateTextNode receives each value converted to a string. Save escapes characters
            ' such as < and & in text nodes, so field values cannot break the markup.
            NM.appendChild(sDoku.CreateTextNode(pubPlotPoint(ix).activ))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku.CreateDocumentFragment()
            cen.appendChild(sDoku.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku.CreateElement("ns1:vis")
            NM.appendChild(sDoku.CreateTextNode(pubPlotPoint(ix).vis))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku.CreateDocumentFragment()
            cen.appendChild(sDoku.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku.CreateElement("ns1:ID")
            NM.appendChild(sDoku.CreateTextNode(pubPlotPoint(ix).ID))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku.CreateDocumentFragment()
            cen.appendChild(sDoku.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku.CreateElement("ns1:name")
            NM.appendChild(sDoku.CreateTextNode(pubPlotPoint(ix).name))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku.CreateDocumentFragment()
            cen.appendChild(sDoku.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku.CreateElement("ns1:x")
            ' ToString formats with the current culture, so on a comma-decimal system 3.5 comes
            ' out as "3,5". Replacing the comma writes 3.5 whatever the machine's settings.
            NM.appendChild(sDoku.CreateTextNode(pubPlotPoint(ix).x.ToString.Replace(",", ".")))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku.CreateDocumentFragment()
            cen.appendChild(sDoku.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku.CreateElement("ns1:y")
            NM.appendChild(sDoku.CreateTextNode(pubPlotPoint(ix).y.ToString.Replace(",", ".")))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku.CreateDocumentFragment()
            cen.appendChild(sDoku.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku.CreateElement("ns1:col")
            NM.appendChild(sDoku.CreateTextNode(pubPlotPoint(ix).col))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku.CreateDocumentFragment()
            cen.appendChild(sDoku.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku.CreateElement("ns1:size")
            NM.appendChild(sDoku.CreateTextNode(pubPlotPoint(ix).size))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku.CreateDocumentFragment()
            cen.appendChild(sDoku.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku.CreateElement("ns1:layer")
            NM.appendChild(sDoku.CreateTextNode(pubPlotPoint(ix).layer))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku.CreateDocumentFragment()
            cen.appendChild(sDoku.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku.CreateElement("ns1:attr")
            NM.appendChild(sDoku.CreateTextNode(pubPlotPoint(ix).attr))
            cen.appendChild(NM)
            NR.appendChild(cen)

            ' A line break and one tab are added so that the record's end tag lines up with its
            ' start tag.
            NR.appendChild(sDoku.CreateTextNode(vbCrLf & vbTab))
            ENT.appendChild(NR)

            ' The bar moves only on every thousandth record. Example: with 2500 points and 500
            ' lines, maximum is 3000; at ix 1000 OP becomes 1000 and the bar shows 33, and at ix
            ' 2000 it shows 67 after rounding. This branch runs only when maximum is at least
            ' 1000, so the divisor is never zero.
            If ix Mod 1000 = 0 Then
                OP += 1000
                frmplot.ProgressBar1.Value = (OP / maximum) * 100
                System.Windows.Forms.Application.DoEvents()
            End If
        Next

        ' A final line break is added so that the root's end tag starts on its own line.
        ENT.appendChild(sDoku.CreateTextNode(vbCrLf))

        ' Clearing the variables drops only these references. The tree stays attached to sDoku,
        ' which still holds it for Save.
        LN = Nothing
        NM = Nothing
        cen = Nothing
        NR = Nothing
        ENT = Nothing
        m = Nothing
        ' The noFILE test is what skips writing when there are no points; the document itself was
        ' still built.
        If pointFile = noFILE Then
        Else
            sDoku.Save(pointFile)
        End If

        'Speichern der Linien

        OP = pubCountPoint
        ' OP was reset just above to the number of points, so a remainder below 1000 from the
        ' point loop still counts toward the bar.
        frmplot.LabelFileStatus.Text = lineFile
        p = sDoku1.CreateProcessingInstruction("xml", "version='1.0'")
        sDoku1.AppendChild(p)
        ' Besides the line count and getActiveLines(0), the header records pubCountMultiLine. The
        ' number of line elements follows pubCountLine alone.
        p = sDoku1.CreateComment("JalreTra: " & pubCountLine & "(" & getActiveLines(0) & ") Lines," & pubCountMultiLine & " MultiLines, " & Now)
        sDoku1.AppendChild(p)
        ENT = sDoku1.CreateElement("ns1:Lines")
        LN = sDoku1.CreateAttribute("xmlns:ns1")
        LN.Value = "http://www.JalreTra.de"
        ENT.setAttributeNode(LN)
        sDoku1.AppendChild(ENT)

        hilf = 0
        ' Lines use the same record layout as points, with aID and eID in place of the coordinates
        ' and ltyp in place of size.
        For ix = 1 To pubCountLine
            hilf = hilf + 1
            ENT.appendChild(sDoku1.CreateTextNode(vbCrLf & vbTab))
            NR = sDoku1.CreateElement("ns1:line")
            LN = sDoku1.CreateAttribute("No")
            LN.Value = hilf
            NR.setAttributeNode(LN)

            cen = sDoku1.CreateDocumentFragment()
            cen.appendChild(sDoku1.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku1.CreateElement("ns1:activ")
            NM.appendChild(sDoku1.CreateTextNode(pubPlotLine(ix).activ))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku1.CreateDocumentFragment()
            cen.appendChild(sDoku1.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku1.CreateElement("ns1:vis")
            NM.appendChild(sDoku1.CreateTextNode(pubPlotLine(ix).vis))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku1.CreateDocumentFragment()
            cen.appendChild(sDoku1.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku1.CreateElement("ns1:ID")
            NM.appendChild(sDoku1.CreateTextNode(pubPlotLine(ix).ID))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku1.CreateDocumentFragment()
            cen.appendChild(sDoku1.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku1.CreateElement("ns1:name")
            NM.appendChild(sDoku1.CreateTextNode(pubPlotLine(ix).name))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku1.CreateDocumentFragment()
            cen.appendChild(sDoku1.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku1.CreateElement("ns1:aID")
            NM.appendChild(sDoku1.CreateTextNode(pubPlotLine(ix).aID))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku1.CreateDocumentFragment()
            cen.appendChild(sDoku1.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku1.CreateElement("ns1:eID")
            NM.appendChild(sDoku1.CreateTextNode(pubPlotLine(ix).eID))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku1.CreateDocumentFragment()
            cen.appendChild(sDoku1.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku1.CreateElement("ns1:col")
            NM.appendChild(sDoku1.CreateTextNode(pubPlotLine(ix).col))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku1.CreateDocumentFragment()
            cen.appendChild(sDoku1.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku1.CreateElement("ns1:ltyp")
            NM.appendChild(sDoku1.CreateTextNode(pubPlotLine(ix).ltyp))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku1.CreateDocumentFragment()
            cen.appendChild(sDoku1.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku1.CreateElement("ns1:layer")
            NM.appendChild(sDoku1.CreateTextNode(pubPlotLine(ix).layer))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku1.CreateDocumentFragment()
            cen.appendChild(sDoku1.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku1.CreateElement("ns1:attr")
            NM.appendChild(sDoku1.CreateTextNode(pubPlotLine(ix).attr))
            cen.appendChild(NM)
            NR.appendChild(cen)

            NR.appendChild(sDoku1.CreateTextNode(vbCrLf & vbTab))
            ENT.appendChild(NR)

            ' Same thousand-record progress step as for points, counted on the line index.
            If ix Mod 1000 = 0 Then
                OP += 1000
                frmplot.ProgressBar1.Value = (OP / maximum) * 100
                System.Windows.Forms.Application.DoEvents()
            End If
        Next

        ENT.appendChild(sDoku1.CreateTextNode(vbCrLf))

        LN = Nothing
        NM = Nothing
        cen = Nothing
        NR = Nothing
        ENT = Nothing
        p = Nothing
        If lineFile = noFILE Then
        Else
            sDoku1.Save(lineFile)
        End If

        'Speichern der Flächendaten

        OP = pubCountPoint + pubCountLine
        ' OP now starts from all points and lines already written.
        frmplot.LabelFileStatus.Text = areaFile
        q = sDoku2.CreateProcessingInstruction("xml", "version='1.0'")
        sDoku2.AppendChild(q)
        ' The area header reports the area count, getActiveAreas(0) and pubCountMultiArea. Only
        ' pubCountArea governs the loop.
        q = sDoku2.CreateComment("JalreTra: " & pubCountArea & "(" & getActiveAreas(0) & ") Areas, " & pubCountMultiArea & " MultiAreas, " & Now)
        sDoku2.AppendChild(q)
        ENT = sDoku2.CreateElement("ns1:Areas")
        LN = sDoku2.CreateAttribute("xmlns:ns1")
        LN.Value = "http://www.JalreTra.de"
        ENT.setAttributeNode(LN)
        sDoku2.AppendChild(ENT)

        hilf = 0
        ' Areas carry the common fields plus two variable-length ID lists.
        For ix = 1 To pubCountArea
            hilf = hilf + 1
            ENT.appendChild(sDoku2.CreateTextNode(vbCrLf & vbTab))
            NR = sDoku2.CreateElement("ns1:area")
            LN = sDoku2.CreateAttribute("No")
            LN.Value = hilf
            NR.setAttributeNode(LN)

            cen = sDoku2.CreateDocumentFragment()
            cen.appendChild(sDoku2.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku2.CreateElement("ns1:activ")
            NM.appendChild(sDoku2.CreateTextNode(pubPlotArea(ix).activ))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku2.CreateDocumentFragment()
            cen.appendChild(sDoku2.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku2.CreateElement("ns1:vis")
            NM.appendChild(sDoku2.CreateTextNode(pubPlotArea(ix).vis))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku2.CreateDocumentFragment()
            cen.appendChild(sDoku2.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku2.CreateElement("ns1:ID")
            NM.appendChild(sDoku2.CreateTextNode(pubPlotArea(ix).ID))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku2.CreateDocumentFragment()
            cen.appendChild(sDoku2.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku2.CreateElement("ns1:name")
            NM.appendChild(sDoku2.CreateTextNode(pubPlotArea(ix).name))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku2.CreateDocumentFragment()
            cen.appendChild(sDoku2.CreateTextNode(vbCrLf & vbTab & vbTab))
            ' pIDS(0) is the number of point IDs stored in pIDS(1) onwards. It is written first,
            ' as pID0, because all following entries share the one name pIDs and carry no index.
            ' Example: pIDS holding 3, 12, 15, 20 gives pID0 3, followed by pIDs 12, 15 and 20.
            NM = sDoku2.CreateElement("ns1:pID0")
            NM.appendChild(sDoku2.CreateTextNode(pubPlotArea(ix).pIDS(0)))
            cen.appendChild(NM)
            NR.appendChild(cen)

            ' A count of 0 writes pID0 alone, with no pIDs entries after it.
            For n = 1 To pubPlotArea(ix).pIDS(0)
                cen = sDoku2.CreateDocumentFragment()
                cen.appendChild(sDoku2.CreateTextNode(vbCrLf & vbTab & vbTab))
                NM = sDoku2.CreateElement("ns1:pIDs")
                NM.appendChild(sDoku2.CreateTextNode(pubPlotArea(ix).pIDS(n)))
                cen.appendChild(NM)
                NR.appendChild(cen)
            Next

            cen = sDoku2.CreateDocumentFragment()
            cen.appendChild(sDoku2.CreateTextNode(vbCrLf & vbTab & vbTab))
            ' lIDS follows the same layout: lID0 holds the count of line IDs found in lIDS(1)
            ' onwards, and each ID follows as an unnumbered lIDs element.
            NM = sDoku2.CreateElement("ns1:lID0")
            NM.appendChild(sDoku2.CreateTextNode(pubPlotArea(ix).lIDS(0)))
            cen.appendChild(NM)
            NR.appendChild(cen)

            For n = 1 To pubPlotArea(ix).lIDS(0)
                cen = sDoku2.CreateDocumentFragment()
                cen.appendChild(sDoku2.CreateTextNode(vbCrLf & vbTab & vbTab))
                NM = sDoku2.CreateElement("ns1:lIDs")
                NM.appendChild(sDoku2.CreateTextNode(pubPlotArea(ix).lIDS(n)))
                cen.appendChild(NM)
                NR.appendChild(cen)
            Next

            cen = sDoku2.CreateDocumentFragment()
            cen.appendChild(sDoku2.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku2.CreateElement("ns1:col")
            NM.appendChild(sDoku2.CreateTextNode(pubPlotArea(ix).col))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku2.CreateDocumentFragment()
            cen.appendChild(sDoku2.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku2.CreateElement("ns1:atyp")
            NM.appendChild(sDoku2.CreateTextNode(pubPlotArea(ix).atyp))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku2.CreateDocumentFragment()
            cen.appendChild(sDoku2.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku2.CreateElement("ns1:layer")
            NM.appendChild(sDoku2.CreateTextNode(pubPlotArea(ix).layer))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku2.CreateDocumentFragment()
            cen.appendChild(sDoku2.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku2.CreateElement("ns1:attr")
            NM.appendChild(sDoku2.CreateTextNode(pubPlotArea(ix).attr))
            cen.appendChild(NM)
            NR.appendChild(cen)

            NR.appendChild(sDoku2.CreateTextNode(vbCrLf & vbTab))
            ENT.appendChild(NR)

            ' Same thousand-record progress step, counted on the area index.
            If ix Mod 1000 = 0 Then
                OP += 1000
                frmplot.ProgressBar1.Value = (OP / maximum) * 100
                System.Windows.Forms.Application.DoEvents()
            End If
        Next

        ENT.appendChild(sDoku2.CreateTextNode(vbCrLf))

        LN = Nothing
        NM = Nothing
        cen = Nothing
        NR = Nothing
        ENT = Nothing
        q = Nothing
        If areaFile = noFILE Then
        Else
            sDoku2.Save(areaFile)
        End If

        ' The progress base now covers points, lines and areas.
        OP = pubCountPoint + pubCountLine + pubCountArea
        frmplot.LabelFileStatus.Text = textFile
        m = sDoku3.CreateProcessingInstruction("xml", "version='1.0'")
        sDoku3.AppendChild(m)
        m = sDoku3.CreateComment("JalreTra: " & pubCountText & "(" & getActiveTexts(0) & ") Texts, " & Now)
        sDoku3.AppendChild(m)
        ENT = sDoku3.CreateElement("ns1:Texts")
        LN = sDoku3.CreateAttribute("xmlns:ns1")
        LN.Value = "http://www.JalreTra.de"
        ENT.setAttributeNode(LN)
        sDoku3.AppendChild(ENT)

        hilf = 0
        ' Texts reuse the point fields and add alignment, orientation, scale level and the text
        ' itself.
        For ix = 1 To pubCountText
            hilf = hilf + 1
            ENT.appendChild(sDoku3.CreateTextNode(vbCrLf & vbTab))
            NR = sDoku3.CreateElement("ns1:text")
            LN = sDoku3.CreateAttribute("No")
            LN.Value = hilf
            NR.setAttributeNode(LN)

            cen = sDoku3.CreateDocumentFragment()
            cen.appendChild(sDoku3.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku3.CreateElement("ns1:activ")
            NM.appendChild(sDoku3.CreateTextNode(pubPlotText(ix).activ))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku3.CreateDocumentFragment()
            cen.appendChild(sDoku3.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku3.CreateElement("ns1:vis")
            NM.appendChild(sDoku3.CreateTextNode(pubPlotText(ix).vis))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku3.CreateDocumentFragment()
            cen.appendChild(sDoku3.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku3.CreateElement("ns1:ID")
            NM.appendChild(sDoku3.CreateTextNode(pubPlotText(ix).ID))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku3.CreateDocumentFragment()
            cen.appendChild(sDoku3.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku3.CreateElement("ns1:name")
            NM.appendChild(sDoku3.CreateTextNode(pubPlotText(ix).name))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku3.CreateDocumentFragment()
            cen.appendChild(sDoku3.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku3.CreateElement("ns1:x")
            NM.appendChild(sDoku3.CreateTextNode(pubPlotText(ix).x.ToString.Replace(",", ".")))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku3.CreateDocumentFragment()
            cen.appendChild(sDoku3.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku3.CreateElement("ns1:y")
            NM.appendChild(sDoku3.CreateTextNode(pubPlotText(ix).y.ToString.Replace(",", ".")))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku3.CreateDocumentFragment()
            cen.appendChild(sDoku3.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku3.CreateElement("ns1:col")
            NM.appendChild(sDoku3.CreateTextNode(pubPlotText(ix).col))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku3.CreateDocumentFragment()
            cen.appendChild(sDoku3.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku3.CreateElement("ns1:size")
            NM.appendChild(sDoku3.CreateTextNode(pubPlotText(ix).size))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku3.CreateDocumentFragment()
            cen.appendChild(sDoku3.CreateTextNode(vbCrLf & vbTab & vbTab))
            ' Element names differ from the field names here: alignhor is written as alhor,
            ' alignver as alver, scaleniv as sclniv and inhalt as value.
            NM = sDoku3.CreateElement("ns1:alhor")
            NM.appendChild(sDoku3.CreateTextNode(pubPlotText(ix).alignhor))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku3.CreateDocumentFragment()
            cen.appendChild(sDoku3.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku3.CreateElement("ns1:alver")
            NM.appendChild(sDoku3.CreateTextNode(pubPlotText(ix).alignver))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku3.CreateDocumentFragment()
            cen.appendChild(sDoku3.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku3.CreateElement("ns1:orient")
            ' Besides x and y, orient is the only text field whose decimal comma is replaced.
            NM.appendChild(sDoku3.CreateTextNode(pubPlotText(ix).orient.ToString.Replace(",", ".")))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku3.CreateDocumentFragment()
            cen.appendChild(sDoku3.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku3.CreateElement("ns1:sclniv")
            NM.appendChild(sDoku3.CreateTextNode(pubPlotText(ix).scaleniv))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku3.CreateDocumentFragment()
            cen.appendChild(sDoku3.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku3.CreateElement("ns1:layer")
            NM.appendChild(sDoku3.CreateTextNode(pubPlotText(ix).layer))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku3.CreateDocumentFragment()
            cen.appendChild(sDoku3.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku3.CreateElement("ns1:value")
            ' The text content goes in as a text node, so any markup characters in it are written
            ' escaped rather than as elements.
            NM.appendChild(sDoku3.CreateTextNode(pubPlotText(ix).inhalt))
            cen.appendChild(NM)
            NR.appendChild(cen)

            NR.appendChild(sDoku3.CreateTextNode(vbCrLf & vbTab))
            ENT.appendChild(NR)

            If ix Mod 1000 = 0 Then
                OP += 1000
                frmplot.ProgressBar1.Value = (OP / maximum) * 100
                System.Windows.Forms.Application.DoEvents()
            End If
        Next

        ENT.appendChild(sDoku3.CreateTextNode(vbCrLf))

        LN = Nothing
        NM = Nothing
        cen = Nothing
        NR = Nothing
        ENT = Nothing
        m = Nothing
        If textFile = noFILE Then
        Else
            sDoku3.Save(textFile)
        End If

        ' The configuration adds nothing to the progress count, so OP is set to the total of the
        ' first four categories.
        OP = pubCountPoint + pubCountLine + pubCountArea + pubCountText

        'Speicherung der Konfigurationsdatei
        s = sDoku6.CreateProcessingInstruction("xml", "version='1.0'")
        ' The configuration document is built and saved on every call, whatever the counts are. It
        ' holds four blocks: limits, layers, crs and locations.
        sDoku6.AppendChild(s)
        s = sDoku6.CreateComment("JalreTra: " & "Configuration, " & Now)
        sDoku6.AppendChild(s)
        ENT = sDoku6.CreateElement("ns1:Config")
        LN = sDoku6.CreateAttribute("xmlns:ns1")
        LN.Value = "http://www.JalreTra.de"
        ENT.setAttributeNode(LN)
        sDoku6.AppendChild(ENT)

        ENT.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab))
        ' limits holds pubMAT's xmin, ymin, xmax and ymax, each written with a decimal point.
        NR = sDoku6.CreateElement("ns1:limits")
        cen = sDoku6.CreateDocumentFragment()
        cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
        NM = sDoku6.CreateElement("ns1:xmin")
        NM.appendChild(sDoku6.CreateTextNode(pubMAT.xmin.ToString.Replace(",", ".")))
        cen.appendChild(NM)
        NR.appendChild(cen)

        cen = sDoku6.CreateDocumentFragment()
        cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
        NM = sDoku6.CreateElement("ns1:ymin")
        NM.appendChild(sDoku6.CreateTextNode(pubMAT.ymin.ToString.Replace(",", ".")))
        cen.appendChild(NM)
        NR.appendChild(cen)

        cen = sDoku6.CreateDocumentFragment()
        cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
        NM = sDoku6.CreateElement("ns1:xmax")
        NM.appendChild(sDoku6.CreateTextNode(pubMAT.xmax.ToString.Replace(",", ".")))
        cen.appendChild(NM)
        NR.appendChild(cen)

        cen = sDoku6.CreateDocumentFragment()
        cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
        NM = sDoku6.CreateElement("ns1:ymax")
        NM.appendChild(sDoku6.CreateTextNode(pubMAT.ymax.ToString.Replace(",", ".")))
        cen.appendChild(NM)
        NR.appendChild(cen)

        NR.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab))
        ENT.appendChild(NR)

        ENT.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab))
        ' layer0 carries pubCountLayer, and each layer name follows in an element whose own name
        ' ends with its index. Example: two layers give layer0 2, then layer1 and layer2. Unlike
        ' the area ID lists, the index here is part of the element name.
        NR = sDoku6.CreateElement("ns1:layers")
        cen = sDoku6.CreateDocumentFragment()
        cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
        NM = sDoku6.CreateElement("ns1:layer0")
        NM.appendChild(sDoku6.CreateTextNode(pubCountLayer))
        cen.appendChild(NM)
        NR.appendChild(cen)
        ' Layer names are read from pubLayer(1) up to pubLayer(pubCountLayer). A count of 0 leaves
        ' layer0 alone in the block.
        For n = 1 To pubCountLayer
            cen = sDoku6.CreateDocumentFragment()
            cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku6.CreateElement("ns1:layer" & n)
            NM.appendChild(sDoku6.CreateTextNode(pubLayer(n)))
            cen.appendChild(NM)
            NR.appendChild(cen)
        Next
        NR.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab))
        ENT.appendChild(NR)

        ENT.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab))
        ' crs stores ten values as they are: five main settings and five in/out settings, in the
        ' same order (typ, proj, null, unit, datum). pubCRSMainL0 and pubCRSInOutL0 are written as
        ' mainnull and inoutnull.
        NR = sDoku6.CreateElement("ns1:crs")
        cen = sDoku6.CreateDocumentFragment()
        cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
        NM = sDoku6.CreateElement("ns1:maintyp")
        NM.appendChild(sDoku6.CreateTextNode(pubCRSMainTyp))
        cen.appendChild(NM)
        NR.appendChild(cen)

        cen = sDoku6.CreateDocumentFragment()
        cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
        NM = sDoku6.CreateElement("ns1:mainproj")
        NM.appendChild(sDoku6.CreateTextNode(pubCRSMainProj))
        cen.appendChild(NM)
        NR.appendChild(cen)

        cen = sDoku6.CreateDocumentFragment()
        cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
        NM = sDoku6.CreateElement("ns1:mainnull")
        NM.appendChild(sDoku6.CreateTextNode(pubCRSMainL0))
        cen.appendChild(NM)
        NR.appendChild(cen)

        cen = sDoku6.CreateDocumentFragment()
        cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
        NM = sDoku6.CreateElement("ns1:mainunit")
        NM.appendChild(sDoku6.CreateTextNode(pubCRSMainUnit))
        cen.appendChild(NM)
        NR.appendChild(cen)

        cen = sDoku6.CreateDocumentFragment()
        cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
        NM = sDoku6.CreateElement("ns1:maindatum")
        NM.appendChild(sDoku6.CreateTextNode(pubCRSMainDatum))
        cen.appendChild(NM)
        NR.appendChild(cen)

        cen = sDoku6.CreateDocumentFragment()
        cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
        NM = sDoku6.CreateElement("ns1:inouttyp")
        NM.appendChild(sDoku6.CreateTextNode(pubCRSInOutTyp))
        cen.appendChild(NM)
        NR.appendChild(cen)

        cen = sDoku6.CreateDocumentFragment()
        cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
        NM = sDoku6.CreateElement("ns1:inoutproj")
        NM.appendChild(sDoku6.CreateTextNode(pubCRSInOutProj))
        cen.appendChild(NM)
        NR.appendChild(cen)

        cen = sDoku6.CreateDocumentFragment()
        cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
        NM = sDoku6.CreateElement("ns1:inoutnull")
        NM.appendChild(sDoku6.CreateTextNode(pubCRSInOutL0))
        cen.appendChild(NM)
        NR.appendChild(cen)

        cen = sDoku6.CreateDocumentFragment()
        cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
        NM = sDoku6.CreateElement("ns1:inoutunit")
        NM.appendChild(sDoku6.CreateTextNode(pubCRSInOutUnit))
        cen.appendChild(NM)
        NR.appendChild(cen)

        cen = sDoku6.CreateDocumentFragment()
        cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
        NM = sDoku6.CreateElement("ns1:inoutdatum")
        NM.appendChild(sDoku6.CreateTextNode(pubCRSInOutDatum))
        cen.appendChild(NM)
        NR.appendChild(cen)

        NR.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab))
        ENT.appendChild(NR)

        ENT.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab))
        ' locations starts with loc0 holding pubCountLocations, then three elements per location,
        ' each suffixed with the location's index. Example: one location gives loc0 1, then
        ' locname1, locxcoord1 and locycoord1.
        NR = sDoku6.CreateElement("ns1:locations")
        cen = sDoku6.CreateDocumentFragment()
        cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
        NM = sDoku6.CreateElement("ns1:loc0")
        NM.appendChild(sDoku6.CreateTextNode(pubCountLocations))
        cen.appendChild(NM)
        NR.appendChild(cen)
        For n = 1 To pubCountLocations
            cen = sDoku6.CreateDocumentFragment()
            cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku6.CreateElement("ns1:locname" & n)
            NM.appendChild(sDoku6.CreateTextNode(pubLocationNames(n)))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku6.CreateDocumentFragment()
            cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku6.CreateElement("ns1:locxcoord" & n)
            ' Location coordinates get the same comma-to-point replacement as the other decimal
            ' values.
            NM.appendChild(sDoku6.CreateTextNode(pubLocationCoords(n).x.ToString.Replace(",", ".")))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku6.CreateDocumentFragment()
            cen.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku6.CreateElement("ns1:locycoord" & n)
            NM.appendChild(sDoku6.CreateTextNode(pubLocationCoords(n).y.ToString.Replace(",", ".")))
            cen.appendChild(NM)
            NR.appendChild(cen)
        Next
        NR.appendChild(sDoku6.CreateTextNode(vbCrLf & vbTab))
        ENT.appendChild(NR)

        ENT.appendChild(sDoku6.CreateTextNode(vbCrLf))

        LN = Nothing
        NM = Nothing
        cen = Nothing
        NR = Nothing
        ENT = Nothing
        s = Nothing
        ' Saved without a noFILE test because cfgFile always holds a real name. The status label
        ' still shows the text file's name during this step.
        sDoku6.Save(cfgFile)

        'speichern des Schemata
        frmplot.LabelFileStatus.Text = schemaFile
        ' The label now shows schemaFile, which is noFILE whenever there is no attribute data.
        u = sDoku4.CreateProcessingInstruction("xml", "version='1.0'")
        sDoku4.AppendChild(u)
        u = sDoku4.CreateComment("JalreTra: " & "Schema Data, " & Now)
        sDoku4.AppendChild(u)
        ' Each schema class becomes a cls element, and its attribute definitions get element names
        ' built from the class ID and the attribute index.
        ENT = sDoku4.CreateElement("ns1:Classes")
        LN = sDoku4.CreateAttribute("xmlns:ns1")
        LN.Value = "http://www.JalreTra.de"
        ENT.setAttributeNode(LN)
        sDoku4.AppendChild(ENT)

        hilf = 0
        For ix = 1 To pubCountSchema
            hilf = hilf + 1
            ENT.appendChild(sDoku4.CreateTextNode(vbCrLf & vbTab))
            NR = sDoku4.CreateElement("ns1:cls")
            LN = sDoku4.CreateAttribute("No")
            LN.Value = hilf
            NR.setAttributeNode(LN)

            cen = sDoku4.CreateDocumentFragment()
            cen.appendChild(sDoku4.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku4.CreateElement("ns1:activ")
            NM.appendChild(sDoku4.CreateTextNode(pubDataSchema(ix).activ))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku4.CreateDocumentFragment()
            cen.appendChild(sDoku4.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku4.CreateElement("ns1:grtyp")
            NM.appendChild(sDoku4.CreateTextNode(pubDataSchema(ix).grtyp))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku4.CreateDocumentFragment()
            cen.appendChild(sDoku4.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku4.CreateElement("ns1:ID")
            NM.appendChild(sDoku4.CreateTextNode(pubDataSchema(ix).ID))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku4.CreateDocumentFragment()
            cen.appendChild(sDoku4.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku4.CreateElement("ns1:name")
            NM.appendChild(sDoku4.CreateTextNode(pubDataSchema(ix).name))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku4.CreateDocumentFragment()
            cen.appendChild(sDoku4.CreateTextNode(vbCrLf & vbTab & vbTab))
            ' Format pads both numbers to four digits, so class ID 7 gives attr00070000 for the
            ' slot holding aNames(0), the number of attributes. IDs or counts above 9999 simply
            ' produce more digits.
            NM = sDoku4.CreateElement("ns1:attr" & Format(pubDataSchema(ix).ID, "0000") & Format(0, "0000"))
            NM.appendChild(sDoku4.CreateTextNode(pubDataSchema(ix).aNames(0)))
            cen.appendChild(NM)
            NR.appendChild(cen)

            ' For each attribute n, four elements share the same eight-digit suffix: attr (the
            ' name), bounded, minBound and maxBound. Example: class ID 7 with attribute 2 gives
            ' attr00070002, bounded00070002, minBound00070002 and maxBound00070002.
            For n = 1 To pubDataSchema(ix).aNames(0)
                cen = sDoku4.CreateDocumentFragment()
                cen.appendChild(sDoku4.CreateTextNode(vbCrLf & vbTab & vbTab))
                NM = sDoku4.CreateElement("ns1:attr" & Format(pubDataSchema(ix).ID, "0000") & Format(n, "0000"))
                NM.appendChild(sDoku4.CreateTextNode(pubDataSchema(ix).aNames(n)))
                cen.appendChild(NM)
                NR.appendChild(cen)

                cen = sDoku4.CreateDocumentFragment()
                cen.appendChild(sDoku4.CreateTextNode(vbCrLf & vbTab & vbTab))
                NM = sDoku4.CreateElement("ns1:bounded" & Format(pubDataSchema(ix).ID, "0000") & Format(n, "0000"))
                NM.appendChild(sDoku4.CreateTextNode(pubDataSchema(ix).bounded(n)))
                cen.appendChild(NM)
                NR.appendChild(cen)

                cen = sDoku4.CreateDocumentFragment()
                cen.appendChild(sDoku4.CreateTextNode(vbCrLf & vbTab & vbTab))
                NM = sDoku4.CreateElement("ns1:minBound" & Format(pubDataSchema(ix).ID, "0000") & Format(n, "0000"))
                NM.appendChild(sDoku4.CreateTextNode(pubDataSchema(ix).minBound(n)))
                cen.appendChild(NM)
                NR.appendChild(cen)

                cen = sDoku4.CreateDocumentFragment()
                cen.appendChild(sDoku4.CreateTextNode(vbCrLf & vbTab & vbTab))
                NM = sDoku4.CreateElement("ns1:maxBound" & Format(pubDataSchema(ix).ID, "0000") & Format(n, "0000"))
                NM.appendChild(sDoku4.CreateTextNode(pubDataSchema(ix).maxBound(n)))
                cen.appendChild(NM)
                NR.appendChild(cen)
            Next

            NR.appendChild(sDoku4.CreateTextNode(vbCrLf & vbTab))
            ENT.appendChild(NR)

            ' Same thousand-record progress step, counted on the class index.
            If ix Mod 1000 = 0 Then
                OP += 1000
                frmplot.ProgressBar1.Value = (OP / maximum) * 100
                System.Windows.Forms.Application.DoEvents()
            End If
        Next

        ENT.appendChild(sDoku4.CreateTextNode(vbCrLf))

        LN = Nothing
        NM = Nothing
        cen = Nothing
        NR = Nothing
        ENT = Nothing
        u = Nothing
        If schemaFile = noFILE Then
        Else
            sDoku4.Save(schemaFile)
        End If

        'speicherung der Daten
        OP = pubCountPoint + pubCountLine + pubCountArea + pubCountText + pubCountSchema
        ' The progress base now includes the schema classes.
        frmplot.LabelFileStatus.Text = dataFile
        t2 = sDoku5.CreateProcessingInstruction("xml", "version='1.0'")
        sDoku5.AppendChild(t2)
        t2 = sDoku5.CreateComment("JalreTra: " & "Attribute Data, " & Now)
        sDoku5.AppendChild(t2)
        ' Each attribute record becomes an ns1:attr element with a No attribute. Its values are
        ' written under names that match the attribute names in the schema file.
        ENT = sDoku5.CreateElement("ns1:Attributes")
        LN = sDoku5.CreateAttribute("xmlns:ns1")
        LN.Value = "http://www.JalreTra.de"
        ENT.setAttributeNode(LN)
        sDoku5.AppendChild(ENT)

        hilf = 0
        For ix = 1 To pubCountData
            hilf = hilf + 1
            ENT.appendChild(sDoku5.CreateTextNode(vbCrLf & vbTab))
            NR = sDoku5.CreateElement("ns1:attr")
            LN = sDoku5.CreateAttribute("No")
            LN.Value = hilf
            NR.setAttributeNode(LN)

            cen = sDoku5.CreateDocumentFragment()
            cen.appendChild(sDoku5.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku5.CreateElement("ns1:activ")
            NM.appendChild(sDoku5.CreateTextNode(pubPlotData(ix).activ))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku5.CreateDocumentFragment()
            cen.appendChild(sDoku5.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku5.CreateElement("ns1:cls")
            ' cls is used below as an index into pubDataSchema, so it must lie within 1 to
            ' pubCountSchema. The index itself is written here, while the value names use that
            ' class's ID.
            NM.appendChild(sDoku5.CreateTextNode(pubPlotData(ix).cls))
            cen.appendChild(NM)
            NR.appendChild(cen)

            ' attr(0) holds the number of values stored in attr(1) onwards. The name suffix comes
            ' from the class's ID, not from cls. Example: with cls 2 and pubDataSchema(2).ID 7,
            ' value 1 is written as attr00070001, the same name the schema file gives that
            ' attribute's definition.
            For n = 1 To pubPlotData(ix).attr(0)
                cen = sDoku5.CreateDocumentFragment()
                cen.appendChild(sDoku5.CreateTextNode(vbCrLf & vbTab & vbTab))
                NM = sDoku5.CreateElement("ns1:attr" & Format(pubDataSchema(pubPlotData(ix).cls).ID, "0000") & Format(n, "0000"))
                NM.appendChild(sDoku5.CreateTextNode(pubPlotData(ix).attr(n)))
                cen.appendChild(NM)
                NR.appendChild(cen)
            Next

            cen = sDoku5.CreateDocumentFragment()
            cen.appendChild(sDoku5.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku5.CreateElement("ns1:multi")
            NM.appendChild(sDoku5.CreateTextNode(pubPlotData(ix).multi))
            cen.appendChild(NM)
            NR.appendChild(cen)

            cen = sDoku5.CreateDocumentFragment()
            cen.appendChild(sDoku5.CreateTextNode(vbCrLf & vbTab & vbTab))
            NM = sDoku5.CreateElement("ns1:multi2")
            NM.appendChild(sDoku5.CreateTextNode(pubPlotData(ix).multi2))
            cen.appendChild(NM)
            NR.appendChild(cen)

            NR.appendChild(sDoku5.CreateTextNode(vbCrLf & vbTab))
            ENT.appendChild(NR)

            ' Same thousand-record progress step, counted on the data index.
            If ix Mod 1000 = 0 Then
                OP += 1000
                frmplot.ProgressBar1.Value = (OP / maximum) * 100
                System.Windows.Forms.Application.DoEvents()
            End If
        Next

        ENT.appendChild(sDoku5.CreateTextNode(vbCrLf))

        LN = Nothing
        NM = Nothing
        cen = Nothing
        NR = Nothing
        ENT = Nothing
        t2 = Nothing
        If dataFile = noFILE Then
        Else
            sDoku5.Save(dataFile)
        End If

        ' Reached only after every save call has returned. An exception from a Save or file call
        ' leaves the function before this line, so True is returned only after a complete save.
        saveFiles = True

        ' The status label goes back to its idle caption in the current language.
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            frmplot.LabelFileStatus.Text = "Datei-Status"
        Else
            frmplot.LabelFileStatus.Text = "File State"
        End If
        OP = pubCountPoint + pubCountLine + pubCountArea + pubCountText + pubCountSchema + pubCountData 'progressbar
        ' The completion message is shown in German or English according to pubLanguage.
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Speichern beendet!", MsgBoxStyle.Information, "Speichern")
        Else
            MsgBox("Saving finished!", MsgBoxStyle.Information, "Save")
        End If
        ' The bar is reset only after the message box is closed, so it keeps its last value while
        ' the message is shown.
        frmplot.ProgressBar1.Value = 0
        System.Windows.Forms.Application.DoEvents()
    End Function

End Module
