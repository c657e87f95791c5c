' Exports the attribute records of one class of point, line or area objects to a dBase table file.
' saveDBaseUsingNonQuery opens the target folder through the Visual FoxPro OLE DB provider,
' creates a table named after the file with one char column per schema attribute, and inserts one
' row per active object of the class. On any error it closes the connection, deletes a table file
' it created itself and reruns the whole export through saveDBaseUsingNonQuery_old, which does the
' same work over the ODBC dBase driver. The private helpers size and name the columns by scanning
' the same global object arrays with the same class and active test that the insert loops use.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Odbc

Partial Module ModuleDataExchange
#Region "Export dBase - Database Management System DBMS"

    ''' <summary>
    ''' ODBC variant of the export, used when the OLE DB export fails. It returns True after all
    ''' rows are written, or False after showing the error; unlike saveDBaseUsingNonQuery it has no
    ''' further fallback and does not delete a partly written file.
    ''' </summary>
    Function saveDBaseUsingNonQuery_old(ByVal graphTyp As Integer, ByVal cls As Integer, ByVal filename As String) As Boolean

        Dim folder As String = IO.Path.GetDirectoryName(filename)
        Dim attrName As String = ""
        Dim attrLen As Long
        Dim i As Integer
        Dim fileNameOnly As String = IO.Path.GetFileName(filename)

        ' Dbq names only the folder; the dBase driver treats each file in it as a table, so the
        ' bare file name serves as the table name in the SQL below and the table lands at
        ' filename.
        Dim connstring As String = "Driver={Microsoft dBASE Driver (*.dbf)};Provider=Microsoft.Jet.OLEDB.4.0;DriverID=21;FIL=dBase III;Dbq=" & folder & ";"

        Dim conn As OdbcConnection = Nothing

        Try

            conn = New OdbcConnection(connstring)

            Dim command As OdbcCommand

            conn.Open()

            Dim cr As String = ""
            Dim sep As String
            Dim insertAttrNames As String = ""
            'create table
            'i ..indexing for each field
            For i = 1 To pubDataSchema(cls).aNames(0)
                If (i = 1) Then
                    sep = ""
                Else
                    sep = ","
                End If
                attrName = getAttrNameMaxLen(graphTyp, cls, i, 10)
                attrName = uniqueAttrName(attrName, insertAttrNames, i, 10)
                attrLen = getMaxLenAttrValue(graphTyp, cls, i) + 1
                cr = cr & sep & attrName & " char(" & attrLen & ")"
                ' The comma list of final column names feeds both the uniqueness check of the next
                ' column and the column list of every INSERT, so row values must be given in this
                ' same schema order.
                insertAttrNames = insertAttrNames & sep & attrName
            Next
            command = New OdbcCommand("CREATE TABLE " & fileNameOnly & "(" & cr & ")")
            command.Connection = conn
            command.ExecuteNonQuery()

            'insert data
            Dim attrValue As String
            Dim pa As Long
            Dim multi2 As Long
            ' Starts at -1 so the first matching object is never taken for a repeat of the one
            ' before.
            Dim dhObjectOld As Long = -1
            Dim jj As Long
            Dim count As Long


            If graphTyp = 1 Then
                count = 0
                For jj = 1 To pubCountPoint
                    pa = pubPlotPoint(jj).attr
                    multi2 = pubPlotData(pa).multi2

                    ' A row is written for each active object of the class unless its multi2 is
                    ' nonzero and equal to that of the last written object; only direct repeats
                    ' are dropped, so a multi2 sequence 5,5,0,0,5 writes the 1st, 3rd, 4th and 5th
                    ' objects.
                    If ((pubPlotData(pa).cls = cls And pubPlotPoint(jj).activ) And (multi2 <> dhObjectOld Or multi2 = 0)) Then

                        dhObjectOld = multi2
                        cr = ""
                        For i = 1 To pubPlotData(pa).attr(0)
                            If (i = 1) Then
                                sep = ""
                            Else
                                sep = ","
                            End If
                            ' Values go into the SQL text inside single quotes, so an embedded
                            ' quote would end the literal early; it is swapped for an acute accent
                            ' rather than escaped, which changes the stored text.
                            attrValue = pubPlotData(pa).attr(i).Replace("'", "´")
                            cr = cr & sep & "'" & attrValue & "'"
                        Next
                        command = New OdbcCommand("INSERT INTO " & fileNameOnly & "(" & insertAttrNames & ") VALUES(" & cr & ")")
                        command.Connection = conn
                        command.ExecuteNonQuery()
                        count = count + 1
                    End If
                Next
            ElseIf graphTyp = 2 Then
                count = 0
                For jj = 1 To pubCountLine
                    pa = pubPlotLine(jj).attr
                    ' Lines group repeated objects by multi, while points and areas use multi2.
                    multi2 = pubPlotData(pa).multi
                    If ((pubPlotData(pa).cls = cls And pubPlotLine(jj).activ) And (multi2 <> dhObjectOld Or multi2 = 0)) Then
                        dhObjectOld = multi2
                        cr = ""
                        For i = 1 To pubPlotData(pa).attr(0)
                            If (i = 1) Then
                                sep = ""
                            Else
                                sep = ","
                            End If
                            cr = cr & sep & "'" & pubPlotData(pa).attr(i).Replace("'", "´") & "'"
                        Next
                        command = New OdbcCommand("INSERT INTO " & fileNameOnly & "(" & insertAttrNames & ") VALUES(" & cr & ")")
                        command.Connection = conn
                        command.ExecuteNonQuery()
                        count = count + 1
                        count = count + 1
                    End If
                Next
            ElseIf graphTyp = 3 Then
                count = 0
                For jj = 1 To pubCountArea
                    pa = pubPlotArea(jj).attr
                    multi2 = pubPlotData(pa).multi2
                    If ((pubPlotData(pa).cls = cls And pubPlotArea(jj).activ) And (multi2 <> dhObjectOld Or multi2 = 0)) Then
                        dhObjectOld = multi2
                        cr = ""
                        For i = 1 To pubPlotData(pa).attr(0)
                            If (i = 1) Then
                                sep = ""
                            Else
                                sep = ","
                            End If
                            cr = cr & sep & "'" & pubPlotData(pa).attr(i).Replace("'", "´") & "'"
                        Next
                        command = New OdbcCommand("INSERT INTO " & fileNameOnly & "(" & insertAttrNames & ") VALUES(" & cr & ")")
                        command.Connection = conn
                        command.ExecuteNonQuery()
                        count = count + 1
                        count = count + 1
                    End If
                Next
            End If

            ' The number shown is attr(0) of the record the loop visited last, which is that
            ' record's attribute count and not the number of rows inserted.
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox(pubPlotData(pa).attr(0) & " Attribute exportiert", MsgBoxStyle.Information, "DBF out")
            Else
                MsgBox(pubPlotData(pa).attr(0) & " Attributes exported", MsgBoxStyle.Information, "DBF out")
            End If

            conn.Close()
            saveDBaseUsingNonQuery_old = True

        Catch ex As Exception
            MsgBox("Error: " + ex.ToString(), MsgBoxStyle.Exclamation, "DBF out")
            saveDBaseUsingNonQuery_old = False

        Finally
            ' Wrapped in its own Try because conn is still Nothing when the connection constructor
            ' threw, and a failure while closing must not replace the result already set.
            Try
                conn.Close()
                conn = Nothing
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Main export entry. It returns True when the OLE DB export succeeds; otherwise the result is
    ''' whatever the ODBC retry returns.
    ''' </summary>
    Function saveDBaseUsingNonQuery(ByVal graphTyp As Integer, ByVal cls As Integer, ByVal filename As String) As Boolean

        Dim folder As String = IO.Path.GetDirectoryName(filename)
        Dim attrName As String = ""
        Dim attrLen As Long
        Dim i As Integer
        Dim fileNameOnly As String = IO.Path.GetFileName(filename)

        ' Data Source is the folder, as with the ODBC variant, and the table is the file named
        ' filename. Exclusive=Yes opens the data exclusively, which is why the connection must be
        ' closed before the error path deletes the file or retries.
        Dim connstring As String = "Provider=VFPOLEDB;Data Source=" & folder & ";Exclusive=Yes;"

        Dim conn As OleDbConnection = Nothing
        ' Set only after CREATE TABLE succeeds, so the error path deletes a file on disk only when
        ' this call made it and never removes a file that existed before a failed create.
        Dim tableCreated As Boolean = False

        Try

            conn = New OleDbConnection(connstring)
            Dim command As OleDbCommand

            conn.Open()

            Dim cr As String = ""
            Dim sep As String
            Dim insertAttrNames As String = ""
            'create table
            'i ..indexing for each field
            For i = 1 To pubDataSchema(cls).aNames(0)
                If (i = 1) Then
                    sep = ""
                Else
                    sep = ","
                End If
                ' Column names are cut to 10 characters, the dBase field name limit. Two schema
                ' names sharing their first 10 characters are told apart by a numeric suffix.
                attrName = getAttrNameMaxLen(graphTyp, cls, i, 10)
                attrName = uniqueAttrName(attrName, insertAttrNames, i, 10)
                attrLen = getMaxLenAttrValue(graphTyp, cls, i) + 1
                cr = cr & sep & attrName & " char(" & attrLen & ")"
                insertAttrNames = insertAttrNames & sep & attrName
            Next
            command = New OleDbCommand("CREATE TABLE " & fileNameOnly & "(" & cr & ")")
            command.Connection = conn
            command.ExecuteNonQuery()
            tableCreated = True

            'insert data
            Dim attrValue As String
            Dim pa As Long
            Dim multi2 As Long
            Dim dhObjectOld As Long = -1
            Dim jj As Long
            Dim count As Long


            If graphTyp = 1 Then
                count = 0
                For jj = 1 To pubCountPoint
                    pa = pubPlotPoint(jj).attr
                    multi2 = pubPlotData(pa).multi2

                    If ((pubPlotData(pa).cls = cls And pubPlotPoint(jj).activ) And (multi2 <> dhObjectOld Or multi2 = 0)) Then

                        dhObjectOld = multi2
                        cr = ""
                        For i = 1 To pubPlotData(pa).attr(0)
                            If (i = 1) Then
                                sep = ""
                            Else
                                sep = ","
                            End If
                            attrValue = pubPlotData(pa).attr(i).Replace("'", "´")
                            cr = cr & sep & "'" & attrValue & "'"
                        Next
                        command = New OleDbCommand("INSERT INTO " & fileNameOnly & "(" & insertAttrNames & ") VALUES(" & cr & ")")
                        command.Connection = conn
                        command.ExecuteNonQuery()
                        count = count + 1
                    End If
                Next
            ElseIf graphTyp = 2 Then
                count = 0
                For jj = 1 To pubCountLine
                    pa = pubPlotLine(jj).attr
                    multi2 = pubPlotData(pa).multi
                    If ((pubPlotData(pa).cls = cls And pubPlotLine(jj).activ) And (multi2 <> dhObjectOld Or multi2 = 0)) Then
                        dhObjectOld = multi2
                        cr = ""
                        For i = 1 To pubPlotData(pa).attr(0)
                            If (i = 1) Then
                                sep = ""
                            Else
                                sep = ","
                            End If
                            cr = cr & sep & "'" & pubPlotData(pa).attr(i).Replace("'", "´") & "'"
                        Next
                        command = New OleDbCommand("INSERT INTO " & fileNameOnly & "(" & insertAttrNames & ") VALUES(" & cr & ")")
                        command.Connection = conn
                        command.ExecuteNonQuery()
                        count = count + 1
                        count = count + 1
                    End If
                Next
            ElseIf graphTyp = 3 Then
                count = 0
                For jj = 1 To pubCountArea
                    pa = pubPlotArea(jj).attr
                    multi2 = pubPlotData(pa).multi2
                    If ((pubPlotData(pa).cls = cls And pubPlotArea(jj).activ) And (multi2 <> dhObjectOld Or multi2 = 0)) Then
                        dhObjectOld = multi2
                        cr = ""
                        For i = 1 To pubPlotData(pa).attr(0)
                            If (i = 1) Then
                                sep = ""
                            Else
                                sep = ","
                            End If
                            cr = cr & sep & "'" & pubPlotData(pa).attr(i).Replace("'", "´") & "'"
                        Next
                        command = New OleDbCommand("INSERT INTO " & fileNameOnly & "(" & insertAttrNames & ") VALUES(" & cr & ")")
                        command.Connection = conn
                        command.ExecuteNonQuery()
                        count = count + 1
                        count = count + 1
                    End If
                Next
            End If

            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox(pubPlotData(pa).attr(0) & " Attribute exportiert", MsgBoxStyle.Information, "DBF out")
            Else
                MsgBox(pubPlotData(pa).attr(0) & " Attributes exported", MsgBoxStyle.Information, "DBF out")
            End If

            conn.Close()
            saveDBaseUsingNonQuery = True

        Catch ex As Exception
            MsgBox("Error: " + ex.ToString(), MsgBoxStyle.Exclamation, "DBF out")
            ' Closing here, inside the Catch, releases the exclusive connection before the file is
            ' deleted and before the retry opens its own connection; the Finally block runs only
            ' after the retry returns.
            If conn IsNot Nothing Then conn.Close()
            ' Removing the partly filled table lets the ODBC retry issue its own CREATE TABLE for
            ' the same name.
            If tableCreated AndAlso System.IO.File.Exists(filename) Then System.IO.File.Delete(filename)
            ' Only one retry happens, since saveDBaseUsingNonQuery_old catches its own errors and
            ' returns False instead of calling back.
            saveDBaseUsingNonQuery = saveDBaseUsingNonQuery_old(graphTyp, cls, filename)

        Finally
            Try
                conn.Close()
                conn = Nothing
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Returns the length of the longest value of attribute attrIndex over active objects of class
    ''' cls in the array chosen by graphTyp (1 points, 2 lines, 3 areas). Repeated objects are
    ''' measured too, so the width covers at least every written value. It returns 0 when no object
    ''' matches or graphTyp is none of 1 to 3.
    ''' </summary>
    Private Function getMaxLenAttrValue(ByVal graphTyp As Integer, ByVal cls As Integer, ByVal attrIndex As Integer) As Long
        Dim attrPoint As Long
        Dim retLen As Long = 0
        If graphTyp = 1 Then
            For i = 1 To pubCountPoint
                attrPoint = pubPlotPoint(i).attr
                If (pubPlotData(attrPoint).cls = cls And pubPlotPoint(i).activ) Then
                    If (Len(pubPlotData(attrPoint).attr(attrIndex)) > retLen) Then
                        retLen = Len(pubPlotData(attrPoint).attr(attrIndex))
                    End If
                End If
            Next
        ElseIf graphTyp = 2 Then
            For i = 1 To pubCountLine
                attrPoint = pubPlotLine(i).attr
                If (pubPlotData(attrPoint).cls = cls And pubPlotLine(i).activ) Then
                    If (Len(pubPlotData(attrPoint).attr(attrIndex)) > retLen) Then
                        retLen = Len(pubPlotData(attrPoint).attr(attrIndex))
                    End If
                End If
            Next
        ElseIf graphTyp = 3 Then
            For i = 1 To pubCountArea
                attrPoint = pubPlotArea(i).attr
                If (pubPlotData(attrPoint).cls = cls And pubPlotArea(i).activ) Then
                    If (Len(pubPlotData(attrPoint).attr(attrIndex)) > retLen) Then
                        retLen = Len(pubPlotData(attrPoint).attr(attrIndex))
                    End If
                End If
            Next
        End If
        getMaxLenAttrValue = retLen
    End Function

    ''' <summary>
    ''' Returns the schema name of attribute attrIndex cut to maxLen characters, but only if at
    ''' least one active object of class cls exists in the array chosen by graphTyp; otherwise it
    ''' returns an empty string. Every match assigns the same value, so the result does not depend
    ''' on how many objects match.
    ''' </summary>
    Private Function getAttrNameMaxLen(ByVal graphTyp As Integer, ByVal cls As Integer, ByVal attrIndex As Integer, ByVal maxLen As Integer) As String
        Dim ret As String = ""
        Dim attrPoint As Long
        If graphTyp = 1 Then
            For i = 1 To pubCountPoint
                attrPoint = pubPlotPoint(i).attr
                If (pubPlotData(attrPoint).cls = cls And pubPlotPoint(i).activ) Then
                    ret = pubDataSchema(cls).aNames(attrIndex)
                    If (ret.Length > maxLen) Then
                        ret = pubDataSchema(cls).aNames(attrIndex).Substring(0, maxLen)
                    End If
                End If
            Next
        ElseIf graphTyp = 2 Then
            For i = 1 To pubCountLine
                attrPoint = pubPlotLine(i).attr
                If (pubPlotData(attrPoint).cls = cls And pubPlotLine(i).activ) Then
                    ret = pubDataSchema(cls).aNames(attrIndex)
                    If (ret.Length > maxLen) Then
                        ret = pubDataSchema(cls).aNames(attrIndex).Substring(0, maxLen)
                    End If
                End If
            Next
        ElseIf graphTyp = 3 Then
            For i = 1 To pubCountArea
                attrPoint = pubPlotArea(i).attr
                If (pubPlotData(attrPoint).cls = cls And pubPlotArea(i).activ) Then
                    ret = pubDataSchema(cls).aNames(attrIndex)
                    If (ret.Length > maxLen) Then
                        ret = pubDataSchema(cls).aNames(attrIndex).Substring(0, maxLen)
                    End If
                End If
            Next
        End If
        getAttrNameMaxLen = ret
    End Function

    ''' <summary>
    ''' usedNames is the comma list built so far, and matching ignores case. On a clash the tail of
    ''' the name is replaced by a number starting at attrIndex and counting up until free, keeping
    ''' the result within maxLen; for example "STRASSENNA" at index 3, already used, becomes
    ''' "STRASSENN3", and at index 12 "STRASSEN12".
    ''' </summary>
    Private Function uniqueAttrName(ByVal attrName As String, ByVal usedNames As String, ByVal attrIndex As Integer, ByVal maxLen As Integer) As String
        ' The first column has nothing to clash with.
        If usedNames = "" Then Return attrName
        ' Commas around both the list and the candidate make the test match whole names only, so
        ' "NAME" is not found inside "NAME2".
        Dim used As String = "," & usedNames.ToUpper() & ","
        Dim ret As String = attrName
        Dim n As Integer = attrIndex
        While used.Contains("," & ret.ToUpper() & ",")
            ' Math.Max keeps the cut length from going negative if the number ever has more digits
            ' than maxLen allows.
            ret = attrName.Substring(0, Math.Max(0, Math.Min(attrName.Length, maxLen - CStr(n).Length))) & CStr(n)
            n = n + 1
        End While
        Return ret
    End Function

#End Region

End Module
