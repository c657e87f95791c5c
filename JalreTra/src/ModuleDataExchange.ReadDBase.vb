' Imports a dBASE attribute table into the plot data by treating the file's folder as a database
' and the file name as a table. Each reader first registers the table's column list with
' saveSchema, then walks the records and hands each one to saveData for the point, line or area
' items starting at startIndex. A record is written to a run of consecutive items that share the
' same pubPlotData multi2 value, so records and geometry groups advance in step. The OLE DB reader
' runs first and, on any exception, shows the error and retries the same import through the ODBC
' reader.
Imports System.Data.OleDb

Partial Module ModuleDataExchange

    ' Lesen DBase mit Odbc.OdbcDataReader
    Public Function readDBaseUsingDataReader_old(ByVal graphTyp As Integer, ByVal filename As String, ByVal startIndex As Long) As Boolean

        Dim connString As String
        Dim i As Integer
        Dim nrec As Int64
        Dim ncol As Int64
        Dim fileloc As String
        Dim fileName2 As String
        Dim fields() As String
        Dim used() As Boolean
        Dim [type](,) As String
        Dim columns() As String
        Dim n As Long
        Dim classID As Long
        Dim rec As Int64
        Dim col As Int64
        Dim recStart As Int64

        Dim oCmd As Odbc.OdbcCommand
        Dim oCon As Odbc.OdbcConnection
        Dim oRead As Odbc.OdbcDataReader

        Dim retval As Boolean
        Dim schemaResult As mgisSAVESCH

        ' Abspeichern der Attribute
        fileloc = IO.Path.GetDirectoryName(filename)
        fileName2 = IO.Path.GetFileName(filename)
        ' The dBASE ODBC driver takes the folder in Dbq, and the SELECT below names the file
        ' itself as the table.
        connString = "Driver={Microsoft dBASE Driver (*.dbf)};DriverID=21;FIL=dBase III;Dbq=" & fileloc & ";"

        oCon = Nothing

        Try

            oCon = New Odbc.OdbcConnection(connString)
            oCon.Open()

            ' Auslesen der Attribute
            oCmd = New Odbc.OdbcCommand("SELECT * FROM " & fileName2.Trim)
            oCmd.Connection = oCon

            oRead = oCmd.ExecuteReader()

            ' The arrays are sized FieldCount+1 because index 0 is reserved: columns(0) and
            ' fields(0) hold the field count as text, and fields start at index 1.
            ReDim columns(oRead.FieldCount)
            ReDim used(oRead.FieldCount)
            ReDim [type](oRead.FieldCount, 2)

            columns(0) = oRead.FieldCount
            For i = 0 To oRead.FieldCount - 1
                columns(i + 1) = oRead.GetName(i)
                used(i + 1) = False
                [type](i + 1, 1) = ""
                [type](i + 1, 2) = ""
            Next i

            ' Schema abspeichern
            fileName2 = fileName2.Substring(0, fileName2.LastIndexOf("."))
            ' The schema is stored under the file name without its extension. A name with no dot
            ' makes LastIndexOf return -1, so Substring throws and the outer Catch takes over.
            schemaResult = saveSchema(graphTyp, 0, fileName2, columns, used, [type])
            classID = schemaResult.classID

            nrec = 0
            ncol = -1

            ' recStart is the cursor into the plot item array and moves forward across records,
            ' not only within one record.
            recStart = startIndex

            ReDim fields(oRead.FieldCount)
            fields(0) = oRead.FieldCount

            ' pubStopImport is tested once per record, so an import can be halted between records
            ' but not during one. Both operands of And are evaluated, so Read is called before the
            ' flag is checked.
            While oRead.Read() And pubStopImport = False

                nrec = nrec + 1

                For i = 0 To oRead.FieldCount - 1
                    Try
                        ' Item returns an Object, and converting a value such as DBNull to String
                        ' throws. Any field that fails here is stored as the text NULL, so one bad
                        ' field does not abort the record.
                        fields(i + 1) = oRead.Item(i)
                    Catch
                        fields(i + 1) = "NULL"
                    End Try
                Next i

                ' graphTyp 1, 2 and 3 select the point, line or area arrays. rec is that array's
                ' item count and is the upper bound for recStart.
                If graphTyp = 1 Then
                    n = pubPlotPoint(recStart).attr
                    rec = pubCountPoint
                ElseIf graphTyp = 2 Then
                    n = pubPlotLine(recStart).attr
                    rec = pubCountLine
                ElseIf graphTyp = 3 Then
                    n = pubPlotArea(recStart).attr
                    rec = pubCountArea
                End If
                ' ---------------------------------------------
                ncol = pubPlotData(n).multi2
                ' col holds the multi2 group key of the first item. The inner loop repeats while
                ' the next item's key equals it. Example: items 5, 6 and 7 have keys 10, 10 and
                ' 11. The record is saved to 5 and 6, then recStart becomes 7 and ncol becomes 11,
                ' which ends the loop. The next record then starts at item 7.
                col = ncol
                While (ncol = col)

                    retval = saveData(graphTyp, recStart, classID, fields)

                    ' When recStart has reached rec there is no next item. Setting ncol to col+1
                    ' forces the loop to end, and recStart stays at rec for any further records.
                    If recStart < rec Then
                        recStart = recStart + 1
                        col = ncol
                        If graphTyp = 1 Then
                            n = pubPlotPoint(recStart).attr
                        ElseIf graphTyp = 2 Then
                            n = pubPlotLine(recStart).attr
                        ElseIf graphTyp = 3 Then
                            n = pubPlotArea(recStart).attr
                        End If
                        ncol = pubPlotData(n).multi2
                    Else
                        ncol = col + 1
                    End If

                End While
                ' ---------------------------------------------
            End While

            ' The figure shown is FieldCount, the number of attribute columns, not the number of
            ' records read.
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                i = oRead.FieldCount
                MsgBox(i.ToString & " Attribute importiert", vbInformation, "DBF in")
            Else
                i = oRead.FieldCount
                MsgBox(i.ToString & " Attributes imported", vbInformation, "DBF in")
            End If

            oRead.Close()
            oCon.Close()

            readDBaseUsingDataReader_old = True

        Catch ex As Exception

            ' On failure the ODBC path reports the full exception text and returns False, with no
            ' further fallback.
            MsgBox("Error: " & ex.ToString, MsgBoxStyle.Exclamation, "DBF in")
            readDBaseUsingDataReader_old = False

        Finally

            ' Close is wrapped in its own Try because oCon is still Nothing if the constructor
            ' failed, and it may already be closed after success.
            Try
                oCon.Close()
                oCon = Nothing
            Catch ex As Exception
            End Try

        End Try

    End Function

    ' Lesen DBase mit OleDb.OleDbDataReader
    Public Function readDBaseUsingDataReader(ByVal graphTyp As Integer, ByVal filename As String, ByVal startIndex As Long) As Boolean

        Dim connString As String
        Dim i As Integer
        Dim nrec As Int64
        Dim ncol As Int64
        Dim fileloc As String
        Dim fileName2 As String
        Dim fields() As String
        Dim used() As Boolean
        Dim [type](,) As String
        Dim columns() As String
        Dim n As Long
        Dim classID As Long
        Dim rec As Int64
        Dim col As Int64
        Dim recStart As Int64

        Dim oCmd As OleDb.OleDbCommand
        Dim oCon As OleDb.OleDbConnection
        Dim oRead As OleDb.OleDbDataReader

        Dim retval As Boolean
        Dim schemaResult As mgisSAVESCH

        ' Abspeichern der Attribute
        fileloc = IO.Path.GetDirectoryName(filename)
        ' The folder is the data source and the file name is the table.
        fileName2 = IO.Path.GetFileName(filename)

        ' Same folder-as-database scheme as the ODBC reader, but through the VFPOLEDB provider,
        ' opened with Exclusive=Yes.
        connString = "Provider=VFPOLEDB;Data Source=" & fileloc & ";Exclusive=Yes;"

        oCon = Nothing

        Try

            oCon = New OleDb.OleDbConnection(connString)
            oCon.Open()

            ' Auslesen der Attribute
            oCmd = New OleDb.OleDbCommand("SELECT * FROM " & fileName2.Trim)
            oCmd.Connection = oCon

            oRead = oCmd.ExecuteReader()

            ' From here the column setup, schema save and record loop match the ODBC reader step
            ' for step. Any change to the grouping logic must be made in both functions.
            ReDim columns(oRead.FieldCount)
            ReDim used(oRead.FieldCount)
            ReDim [type](oRead.FieldCount, 2)

            columns(0) = oRead.FieldCount
            For i = 0 To oRead.FieldCount - 1
                columns(i + 1) = oRead.GetName(i)
                used(i + 1) = False
                [type](i + 1, 1) = ""
                [type](i + 1, 2) = ""
            Next i

            ' Schema abspeichern
            fileName2 = fileName2.Substring(0, fileName2.LastIndexOf("."))
            schemaResult = saveSchema(graphTyp, 0, fileName2, columns, used, [type])
            classID = schemaResult.classID

            nrec = 0
            ncol = -1

            recStart = startIndex

            ReDim fields(oRead.FieldCount)
            fields(0) = oRead.FieldCount

            While oRead.Read() And pubStopImport = False

                nrec = nrec + 1

                For i = 0 To oRead.FieldCount - 1
                    Try
                        ' As in the ODBC path, any field that fails conversion to String becomes
                        ' the text NULL.
                        fields(i + 1) = oRead.Item(i)
                    Catch
                        fields(i + 1) = "NULL"
                    End Try
                Next i

                If graphTyp = 1 Then
                    n = pubPlotPoint(recStart).attr
                    rec = pubCountPoint
                ElseIf graphTyp = 2 Then
                    n = pubPlotLine(recStart).attr
                    rec = pubCountLine
                ElseIf graphTyp = 3 Then
                    n = pubPlotArea(recStart).attr
                    rec = pubCountArea
                End If
                ' ---------------------------------------------
                ncol = pubPlotData(n).multi2
                ' Records are assigned to runs of items with equal pubPlotData multi2 values,
                ' exactly as in the ODBC reader. The last item stays the target once recStart
                ' reaches rec.
                col = ncol
                While (ncol = col)

                    retval = saveData(graphTyp, recStart, classID, fields)

                    If recStart < rec Then
                        recStart = recStart + 1
                        col = ncol
                        If graphTyp = 1 Then
                            n = pubPlotPoint(recStart).attr
                        ElseIf graphTyp = 2 Then
                            n = pubPlotLine(recStart).attr
                        ElseIf graphTyp = 3 Then
                            n = pubPlotArea(recStart).attr
                        End If
                        ncol = pubPlotData(n).multi2
                    Else
                        ncol = col + 1
                    End If

                End While
                ' ---------------------------------------------
            End While

            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                i = oRead.FieldCount
                MsgBox(i.ToString & " Attribute importiert", vbInformation, "DBF in")
            Else
                i = oRead.FieldCount
                MsgBox(i.ToString & " Attributes imported", vbInformation, "DBF in")
            End If

            oRead.Close()
            oCon.Close()

            readDBaseUsingDataReader = True

        Catch ex As Exception

            MsgBox("Error: " & ex.ToString, MsgBoxStyle.Exclamation, "DBF in")
            ' Any exception in the OLE DB path is shown and then the whole import is rerun through
            ' the ODBC reader, whose result becomes the return value. Items already saved before
            ' the failure are passed to saveData again from startIndex.
            readDBaseUsingDataReader = readDBaseUsingDataReader_old(graphTyp, filename, startIndex)

        Finally

            ' Runs after the ODBC retry as well. oCon here belongs only to this function, so
            ' closing it does not affect the retry's own connection.
            Try
                oCon.Close()
                oCon = Nothing
            Catch ex As Exception
            End Try

        End Try

    End Function

End Module
