' Builds EPSG code strings from the shared input/output CRS settings, and imports points with
' attributes from a delimited text file. readCSVdata reads the file line by line, takes the X, Y
' and attribute columns chosen by indexCSV, scales the coordinates and transforms them through
' trafoIn, then stores each new point with savePoint and its record with saveData. When classID is
' -1 it first creates an attribute schema named after the file. Imported points carry an extent
' tag, so the import's extent can be recorded once the loop ends, before the view is refitted and
' redrawn.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Partial Module ModuleDataExchange

    ''' <summary>
    ''' Picks a prefix from pubGMLepsg by datum, using odd indices for geographic and even indices
    ''' for projected systems. Returns "" when the type or datum matches no branch.
    ''' </summary>
    Public Function getEPSGcode(ByVal hemi As Integer) As String
        Dim strEPSG As String = ""
        Dim strZone As String
        Dim strL0 As String

        If pubCRSInOutTyp = enumCRStyp.CRStGeographic Then
            If pubCRSInOutDatum = enumCRSdatum.CRSwgs84 Then
                strEPSG = "EPSG:" & pubGMLepsg(1)
            ElseIf pubCRSInOutDatum = enumCRSdatum.CRSbessel Then
                strEPSG = "EPSG:" & pubGMLepsg(3)
            ElseIf pubCRSInOutDatum = enumCRSdatum.CRShayford Then
                strEPSG = "EPSG:" & pubGMLepsg(5)
            ElseIf pubCRSInOutDatum = enumCRSdatum.CRSint1980 Then
                strEPSG = "EPSG:" & pubGMLepsg(7)
            ElseIf pubCRSInOutDatum = enumCRSdatum.CRSkrass Then
                strEPSG = "EPSG:" & pubGMLepsg(9)
            ElseIf pubCRSInOutDatum = enumCRSdatum.CRSairy Then
                strEPSG = "EPSG:" & pubGMLepsg(11)
            ElseIf pubCRSInOutDatum = enumCRSdatum.CRSnad83 Then
                strEPSG = "EPSG:" & pubGMLepsg(13)
            End If

        ElseIf pubCRSInOutTyp = enumCRStyp.CRStProjected Then
            If pubCRSInOutDatum = enumCRSdatum.CRSwgs84 Then
                strZone = ""
                If hemi = 1 Then : strZone = "6" : Else : strZone = "7" : End If
                ' Zone number from the central meridian, e.g. L0 = 9 gives (9+183)/6 = 32, so the
                ' result is prefix & "6" & "32" for hemi = 1. The Double quotient becomes text
                ' implicitly under Option Strict Off.
                strL0 = (pubCRSInOutL0 + 183) / 6
                strEPSG = "EPSG:" & pubGMLepsg(2) & strZone & strL0
            ElseIf pubCRSInOutDatum = enumCRSdatum.CRSbessel Then
                ' Bessel and Krassowsky use three-degree strips, e.g. L0 = 12 appends "4". Hayford
                ' divides by 6 instead.
                strL0 = pubCRSInOutL0 / 3
                strEPSG = "EPSG:" & pubGMLepsg(4) & strL0
            ElseIf pubCRSInOutDatum = enumCRSdatum.CRShayford Then
                strL0 = pubCRSInOutL0 / 6
                strEPSG = "EPSG:" & pubGMLepsg(6) & strL0
            ElseIf pubCRSInOutDatum = enumCRSdatum.CRSint1980 Then
                strZone = ""
                If hemi = 1 Then : strZone = "6" : Else : strZone = "7" : End If
                strL0 = (pubCRSInOutL0 + 183) / 6
                strEPSG = "EPSG:" & pubGMLepsg(8) & strZone & strL0
            ElseIf pubCRSInOutDatum = enumCRSdatum.CRSkrass Then
                strL0 = pubCRSInOutL0 / 3
                strEPSG = "EPSG:" & pubGMLepsg(10) & strL0
            ElseIf pubCRSInOutDatum = enumCRSdatum.CRSairy Then
                ' Airy and NAD83 append nothing after the prefix.
                strL0 = ""
                strEPSG = "EPSG:" & pubGMLepsg(12) & strL0
            ElseIf pubCRSInOutDatum = enumCRSdatum.CRSnad83 Then
                strL0 = ""
                strEPSG = "EPSG:" & pubGMLepsg(14) & strL0
            End If

        End If

        Return strEPSG
    End Function


    ' Import im CSV-Format
    Public Function readCSVdata(ByVal filename As String, ByVal separator As String, ByVal indexCSV() As Integer, ByVal indexAttr() As Integer, ByVal classID As Long, ByVal locAnames() As String, ByVal locBounded() As Boolean, ByVal locBounds(,) As String, ByVal factors() As Double, ByVal ignore1st As Boolean, ByVal testident As Boolean) As Long
        Dim iniColo As Integer
        Dim iniY As Integer

        Dim n As Integer

        Dim done As Boolean

        Dim objPunkt(pubSizeIDref) As mgisPOINTXY

        Dim action As mgisSAVESCH

        Dim ID As Long
        Dim p As Integer

        Dim filNam As String

        Dim j As Integer

        Dim importPSaved As Long

        Dim kat1, kat2, datKat As String
        Dim lineStr As String
        Dim extTag As String

        Dim attNr As Long
        Dim newClass As Boolean

        ' The fixed size is replaced by each Split, so a line may hold any number of fields.
        Dim CSVstr(7) As String
        ' One attribute record reused for every line. A field missing from a short line leaves the
        ' previous line's value in its slot.
        Dim CSVval() As String = New String(pubSizeData) {}

        Dim ptID() As Long = New Long(pubSizeIDref) {}
        Dim ID1() As Long = New Long(pubSizeIDref) {}

        Dim numDataread As Long
        ' On a normal exit the result is the number of newly saved points, or 0 after a user stop
        ' or a low-memory stop.
        readCSVdata = -1

        Dim ifile As Integer = FreeFile()
        FileOpen(ifile, filename, OpenMode.Input)

        Dim graphTyp As Integer = 1

        ' Takes the file name without folder and extension, e.g. "C:\data\pts.csv" gives "pts". It
        ' needs a "." after the last path separator; otherwise the length is negative and Substring throws.
        filNam = filename.Substring(filename.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1, filename.LastIndexOf(".") - filename.LastIndexOf(IO.Path.DirectorySeparatorChar) - 1)

        n = locAnames(0)
        ' -1 asks for a new class, made by saveSchema with the file name as class name. Otherwise
        ' the rows are appended to the existing class, and their values are placed through
        ' indexAttr.
        If classID = -1 Then
            newClass = True
            action = saveSchema(graphTyp, 0, filNam, locAnames, locBounded, locBounds)
            classID = action.classID
            attNr = pubCountPoint + 1
            CSVval(0) = n
        Else
            newClass = False
            attNr = pubCountPoint + 1
            CSVval(0) = pubDataSchema(classID).aNames(0)
        End If

        lineStr = ""
        datKat = ""
        kat1 = ""
        kat2 = ""

        numDataread = 0
        importPSaved = 0
        iniY = 0
        iniColo = 0

        ' Overwrites both earlier assignments; from here attNr is only counted up.
        attNr = pubCountData
        ' Reserves an extent slot while slots remain; "x" means no extent will be recorded. The
        ' tag goes into the point names "P-CSV#<tag>_<n>", so getImportExtent can find this
        ' import's points by that prefix.
        If pubCountImportExtents < pubSizeImportExtents Then : pubCountImportExtents = pubCountImportExtents + 1
            extTag = pubCountImportExtents.ToString
        Else
            extTag = "x"
        End If

        Do Until EOF(ifile)
            numDataread = numDataread + 1
            lineStr = LineInput(ifile)

            CSVstr = lineStr.Split(separator)

            ' With ignore1st the first line is treated as a header and skipped.
            If numDataread = 1 And ignore1st Then
            Else
                ' Field p (1-based) is used when some indexCSV(j) equals p, and the first letter
                ' of locAnames(j) decides its role. For example, indexCSV = {2, 3, 1} sends field
                ' 3 to name 1 and field 1 to name 2.
                For p = 1 To CSVstr.Count
                    For j = 1 To indexCSV(0)
                        If indexCSV(j) = p Then
                            iniColo = iniColo + 1
                            If locAnames(j).Substring(0, 1) = "X" Then
                                ' Val reads the leading number with "." as the decimal mark, and
                                ' factors(1) scales it, e.g. "12.5" with factor 1000 gives 12500.
                                ' Y uses factors(2).
                                pubImpAreaPoints(1).x = Val(CSVstr(p - 1).Trim) * factors(1)
                                If newClass Then : CSVval(j) = CSVstr(p - 1) : End If
                            ElseIf locAnames(j).Substring(0, 1) = "Y" Then
                                pubImpAreaPoints(1).y = Val(CSVstr(p - 1).Trim) * factors(2)
                                If newClass Then : CSVval(j) = CSVstr(p - 1) : End If
                            Else
                                iniY = iniY + 1
                                If newClass Then
                                    CSVval(j) = CSVstr(p - 1)
                                Else
                                    CSVval(indexAttr(j)) = CSVstr(p - 1)
                                End If
                            End If
                        End If
                    Next
                Next

                pubImpAreaPoints(1).z = 0
                ' Coordinates go through trafoIn before the duplicate test and storage.
                objPunkt(1) = trafoIn(pubImpAreaPoints(1).x, pubImpAreaPoints(1).y)

                ' With testident, a point already at this position is reused: its ID is kept, and
                ' no new point or record is saved for the line.
                If testident Then
                    ID = testPoint(objPunkt(1).x, objPunkt(1).y)
                Else
                    ID = 0
                End If

                If ID = 0 Then
                    importPSaved = importPSaved + 1
                    pubImpAreaPoints(1).ID = savePoint("P-CSV#" & extTag & "_" & importPSaved, objPunkt(1).x, objPunkt(1).y, pubActiveColor, pubActivePSize, pubActiveLayer, True, 0)
                    pubImpAreaPoints(1).old = False

                    ' Checked after the point is saved but before its record. Jumping out skips
                    ' the extent bookkeeping and the redraw below.
                    If pubStopImport Then GoTo stopImport
                    attNr = attNr + 1
                    ' The record is tied to the point just saved, which is the current
                    ' pubCountPoint.
                    done = saveData(graphTyp, pubCountPoint, classID, CSVval)

                    ' output progress in status line
                    If pubShowImportElements And importPSaved Mod 100 = 0 Then
                        ' Every 100 saved points, the labels are refreshed and memory is checked.
                        ' DoEvents keeps the form responsive, which lets the stop control set
                        ' pubStopImport.
                        frmplot.LabelNumPoints.Text = getActivePoints(0)
                        frmplot.LabelNumPsAll.Text = pubCountPoint

                        ' Points saved so far stay in place when the memory check ends the import.
                        If getAvailPhysMemory(0) < minPhysMemory Then
                            MsgBox("Available Physical Memory (" & getAvailPhysMemory(0) & "MB) in critical area. Import stopped!", MsgBoxStyle.Critical, "Import Stopped")
                            FileClose(ifile)
                            readCSVdata = 0
                            Exit Function
                        Else
                            Application.DoEvents()
                        End If
                    End If
                Else
                    pubImpAreaPoints(1).ID = ID
                    pubImpAreaPoints(1).old = True
                End If
            End If
        Loop
        FileClose(ifile)

        ' The extent and file name are stored only if a slot was reserved and at least one point
        ' was saved. A reserved but unused slot is given back.
        If importPSaved > 0 And extTag <> "x" Then
            pubImportNames(pubCountImportExtents) = filename.Substring(filename.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
            pubImportExtents(pubCountImportExtents) = getImportExtent("P-CSV#" & extTag)
        ElseIf extTag <> "x" Then
            pubCountImportExtents = pubCountImportExtents - 1
        End If

        ' Fits the view to the data, clears the canvas, replots everything and updates the scale
        ' label.
        fitToExtent(0)

        objgr.Clear(Color.White)
        plotAll(0)
        frmplot.LabelScaleText.Text = "1:" & calScale(0)

        readCSVdata = importPSaved
        Exit Function

        ' if STOP-Butten gedrückt
stopImport:
        ' Stop path: closes the file and reports 0, even though some points may already be saved.
        FileClose(ifile)
        readCSVdata = 0
        Exit Function

    End Function

End Module
