' Reads an XSD schema file for import and registers each feature class it declares through
' saveSchema. Three passes over one loaded document share local arrays. The first pass collects
' property names from sequence elements into rows of aSchema. The second pass collects feature
' class names into sSchema and geometry codes into sGeometry. The last pass pairs row, class name
' and geometry by their shared index and saves each class. The result is the count of saved
' classes, or -1 when the file or its tags cannot be read.
Option Strict Off
Option Explicit On

Partial Module ModuleDataExchange
    Public Function readXSD(ByVal filename As String) As Integer

        'reads internal gml schema for IMPORT

        Dim gisdoc As New Xml.XmlDocument

        Dim SchemaElemC As Xml.XmlNodeList = Nothing
        ' Row k holds the kth sequence that has typed children: column 0 holds its property count,
        ' and columns 1 to n hold the property names in the order found.
        Dim aSchema(,) As String
        Dim sSchema() As String
        Dim sGeometry() As Integer
        ReDim sSchema(pubSizeSchemaImport)
        ReDim sGeometry(pubSizeSchemaImport)

        'collects information and stores it in 2 dims array
        'dim 2 consists of property number
        'dim 1 consists of property number in current dim 2 array
        'and name of property at position 0

        ReDim aSchema(pubSizeSchemaImport, pubSizeData)

        'internal data field: name, type, aufzaehlung
        'for intitialization of internal class 2 array

        Dim aClass(pubSizeData) As String
        Dim aEnum(pubSizeData) As Boolean
        Dim aType(pubSizeData, 2) As String

        Dim iAttr As Integer
        Dim NodeAttr As Xml.XmlNodeList 'attributes from xs xsd gml parsed to class description
        Dim iAttrC As Integer 'counter of found attributes
        Dim iAttrCount As Integer

        Dim iClassID As Integer

        Dim iPropC As Integer
        Dim iPropID As Integer

        Dim iAttC As Integer
        Dim iAttID As Long
        Dim iPropCountN As Integer 'number of property from found properties
        Dim rowOpened As Boolean

        Dim i As Long
        Dim iObjC As Integer
        Dim lPropID As Long

        Dim iClassC As Long
        Dim lClassID As Long
        Dim lCountProp As Integer

        Dim iCID As Integer
        Dim ReturnSave As mgisSAVESCH
        ' Stays -1 if loading fails, becomes 0 once the document loads, and is finally replaced by
        ' the saved-class count.
        readXSD = -1

        Try
            gisdoc.Load(filename)
            readXSD = 0
        Catch ex As Exception
            readXSD = -1
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Datei " & filename & " konnte nicht gelesen werden: " & vbCrLf & ex.ToString, MsgBoxStyle.Critical, "XSD")
            Else
                MsgBox("File " & filename & " could not be read: " & vbCrLf & ex.ToString, MsgBoxStyle.Critical, "XSD")
            End If
            Exit Function
        End Try

        ' Tag names are tried without a prefix first, then with the two prefixed forms, and the
        ' first form that finds any element is kept.
        Try
            SchemaElemC = gisdoc.GetElementsByTagName(pubXSDsequenceOnly)
            If (SchemaElemC.Count = 0) Then SchemaElemC = gisdoc.GetElementsByTagName(pubXSDsequenceXSD)
            If (SchemaElemC.Count = 0) Then SchemaElemC = gisdoc.GetElementsByTagName(pubXSDsequenceXS)
        Catch ex As Exception
            readXSD = -1
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("sequence tags konnten nicht gelesen werden: " & vbCrLf & ex.ToString, MsgBoxStyle.Critical, "XSD: sequence tags")
            Else
                MsgBox("sequence tags could not be read: " & vbCrLf & ex.ToString, MsgBoxStyle.Critical, "XSD: sequence tags")
            End If
            Exit Function
        End Try

        ' Errors in this pass show a message but do not exit, so the later passes run on whatever
        ' rows were already filled.
        Try
            iAttrC = SchemaElemC.Count
            iPropC = 0
            For i = 1 To iAttrC
                NodeAttr = SchemaElemC.Item(i - 1).ChildNodes
                iAttrCount = 0
                iAttC = NodeAttr.Count
                rowOpened = False
                For iAttID = 1 To iAttC
                    'attributes quotes
                    '<xsd:element name="aProp" maxOccurs="unbounded" minOccurs="0">
                    iPropCountN = NodeAttr.Item(iAttID - 1).Attributes.Count
                    For iAttr = 1 To iPropCountN
                        Select Case NodeAttr.Item(iAttID - 1).Attributes.Item(iAttr - 1).Value
                            Case pubGMLattrIntegerShort, pubGMLattrDoubleShort, pubGMLattrStringShort, pubGMLattrIntegerOnly, pubGMLattrDoubleOnly, pubGMLattrStringOnly, pubGMLattrInteger, pubGMLattrDouble, pubGMLattrString, pubGMLattrIntegerXS, pubGMLattrDoubleXS, pubGMLattrStringXS, pubGMLattrIntegerLC, pubGMLattrDoubleLC, pubGMLattrStringLC
                                iAttrCount = iAttrCount + 1

                                ' A row is opened on the first typed child of a sequence, so
                                ' sequences without typed children do not consume a row index.
                                If rowOpened = False And iAttrCount > 0 Then
                                    rowOpened = True
                                    iPropC = iPropC + 1
                                End If
                                'attributes names
                                For iPropID = 1 To iPropCountN
                                    Select Case NodeAttr.Item(iAttID - 1).Attributes.Item(iPropID - 1).Name
                                        Case pubXSDnameAttr
                                            ' Example: a sequence with children aProp of integer
                                            ' type and bProp of string type fills columns 1 and 2
                                            ' with "aProp" and "bProp".
                                            aSchema(iPropC, iAttrCount) = NodeAttr.Item(iAttID - 1).Attributes.Item(iPropID - 1).Value
                                    End Select
                                Next iPropID
                        End Select
                    Next iAttr
                Next iAttID
                ' With the example above, column 0 becomes 2, stored as a string because the array
                ' is typed String.
                If rowOpened Then aSchema(iPropC, 0) = iAttrCount
            Next i
        Catch ex As Exception
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("XSD-Schema konnte nicht interpretiert werden: " & vbCrLf & ex.ToString, MsgBoxStyle.Critical, "XSD: Attribute")
            Else
                MsgBox("XSD Schema could not be interpreted: " & vbCrLf & ex.ToString, MsgBoxStyle.Critical, "XSD: Attributes")
            End If
        End Try


        Try
            SchemaElemC = gisdoc.GetElementsByTagName(pubXSDelementOnly)
            If (SchemaElemC.Count = 0) Then SchemaElemC = gisdoc.GetElementsByTagName(pubXSDelementXSD)
            If (SchemaElemC.Count = 0) Then SchemaElemC = gisdoc.GetElementsByTagName(pubXSDelementXS)
        Catch ex As Exception
            readXSD = -1
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("element tags konnten nicht gelesen werden: " & vbCrLf & ex.ToString, MsgBoxStyle.Critical, "XSD: element tags")
            Else
                MsgBox("element tags could not be read: " & vbCrLf & ex.ToString, MsgBoxStyle.Critical, "XSD: element tags")
            End If
            Exit Function
        End Try

        ' Like the first pass, an error here shows a message without exiting, and saving still
        ' runs with the classes found so far.
        Try
            iObjC = SchemaElemC.Count
            For i = 1 To iObjC
                iPropCountN = SchemaElemC.Item(i - 1).Attributes.Count
                For iAttr = 1 To iPropCountN
                    ' Values are trimmed before matching, unlike the untrimmed comparison in the
                    ' sequence pass.
                    Select Case SchemaElemC.Item(i - 1).Attributes.Item(iAttr - 1).Value.Trim
                        Case pubGMLgml_Feature
                            ' Class numbers start at 1 in document order, which is what lets class
                            ' k be paired with aSchema row k and sGeometry entry k when saving.
                            iClassID = iClassID + 1
                            For iPropID = 1 To iPropCountN
                                Select Case SchemaElemC.Item(i - 1).Attributes.Item(iPropID - 1).Name
                                    Case pubXSDnameAttr
                                        sSchema(iClassID) = SchemaElemC.Item(i - 1).Attributes.Item(iPropID - 1).Value
                                End Select
                            Next iPropID
                        Case pubGMLpointProp, pubGMLpoint
                            ' Geometry entries use a separate counter, so the kth geometry
                            ' property found is assigned to the kth class regardless of which
                            ' element it appears under.
                            iCID = iCID + 1
                            sGeometry(iCID) = 1 'point
                        Case pubGMLlineProp, pubGMLline
                            iCID = iCID + 1
                            sGeometry(iCID) = 2 'line
                        Case pubGMLpolygonProp, pubGMLpolygon
                            iCID = iCID + 1
                            sGeometry(iCID) = 3 'polygon
                    End Select
                Next iAttr
            Next i
            ' Slot 0 holds the class count, while the save loop uses iClassID directly.
            sSchema(0) = iClassID

        Catch ex As Exception
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("XSD-Schema konnte nicht interpretiert werden: " & vbCrLf & ex.ToString, MsgBoxStyle.Critical, "XSD: Objektarten")
            Else
                MsgBox("XSD Schema could not be interpreted: " & vbCrLf & ex.ToString, MsgBoxStyle.Critical, "XSD: Object Classes")
            End If
        End Try

        'stores the classes
        lCountProp = 0
        ' Each class reuses the shared aClass, aEnum and aType arrays, which are refilled for
        ' positions 0 up to that class's property count before the call.
        For lClassID = 1 To iClassID
            For lPropID = 0 To aSchema(lClassID, 0)
                ' Position 0 copies the count and positions 1 to n copy the names, keeping the
                ' same layout as the aSchema row.
                aClass(lPropID) = aSchema(lClassID, lPropID)
                aEnum(lPropID) = False
                aType(lPropID, 1) = "" 'Name des Schlüssels
                aType(lPropID, 2) = "" 'Wert des Schlüssels
            Next lPropID
            ' Passes the geometry code 1, 2 or 3 (or 0 if none was found), the class name and the
            ' property arrays with enumeration marked off for every property.
            ReturnSave = saveSchema(sGeometry(lClassID), 0, sSchema(lClassID), aClass, aEnum, aType)
            If ReturnSave.done Then
                ' Only saves reported as done are counted, so a failed class lowers the returned
                ' number without stopping the loop.
                lCountProp = lCountProp + 1
                iClassC = ReturnSave.classID
            End If
        Next lClassID
        readXSD = lCountProp

    End Function

End Module
