Option Strict Off
Option Explicit On

Imports System.IO

Partial Module ModuleDataExchange


    '###################################################################################
    'readFiles = liest mgiss-Dateien ein 
    '                               Übergabe: bestehend aus 7 Dateien -> mit Fullpath
    '###################################################################################
    Public Function readFiles(ByVal filename As String) As Boolean

        ' Each input file is parsed into its own XmlDocument: points into xmlDoc1, lines into
        ' xmlDoc2, areas into xmlDoc3, configuration into xmlDoc4, data into xmlDoc7 and texts
        ' into xmlDoc8. The schema file is passed to readSchema by name.
        Dim xmlDoc1 As New System.Xml.XmlDocument
        Dim xmlDoc2 As New System.Xml.XmlDocument
        Dim xmlDoc3 As New System.Xml.XmlDocument
        Dim xmlDoc4 As New System.Xml.XmlDocument
        Dim xmlDoc5 As New System.Xml.XmlDocument
        Dim xmlDoc6 As New System.Xml.XmlDocument
        Dim xmlDoc7 As New System.Xml.XmlDocument
        Dim xmlDoc8 As New System.Xml.XmlDocument


        'variablen/arrays
        Dim xmlNodeList As System.Xml.XmlNodeList
        Dim xmlNodeListActiv As System.Xml.XmlNodeList
        Dim xmlNodeListVis As System.Xml.XmlNodeList
        Dim xmlNodeListid As System.Xml.XmlNodeList
        Dim xmlNodeListname As System.Xml.XmlNodeList
        Dim xmlNodeListx As System.Xml.XmlNodeList
        Dim xmlNodeListy As System.Xml.XmlNodeList
        Dim xmlNodeListcol As System.Xml.XmlNodeList
        Dim xmlNodeListsize As System.Xml.XmlNodeList
        Dim xmlNodeListlayer As System.Xml.XmlNodeList
        Dim xmlNodeListattr As System.Xml.XmlNodeList
        Dim xmlNodeListaid As System.Xml.XmlNodeList
        Dim xmlNodeListpid0 As System.Xml.XmlNodeList
        Dim xmlNodeListpid As System.Xml.XmlNodeList
        Dim xmlNodeListeid As System.Xml.XmlNodeList
        Dim xmlNodeListlid0 As System.Xml.XmlNodeList
        Dim xmlNodeListlid As System.Xml.XmlNodeList
        Dim xmlNodeListctyp As System.Xml.XmlNodeList
        Dim xmlNodeListalhor As System.Xml.XmlNodeList
        Dim xmlNodeListalver As System.Xml.XmlNodeList
        Dim xmlNodeListorient As System.Xml.XmlNodeList
        Dim xmlNodeListsclniv As System.Xml.XmlNodeList
        Dim xmlNodeListinhalt As System.Xml.XmlNodeList
        Dim xmlNodeListmulti As System.Xml.XmlNodeList
        Dim xmlNodeListmulti2 As System.Xml.XmlNodeList
        Dim xmlNodeListattr0 As System.Xml.XmlNodeList
        Dim xmlNodeListcls As System.Xml.XmlNodeList

        Dim kPoint As Long
        Dim kLine As Long
        Dim kArea As Long
        Dim ktext As Long
        Dim kcycle As Long
        Dim kcircle As Long
        Dim kpDefinition As Long
        Dim klDefinition As Long
        Dim krucks As Long
        Dim kattr As Long
        Dim klimit As Long
        Dim attrcounter As Long
        Dim pidcounter As Long
        Dim lidcounter As Long
        Dim clscounter As Long
        Dim clsact As Long

        Dim countpoint As Long
        Dim countline As Long
        Dim countarea As Long
        Dim countpdef As Long
        Dim CountText As Long
        Dim countldef As Long
        Dim countcircle As Long
        Dim countcycle As Long
        Dim countmat As Long
        Dim countcategory As Long
        Dim countlocations As Long
        Dim countspoint As Long
        Dim countsline As Long
        Dim counthygra As Long
        Dim countthygra As Long
        Dim countspacev As Long
        Dim countelectra As Long
        Dim countgpspoint As Long
        Dim countgpsline As Long
        Dim countcrs As Long
        Dim counticaoarea As Long
        Dim countgssize As Long
        Dim countbsizenames As Long
        Dim countobjnames As Long
        Dim countsize As Long
        Dim countdsize As Long
        Dim countschema As Long
        Dim countdata As Long
        Dim countdata2 As Long

        ' aux is the running offset into the flat pIDs list of the area file. It is declared
        ' Object, so the arithmetic on it is late-bound under Option Strict Off.
        Dim aux As Object

        Dim PlotFileID As Integer
        Dim mgisdoc As System.Xml.XmlDocument

        Dim kmulti As Long
        Dim kmulti2 As Long

        Dim NameListe As System.Xml.XmlNodeList
        Dim strlayer As String
        Dim layer0 As Long

        Dim remtyp As System.Xml.XmlNodeList
        Dim remproj As System.Xml.XmlNodeList
        Dim remnull As System.Xml.XmlNodeList
        Dim remunit As System.Xml.XmlNodeList
        Dim remdatum As System.Xml.XmlNodeList
        Dim atyp As System.Xml.XmlNodeList
        Dim aproj As System.Xml.XmlNodeList
        Dim anull As System.Xml.XmlNodeList
        Dim aunit As System.Xml.XmlNodeList
        Dim adatum As System.Xml.XmlNodeList
        Dim loc0 As System.Xml.XmlNodeList
        Dim locnam As System.Xml.XmlNodeList
        Dim locx As System.Xml.XmlNodeList
        Dim locy As System.Xml.XmlNodeList
        Dim strbez As String
        ' loaderror has several jobs. It is the success flag of each Load. In the text section it
        ' is the switch for whether all alignment tags are present. At the end it is the
        ' function's return value.
        Dim loaderror As Boolean
        Dim layerloaded As Boolean
        Dim schemaresult As Integer
        Dim crs As String

        ' These template instances are added to the public lists one at a time. After each Add a
        ' new instance replaces the old one, so the next record starts from a fresh object.
        Dim plotpoint As New ModuleBaseGeom.mgisPLOTPOINTS
        Dim plotline As New ModuleBaseGeom.mgisPLOTLINES
        Dim plotarea As New ModuleBaseGeom.mgisPLOTAREAS
        Dim plottext As New ModuleBaseGeom.mgisPLOTTEXTS
        Dim plotdata As New ModuleBaseData.mgisPLOTDATA


        Dim myStringBuilder As New System.Text.StringBuilder

        Dim xml As System.Xml.XmlNodeList
        ' childnodes1 is sized later by ReDim to (pubCountSchema, pubSizeData). Cell (s, a) holds
        ' every element carrying attribute a of schema s, in document order.
        Dim childnodes1(,) As System.Xml.XmlNodeList
        Dim childnodes2 As System.Xml.XmlNodeList
        Dim childnodes3 As System.Xml.XmlNodeList
        Dim childnodes4 As System.Xml.XmlNodeList
        Dim childnodes5 As System.Xml.XmlNodeList
        Dim childnodes6 As System.Xml.XmlNodeList

        ' With XmlResolver set to Nothing, Load does not fetch external DTDs or entities that the
        ' files refer to.
        xmlDoc1.XmlResolver = Nothing
        xmlDoc2.XmlResolver = Nothing
        xmlDoc3.XmlResolver = Nothing
        xmlDoc4.XmlResolver = Nothing
        xmlDoc7.XmlResolver = Nothing
        xmlDoc8.XmlResolver = Nothing

        ' The window title shows the full path of the project file being loaded.
        frmplot.Text = "JalreTra " & filename

        'Projektdatei lesen: Namen der Einzeldateien
        ' They are relative to the project's folder, the current directory after Windows' file
        ' dialog; Mono's dialog leaves it unchanged.
        ChDir(IO.Path.GetDirectoryName(filename))
        ' The project file is a plain text list of seven entries read with Input in a fixed order:
        ' configuration, point, line, area, text, data, schema. A project file with fewer entries
        ' makes Input fail, and that exception is not caught here.
        PlotFileID = FreeFile()
        FileOpen(PlotFileID, filename, OpenMode.Input)
        Input(PlotFileID, cfgFile)
        Input(PlotFileID, pointFile)
        Input(PlotFileID, lineFile)
        Input(PlotFileID, areaFile)
        Input(PlotFileID, textFile)
        Input(PlotFileID, dataFile)
        Input(PlotFileID, schemaFile)
        ' The project file is closed before any XML is parsed, so its handle is not held during
        ' the long load.
        FileClose(PlotFileID)

        ' DoEvents lets the form repaint the progress bar and status label while this synchronous
        ' load runs. The bar moves through 0, 17, 33, 50, 67, 83 and 100, roughly one sixth per
        ' stage.
        frmplot.ProgressBar1.Value = 0
        System.Windows.Forms.Application.DoEvents()


        'XML-Daten auf dem Datenträger lesen

        If pointFile <> noFILE Then
            ' The status label names the file being read. Every optional file is skipped entirely
            ' when its name equals noFILE.
            frmplot.LabelFileStatus.Text = pointFile
            loaderror = False
            Try
                xmlDoc1.Load(pointFile)
                ' loaderror becomes True only after Load succeeds. Any exception from a missing,
                ' unreadable or malformed file goes to the Catch.
                loaderror = True
            Catch
                loaderror = False
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Datei " & pointFile & " konnte nicht gelesen werden!", MsgBoxStyle.Critical, "Nutzerdaten")
                Else
                    MsgBox("File " & pointFile & " could not be read!", MsgBoxStyle.Critical, "User Data")
                End If
                ' Exit Function returns the Boolean default False. Entries that earlier sections
                ' added to the public lists stay in place.
                Exit Function
            End Try

            ' The number of point elements sets the record count. Every other list is read by the
            ' same position, so each point must contain exactly one of each tag. Those tag names
            ' must not occur elsewhere in the file, or values shift onto the wrong point.
            xml = xmlDoc1.GetElementsByTagName("point")
            countpoint = xml.Count
            pubCountPoint = countpoint
            xmlNodeListActiv = xmlDoc1.GetElementsByTagName("activ")
            xmlNodeListVis = xmlDoc1.GetElementsByTagName("vis")
            xmlNodeListid = xmlDoc1.GetElementsByTagName("ID")
            xmlNodeListname = xmlDoc1.GetElementsByTagName("name")
            xmlNodeListx = xmlDoc1.GetElementsByTagName("x")
            xmlNodeListy = xmlDoc1.GetElementsByTagName("y")
            xmlNodeListcol = xmlDoc1.GetElementsByTagName("col")
            xmlNodeListsize = xmlDoc1.GetElementsByTagName("size")
            xmlNodeListlayer = xmlDoc1.GetElementsByTagName("layer")
            xmlNodeListattr = xmlDoc1.GetElementsByTagName("attr")

            ' The entry just added is addressed as kpoint, while XmlNodeList is zero-based, hence
            ' kpoint - 1. readFiles does not clear pubPlotPoint, so this pairing needs the list to
            ' hold no earlier points when reading starts.
            For kpoint = 1 To countpoint

                'Vector2D aufbauen
                pubPlotPoint.Add(plotpoint)
                ' Under Option Strict Off, each InnerText string is converted implicitly to the
                ' field's type when it is assigned.
                pubPlotPoint(kpoint).activ = xmlNodeListActiv.Item(kpoint - 1).InnerText
                pubPlotPoint(kpoint).vis = xmlNodeListVis.Item(kpoint - 1).InnerText
                pubPlotPoint(kpoint).ID = xmlNodeListid.Item(kpoint - 1).InnerText
                pubPlotPoint(kpoint).name = xmlNodeListname.Item(kpoint - 1).InnerText
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    ' The files store decimal points. For German the point is swapped for a comma,
                    ' so "12.5" becomes "12,5", which a comma-decimal culture converts back to
                    ' 12.5 on assignment to a numeric field.
                    pubPlotPoint(kpoint).x = xmlNodeListx.Item(kpoint - 1).InnerText.Replace(".", ",")
                Else
                    pubPlotPoint(kpoint).x = xmlNodeListx.Item(kpoint - 1).InnerText
                End If
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    pubPlotPoint(kpoint).y = xmlNodeListy.Item(kpoint - 1).InnerText.Replace(".", ",")
                Else
                    pubPlotPoint(kpoint).y = xmlNodeListy.Item(kpoint - 1).InnerText
                End If
                pubPlotPoint(kpoint).col = xmlNodeListcol.Item(kpoint - 1).InnerText
                pubPlotPoint(kpoint).size = xmlNodeListsize.Item(kpoint - 1).InnerText
                pubPlotPoint(kpoint).layer = xmlNodeListlayer.Item(kpoint - 1).InnerText
                pubPlotPoint(kpoint).attr = xmlNodeListattr.Item(kpoint - 1).InnerText

                'Liste initialisieren
                plotpoint = Nothing
                ' A fresh instance is made for the next Add instead of reusing the one already
                ' stored in the list.
                plotpoint = New ModuleBaseGeom.mgisPLOTPOINTS

            Next kpoint

            xml = Nothing
            xmlNodeListActiv = Nothing
            xmlNodeListVis = Nothing
            xmlNodeListid = Nothing
            xmlNodeListname = Nothing
            xmlNodeListx = Nothing
            xmlNodeListy = Nothing
            xmlNodeListcol = Nothing
            xmlNodeListsize = Nothing
            xmlNodeListlayer = Nothing
            xmlNodeListattr = Nothing

        End If

        ' The points stage is finished. DoEvents lets the bar show it before the line file is
        ' parsed.
        frmplot.ProgressBar1.Value = 17
        System.Windows.Forms.Application.DoEvents()

        'eingelesene Daten auswerten: Linien
        'XML-Daten auf dem Datentraeger lesen

        If lineFile <> noFILE Then
            frmplot.LabelFileStatus.Text = lineFile
            loaderror = False
            Try
                xmlDoc2.Load(lineFile)
                loaderror = True
            Catch
                loaderror = False
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Datei " & lineFile & " konnte nicht gelesen werden!", MsgBoxStyle.Critical, "Nutzerdaten")
                Else
                    MsgBox("File " & lineFile & " could not be read!", MsgBoxStyle.Critical, "User Data")
                End If
                Exit Function
            End Try
            ' Line records follow the same positional pairing as points. They carry no
            ' coordinates, so no decimal replacement is needed. ltyp is read through
            ' xmlNodeListctyp, the same variable the area section later uses for atyp.
            xml = xmlDoc2.GetElementsByTagName("line")
            countline = xml.Count
            pubCountLine = countline
            xmlNodeListActiv = xmlDoc2.GetElementsByTagName("activ")
            xmlNodeListVis = xmlDoc2.GetElementsByTagName("vis")
            xmlNodeListid = xmlDoc2.GetElementsByTagName("ID")
            xmlNodeListname = xmlDoc2.GetElementsByTagName("name")
            xmlNodeListaid = xmlDoc2.GetElementsByTagName("aID")
            xmlNodeListeid = xmlDoc2.GetElementsByTagName("eID")
            xmlNodeListcol = xmlDoc2.GetElementsByTagName("col")
            xmlNodeListctyp = xmlDoc2.GetElementsByTagName("ltyp")
            xmlNodeListlayer = xmlDoc2.GetElementsByTagName("layer")
            xmlNodeListattr = xmlDoc2.GetElementsByTagName("attr")

            ' Each line contributes one element of every listed tag. Item(kline - 1) therefore
            ' belongs to the line added in this iteration.
            For kline = 1 To countline

                'Vector2D aufbauen
                pubPlotLine.Add(plotline)
                pubPlotLine(kline).activ = xmlNodeListActiv.Item(kline - 1).InnerText
                pubPlotLine(kline).vis = xmlNodeListVis.Item(kline - 1).InnerText
                pubPlotLine(kline).ID = xmlNodeListid.Item(kline - 1).InnerText
                pubPlotLine(kline).name = xmlNodeListname.Item(kline - 1).InnerText
                pubPlotLine(kline).aID = xmlNodeListaid.Item(kline - 1).InnerText
                pubPlotLine(kline).eID = xmlNodeListeid.Item(kline - 1).InnerText
                pubPlotLine(kline).col = xmlNodeListcol.Item(kline - 1).InnerText
                pubPlotLine(kline).ltyp = xmlNodeListctyp.Item(kline - 1).InnerText
                pubPlotLine(kline).layer = xmlNodeListlayer.Item(kline - 1).InnerText
                pubPlotLine(kline).attr = xmlNodeListattr.Item(kline - 1).InnerText


                'Liste initialisieren
                plotline = Nothing
                plotline = New ModuleBaseGeom.mgisPLOTLINES

            Next kline
            xml = Nothing
            xmlNodeListActiv = Nothing
            xmlNodeListVis = Nothing
            xmlNodeListid = Nothing
            xmlNodeListname = Nothing
            xmlNodeListaid = Nothing
            xmlNodeListeid = Nothing
            xmlNodeListcol = Nothing
            xmlNodeListctyp = Nothing
            xmlNodeListlayer = Nothing
            xmlNodeListattr = Nothing

        End If

        frmplot.ProgressBar1.Value = 33
        System.Windows.Forms.Application.DoEvents()

        'eingelesene Datein auswerten: Flaechen
        'XML-Daten auf dem Datentraeger lesen

        If areaFile <> noFILE Then
            frmplot.LabelFileStatus.Text = areaFile
            loaderror = False
            Try
                xmlDoc3.Load(areaFile)
                loaderror = True
            Catch
                loaderror = False
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Datei " & areaFile & " konnte nicht gelesen werden!", MsgBoxStyle.Critical, "Nutzerdaten")
                Else
                    MsgBox("File " & areaFile & " could not be read!", MsgBoxStyle.Critical, "User Data")
                End If
                Exit Function
            End Try
            ' In the area file, pID0 and lID0 are per-area counts, while pIDs and lIDs are flat
            ' lists that run across all areas one after another.
            xml = xmlDoc3.GetElementsByTagName("area")
            countarea = xml.Count
            pubCountArea = countarea
            xmlNodeListActiv = xmlDoc3.GetElementsByTagName("activ")
            xmlNodeListVis = xmlDoc3.GetElementsByTagName("vis")
            xmlNodeListid = xmlDoc3.GetElementsByTagName("ID")
            xmlNodeListname = xmlDoc3.GetElementsByTagName("name")
            xmlNodeListpid0 = xmlDoc3.GetElementsByTagName("pID0")
            xmlNodeListpid = xmlDoc3.GetElementsByTagName("pIDs")
            xmlNodeListlid0 = xmlDoc3.GetElementsByTagName("lID0")
            xmlNodeListlid = xmlDoc3.GetElementsByTagName("lIDs")
            xmlNodeListcol = xmlDoc3.GetElementsByTagName("col")
            xmlNodeListctyp = xmlDoc3.GetElementsByTagName("atyp")
            xmlNodeListlayer = xmlDoc3.GetElementsByTagName("layer")
            xmlNodeListattr = xmlDoc3.GetElementsByTagName("attr")

            ' The offset starts at the first pIDs element. It grows by each area's count after
            ' that area is read.
            aux = 0

            For karea = 1 To countarea

                'Vector2D aufbauen
                pubPlotArea.Add(plotarea)
                pubPlotArea(karea).activ = xmlNodeListActiv.Item(karea - 1).InnerText
                pubPlotArea(karea).vis = xmlNodeListVis.Item(karea - 1).InnerText
                pubPlotArea(karea).ID = xmlNodeListid.Item(karea - 1).InnerText
                pubPlotArea(karea).name = xmlNodeListname.Item(karea - 1).InnerText
                ' pIDS(0) keeps the count and slots 1 to count keep the IDs. A count of 0 makes
                ' the inner loop run zero times.
                pubPlotArea(karea).pIDS(0) = xmlNodeListpid0.Item(karea - 1).InnerText
                For pidcounter = 1 To pubPlotArea(karea).pIDS(0)
                    ' An area's IDs start at position aux. For example, area 1 with pID0 = 3 reads
                    ' items 0, 1 and 2. aux then becomes 3, so area 2 with pID0 = 2 reads items 3
                    ' and 4.
                    pubPlotArea(karea).pIDS(pidcounter) = xmlNodeListpid.Item(aux + pidcounter - 1).InnerText
                Next pidcounter
                ' lIDS uses the same layout as pIDS: the count sits in slot 0 and the IDs in slots
                ' 1 to count.
                pubPlotArea(karea).lIDS(0) = xmlNodeListlid0.Item(karea - 1).InnerText
                For lidcounter = 1 To pubPlotArea(karea).lIDS(0)
                    pubPlotArea(karea).lIDS(lidcounter) = xmlNodeListlid.Item(aux + lidcounter - 1).InnerText
                Next lidcounter
                pubPlotArea(karea).col = xmlNodeListcol.Item(karea - 1).InnerText
                pubPlotArea(karea).atyp = xmlNodeListctyp.Item(karea - 1).InnerText
                pubPlotArea(karea).layer = xmlNodeListlayer.Item(karea - 1).InnerText
                pubPlotArea(karea).attr = xmlNodeListattr.Item(karea - 1).InnerText

                ' The offset is advanced by this area's point count, so the next area starts right
                ' after the IDs just consumed.
                aux = aux + pubPlotArea(karea).pIDS(0)

                'Liste initialisieren
                plotarea = Nothing
                plotarea = New ModuleBaseGeom.mgisPLOTAREAS

            Next karea
            xml = Nothing
            xmlNodeListActiv = Nothing
            xmlNodeListVis = Nothing
            xmlNodeListid = Nothing
            xmlNodeListname = Nothing
            xmlNodeListpid0 = Nothing
            xmlNodeListpid = Nothing
            xmlNodeListlid0 = Nothing
            xmlNodeListlid = Nothing
            xmlNodeListcol = Nothing
            xmlNodeListctyp = Nothing
            xmlNodeListlayer = Nothing
            xmlNodeListattr = Nothing

        End If

        frmplot.ProgressBar1.Value = 50
        System.Windows.Forms.Application.DoEvents()


        'eingelesene Datein auswerten: Texte
        'XML-Daten auf dem Datentraeger lesen

        If textFile <> noFILE Then
            frmplot.LabelFileStatus.Text = textFile
            loaderror = False
            Try
                xmlDoc8.Load(textFile)
                loaderror = True
            Catch
                loaderror = False
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Datei " & textFile & " konnte nicht gelesen werden!", MsgBoxStyle.Critical, "Nutzerdaten")
                Else
                    MsgBox("File " & textFile & " could not be read!", MsgBoxStyle.Critical, "User Data")
                End If
                Exit Function
            End Try
            ' Texts come from xmlDoc8. The displayed content sits in the value element and ends up
            ' in inhalt.
            xml = xmlDoc8.GetElementsByTagName("text")
            CountText = xml.Count
            pubCountText = CountText
            xmlNodeListActiv = xmlDoc8.GetElementsByTagName("activ")
            xmlNodeListVis = xmlDoc8.GetElementsByTagName("vis")
            xmlNodeListid = xmlDoc8.GetElementsByTagName("ID")
            xmlNodeListname = xmlDoc8.GetElementsByTagName("name")
            xmlNodeListx = xmlDoc8.GetElementsByTagName("x")
            xmlNodeListy = xmlDoc8.GetElementsByTagName("y")
            xmlNodeListcol = xmlDoc8.GetElementsByTagName("col")
            xmlNodeListsize = xmlDoc8.GetElementsByTagName("size")
            xmlNodeListalhor = xmlDoc8.GetElementsByTagName("alhor")
            xmlNodeListalver = xmlDoc8.GetElementsByTagName("alver")
            xmlNodeListorient = xmlDoc8.GetElementsByTagName("orient")
            xmlNodeListsclniv = xmlDoc8.GetElementsByTagName("sclniv")
            xmlNodeListlayer = xmlDoc8.GetElementsByTagName("layer")
            xmlNodeListinhalt = xmlDoc8.GetElementsByTagName("value")

            'Texteigenschaften gespiegelt? 1=ja 0=nein
            If xmlNodeListalhor.Count <> 0 And xmlNodeListalver.Count <> 0 And xmlNodeListorient.Count <> 0 And xmlNodeListsclniv.Count <> 0 Then
                'std-> alles miteinlesen
                loaderror = True
            Else
                'compatibilitaet zu 6.0.1
                loaderror = False
            End If

            ' Here loaderror is True only when alhor, alver, orient and sclniv each occur at least
            ' once in the file. Only presence is checked, not that every text has its own copy.
            For ktext = 1 To CountText

                'Vector2D aufbauen
                pubPlotText.Add(plottext)
                pubPlotText(ktext).activ = xmlNodeListActiv.Item(ktext - 1).InnerText
                pubPlotText(ktext).vis = xmlNodeListVis.Item(ktext - 1).InnerText
                pubPlotText(ktext).ID = xmlNodeListid.Item(ktext - 1).InnerText
                pubPlotText(ktext).name = xmlNodeListname.Item(ktext - 1).InnerText
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    pubPlotText(ktext).x = xmlNodeListx.Item(ktext - 1).InnerText.Replace(".", ",")
                Else
                    pubPlotText(ktext).x = xmlNodeListx.Item(ktext - 1).InnerText
                End If
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    pubPlotText(ktext).y = xmlNodeListy.Item(ktext - 1).InnerText.Replace(".", ",")
                Else
                    pubPlotText(ktext).y = xmlNodeListy.Item(ktext - 1).InnerText
                End If
                pubPlotText(ktext).col = xmlNodeListcol.Item(ktext - 1).InnerText
                pubPlotText(ktext).size = xmlNodeListsize.Item(ktext - 1).InnerText

                ' When the alignment tags are absent, every text gets the defaults 1, 1, 0 and 1
                ' instead.
                If loaderror = True Then
                    pubPlotText(ktext).alignhor = xmlNodeListalhor.Item(ktext - 1).InnerText
                    pubPlotText(ktext).alignver = xmlNodeListalver.Item(ktext - 1).InnerText
                    If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        ' orient is a decimal value like the coordinates, so it gets the same
                        ' point-to-comma swap for German.
                        pubPlotText(ktext).orient = xmlNodeListorient.Item(ktext - 1).InnerText.Replace(".", ",")
                    Else
                        pubPlotText(ktext).orient = xmlNodeListorient.Item(ktext - 1).InnerText
                    End If
                    pubPlotText(ktext).scaleniv = xmlNodeListsclniv.Item(ktext - 1).InnerText
                Else
                    pubPlotText(ktext).alignhor = 1
                    pubPlotText(ktext).alignver = 1
                    pubPlotText(ktext).orient = 0
                    pubPlotText(ktext).scaleniv = 1
                End If

                pubPlotText(ktext).layer = xmlNodeListlayer.Item(ktext - 1).InnerText
                ' layer and value are read for every text whether or not the alignment tags were
                ' present.
                pubPlotText(ktext).inhalt = xmlNodeListinhalt.Item(ktext - 1).InnerText

                'Liste initialisieren
                plottext = Nothing
                plottext = New ModuleBaseGeom.mgisPLOTTEXTS

            Next ktext
            xml = Nothing
            xmlNodeListActiv = Nothing
            xmlNodeListVis = Nothing
            xmlNodeListid = Nothing
            xmlNodeListname = Nothing
            xmlNodeListx = Nothing
            xmlNodeListy = Nothing
            xmlNodeListcol = Nothing
            xmlNodeListsize = Nothing
            xmlNodeListalhor = Nothing
            xmlNodeListalver = Nothing
            xmlNodeListvis = Nothing
            xmlNodeListorient = Nothing
            xmlNodeListsclniv = Nothing
            xmlNodeListlayer = Nothing
            xmlNodeListinhalt = Nothing

        End If

        ' The text stage is finished. The configuration file comes next and is not optional.
        frmplot.ProgressBar1.Value = 67
        System.Windows.Forms.Application.DoEvents()


        'eingelesene Datein auswerten: cfg
        'XML-Daten auf dem Datentraeger lesen
        loaderror = False
        Try
            ' Unlike the other files, the configuration file has no noFILE check, so the project
            ' must name a readable one. A failure returns False, with geometry from earlier
            ' sections already stored.
            xmlDoc4.Load(cfgFile)
            loaderror = True
        Catch
            loaderror = False
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Datei " & cfgFile & " konnte nicht gelesen werden!", MsgBoxStyle.Critical, "Nutzerdaten")
            Else
                MsgBox("File " & cfgFile & " could not be read!", MsgBoxStyle.Critical, "User Data")
            End If
            Exit Function
        End Try

        'variablen zum Vergleich der Originaldaten
        xml = xmlDoc4.GetElementsByTagName("limits")
        ' The limits are taken from the first xmin, ymin, xmax and ymax elements in the file. If a
        ' tag is absent, Item(0) returns Nothing and InnerText then throws a
        ' NullReferenceException, which is not caught here.
        xmlNodeListid = xmlDoc4.GetElementsByTagName("xmin")
        xmlNodeListname = xmlDoc4.GetElementsByTagName("ymin")
        xmlNodeListx = xmlDoc4.GetElementsByTagName("xmax")
        xmlNodeListy = xmlDoc4.GetElementsByTagName("ymax")
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            pubMAT.xmin = xmlNodeListid.Item(0).InnerText.Replace(".", ",")
        Else
            pubMAT.xmin = xmlNodeListid.Item(0).InnerText
        End If
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            pubMAT.ymin = xmlNodeListname.Item(0).InnerText.Replace(".", ",")
        Else
            pubMAT.ymin = xmlNodeListname.Item(0).InnerText
        End If
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            pubMAT.xmax = xmlNodeListx.Item(0).InnerText.Replace(".", ",")
        Else
            pubMAT.xmax = xmlNodeListx.Item(0).InnerText
        End If
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            pubMAT.ymax = xmlNodeListy.Item(0).InnerText.Replace(".", ",")
        Else
            pubMAT.ymax = xmlNodeListy.Item(0).InnerText
        End If
        xml = Nothing
        xmlNodeListActiv = Nothing
        xmlNodeListid = Nothing
        xmlNodeListname = Nothing
        xmlNodeListx = Nothing
        xmlNodeListy = Nothing
        xmlNodeListcol = Nothing
        xmlNodeListsize = Nothing
        xmlNodeListalhor = Nothing
        xmlNodeListalver = Nothing

        ' The layers block is optional. layer0 holds a count N, and elements layer1 to layerN each
        ' hold a string passed to saveLayer. For example, layer0 = 2 reads layer1 and then layer2.
        ' ktext is reused as the counter.
        xml = xmlDoc4.GetElementsByTagName("layers")
        If xml.Count > 0 Then
            xmlNodeListid = xmlDoc4.GetElementsByTagName("layer0")
            layer0 = xmlNodeListid.Item(0).InnerText
            For ktext = 1 To layer0
                xmlNodeListname = xmlDoc4.GetElementsByTagName("layer" & ktext)
                strlayer = xmlNodeListname.Item(0).InnerText
                'Liste in pubLayer einlesen
                layerloaded = saveLayer(strlayer)
            Next ktext
        End If
        xml = Nothing
        xmlNodeListActiv = Nothing
        xmlNodeListid = Nothing
        xmlNodeListname = Nothing
        xmlNodeListx = Nothing
        xmlNodeListy = Nothing
        xmlNodeListcol = Nothing
        xmlNodeListsize = Nothing
        xmlNodeListalhor = Nothing
        xmlNodeListalver = Nothing
        xmlNodeListvis = Nothing
        xmlNodeListorient = Nothing


        'Koordinatenreferenzsystem 
        xml = xmlDoc4.GetElementsByTagName("crs")

        ' Two coordinate reference sets are read: main and inout. Each consists of type,
        ' projection, null, unit and datum. Only the unit tags are optional; the others must exist
        ' or Item(0) yields Nothing.
        remtyp = xmlDoc4.GetElementsByTagName("maintyp")
        remproj = xmlDoc4.GetElementsByTagName("mainproj")
        remnull = xmlDoc4.GetElementsByTagName("mainnull")
        remunit = xmlDoc4.GetElementsByTagName("mainunit")
        remdatum = xmlDoc4.GetElementsByTagName("maindatum")
        atyp = xmlDoc4.GetElementsByTagName("inouttyp")
        aproj = xmlDoc4.GetElementsByTagName("inoutproj")
        anull = xmlDoc4.GetElementsByTagName("inoutnull")
        aunit = xmlDoc4.GetElementsByTagName("inoutunit")
        adatum = xmlDoc4.GetElementsByTagName("inoutdatum")

        'übernehmen
        pubCRSMainTyp = remtyp.Item(0).InnerText
        pubCRSMainProj = remproj.Item(0).InnerText
        pubCRSMainL0 = remnull.Item(0).InnerText
        ' A configuration without a mainunit element falls back to meters. The inout unit below
        ' follows the same rule.
        If remunit.Count > 0 Then
            pubCRSMainUnit = remunit.Item(0).InnerText
        Else
            pubCRSMainUnit = enumCRSunit.CRSmeter
        End If
        pubCRSMainDatum = remdatum.Item(0).InnerText
        pubCRSInOutTyp = atyp.Item(0).InnerText
        pubCRSInOutProj = aproj.Item(0).InnerText
        pubCRSInOutL0 = anull.Item(0).InnerText
        If aunit.Count > 0 Then
            pubCRSInOutUnit = aunit.Item(0).InnerText
        Else
            pubCRSInOutUnit = enumCRSunit.CRSmeter
        End If
        pubCRSInOutDatum = adatum.Item(0).InnerText

        'Ausgabe
        strbez = ""
        ' Only a projected main type appends ":" and the projection name to the type label. The
        ' type, datum and unit labels are looked up in the pubCRS name arrays by the stored
        ' values.
        If pubCRSMainTyp = enumCRStyp.CRStProjected Then
            strbez = ":" & pubCRSproj(pubCRSMainProj)
        End If
        frmplot.LabelCStypeText.Text = pubCRStyp(pubCRSMainTyp) & strbez
        frmplot.LabelCSdatumText.Text = pubCRSdatum(pubCRSMainDatum)
        frmplot.LabelCSunitText.Text = pubCRSunit(pubCRSMainUnit)

        'Liste initialisieren
        xml = Nothing
        xmlNodeListActiv = Nothing
        xmlNodeListid = Nothing
        xmlNodeListname = Nothing
        xmlNodeListx = Nothing
        xmlNodeListy = Nothing
        xmlNodeListcol = Nothing
        xmlNodeListsize = Nothing
        xmlNodeListalhor = Nothing
        xmlNodeListalver = Nothing
        remtyp = Nothing
        remproj = Nothing
        remnull = Nothing
        remunit = Nothing
        remdatum = Nothing
        atyp = Nothing
        aproj = Nothing
        anull = Nothing
        aunit = Nothing
        adatum = Nothing

        'Location
        xml = xmlDoc4.GetElementsByTagName("locations")
        ' The locations block is optional. loc0 holds a count, and for each k the elements
        ' locnamek, locxcoordk and locycoordk are read; a count of 2 reads locname1 through
        ' locycoord2. pubLocationNames and pubLocationCoords must already have room up to that
        ' index.
        If xml.Count > 0 Then
            loc0 = xmlDoc4.GetElementsByTagName("loc0")
            pubCountLocations = loc0.Item(0).InnerText
            For klimit = 1 To pubCountLocations
                locnam = xmlDoc4.GetElementsByTagName("locname" & klimit)
                pubLocationNames(klimit) = locnam.Item(0).InnerText
                locx = xmlDoc4.GetElementsByTagName("locxcoord" & klimit)
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    ' Location coordinates get the same decimal swap as point coordinates.
                    pubLocationCoords(klimit).x = locx.Item(0).InnerText.Replace(".", ",")
                Else
                    pubLocationCoords(klimit).x = locx.Item(0).InnerText
                End If
                locy = xmlDoc4.GetElementsByTagName("locycoord" & klimit)
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    pubLocationCoords(klimit).y = locy.Item(0).InnerText.Replace(".", ",")
                Else
                    pubLocationCoords(klimit).y = locy.Item(0).InnerText
                End If
            Next klimit
        End If

        'Liste initialisieren
        xml = Nothing
        xmlNodeListActiv = Nothing
        xmlNodeListid = Nothing
        xmlNodeListname = Nothing
        xmlNodeListx = Nothing
        xmlNodeListy = Nothing
        xmlNodeListcol = Nothing
        xmlNodeListsize = Nothing
        xmlNodeListalhor = Nothing
        xmlNodeListalver = Nothing


        'eingelesene Datein auswerten: Schema-Datei

        If schemaFile <> noFILE Then
            ' readSchema must run before the data file, because the data section sizes and indexes
            ' everything by pubCountSchema, pubDataSchema and pubSizeData. A result of -1 returns
            ' at once, skipping the data file and the completion message.
            frmplot.LabelFileStatus.Text = schemaFile
            schemaresult = readSchema(schemaFile)
            If schemaresult = -1 Then
                Return loaderror
            End If
            frmplot.ProgressBar1.Value = 83
            System.Windows.Forms.Application.DoEvents()
        End If


        'eingelesene Datein auswerten: Datendatei
        If dataFile <> noFILE Then
            frmplot.LabelFileStatus.Text = dataFile
            loaderror = False
            Try
                ' The data file is optional. A load failure again ends with False.
                xmlDoc7.Load(dataFile)
                loaderror = True
            Catch
                loaderror = False
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Datei " & dataFile & " konnte nicht gelesen werden!", MsgBoxStyle.Critical, "Nutzerdaten")
                Else
                    MsgBox("File " & dataFile & " could not be read!", MsgBoxStyle.Critical, "User Data")
                End If
                Exit Function
            End Try

            'variablen zum Vergleich der Originaldaten
            ReDim childnodes1(pubCountSchema, pubSizeData)

            ' A lookup of node lists is built per schema s and attribute a from the tag "attr"
            ' followed by s and a as four digits each. For example, s = 2 and a = 5 give
            ' "attr00020005". a runs up to aNames(0), so pubSizeData must cover the largest
            ' attribute count.
            For countschema = 1 To pubCountSchema
                For countdata = 1 To pubDataSchema(countschema).aNames(0)
                    childnodes1(countschema, countdata) = xmlDoc7.GetElementsByTagName("attr" & Format(countschema, "0000") & Format(countdata, "0000"))
                Next
            Next
            ' Records are counted by the exact tag name "attr". The numbered attr tags are
            ' different names and are not included in this count.
            xml = xmlDoc7.GetElementsByTagName("attr")
            countdata = xml.Count
            pubCountData = countdata
            xmlNodeListActiv = xmlDoc7.GetElementsByTagName("activ")
            xmlNodeListcls = xmlDoc7.GetElementsByTagName("cls")
            xmlNodeListmulti = xmlDoc7.GetElementsByTagName("multi")
            xmlNodeListmulti2 = xmlDoc7.GetElementsByTagName("multi2")
            ' The first pass adds one entry per record and numbers records within runs of equal
            ' cls. kcycle starts at -1, so the first record always opens a run. The cls sequence
            ' 1,1,2,2,2 gives clsnum 1,2,1,2,3.
            kcycle = -1
            For countdata = 1 To pubCountData                    'ID zählen für jeden AttrSchema 

                pubPlotData.Add(plotdata)
                ' Under Option Strict Off, comparing the InnerText string with the Long kcycle
                ' converts the text to a number.
                If xmlNodeListcls.Item(countdata - 1).InnerText <> kcycle Then
                    clsact = 1
                    pubPlotData(countdata).clsnum = clsact
                    kcycle = xmlNodeListcls.Item(countdata - 1).InnerText
                Else
                    clsact = clsact + 1
                    pubPlotData(countdata).clsnum = clsact
                End If

                plotdata = Nothing
                plotdata = New ModuleBaseData.mgisPLOTDATA

            Next countdata

            xmlNodeListcls = Nothing
            ' The cls list is fetched again before the second pass reads each record's class.
            xmlNodeListcls = xmlDoc7.GetElementsByTagName("cls")

            ' The second pass fills each record by position from the activ, cls, multi and multi2
            ' lists. These lists must align one-to-one with the attr elements.
            For countdata = 1 To pubCountData

                pubPlotData(countdata).activ = xmlNodeListActiv.Item(countdata - 1).InnerText
                pubPlotData(countdata).cls = xmlNodeListcls.Item(countdata - 1).InnerText
                ' attr(0) receives the attribute count of the record's schema. cls serves directly
                ' as the index into pubDataSchema, so it must lie between 1 and pubCountSchema.
                pubPlotData(countdata).attr(0) = pubDataSchema(pubPlotData(countdata).cls).aNames(0)
                For countdata2 = 1 To pubPlotData(countdata).attr(0)
                    ' Value j of a record is taken from childnodes1(cls, j) at position clsnum -
                    ' 1. A record with cls 2 and clsnum 3 gets attribute 1 from the third
                    ' attr00020001 element in the file.
                    pubPlotData(countdata).attr(countdata2) = childnodes1(pubPlotData(countdata).cls, countdata2).Item(pubPlotData(countdata).clsnum - 1).InnerText    'Zeile=cls, Spalte=countdata2, Element=Nummer Dataset in dem cls
                Next
                pubPlotData(countdata).multi = xmlNodeListmulti.Item(countdata - 1).InnerText
                pubPlotData(countdata).multi2 = xmlNodeListmulti2.Item(countdata - 1).InnerText
                ' pubCountMultiArea and pubCountMultiArea2 keep the largest multi and multi2
                ' values seen. They are only raised here, never lowered.
                If pubPlotData(countdata).multi > pubCountMultiArea Then
                    pubCountMultiArea = pubPlotData(countdata).multi
                End If
                If pubPlotData(countdata).multi2 > pubCountMultiArea2 Then
                    pubCountMultiArea2 = pubPlotData(countdata).multi2
                End If
            Next
            xml = Nothing
            xmlNodeListActiv = Nothing
            xmlNodeListcls = Nothing
            xmlNodeListid = Nothing
            xmlNodeListname = Nothing
            xmlNodeListmulti = Nothing
            xmlNodeListmulti2 = Nothing
            xmlNodeListcol = Nothing
            xmlNodeListsize = Nothing
            xmlNodeListalhor = Nothing
            xmlNodeListalver = Nothing

        End If

        ' Reaching this point means every attempted load succeeded, so the function reports True.
        loaderror = True

        'Programmabschluss
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            frmplot.LabelFileStatus.Text = "Datei-Status"
        Else
            frmplot.LabelFileStatus.Text = "File State"
        End If
        frmplot.ProgressBar1.Value = 100
        System.Windows.Forms.Application.DoEvents()
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Einlesen beendet!", MsgBoxStyle.Information, "Laden")
        Else
            MsgBox("Reading finished!", MsgBoxStyle.Information, "Load")
        End If
        frmplot.ProgressBar1.Value = 0
        System.Windows.Forms.Application.DoEvents()

        ' True is returned here. Each earlier Exit Function returns False, and the schema branch
        ' returns whatever loaderror holds at that moment.
        Return loaderror

    End Function


End Module
