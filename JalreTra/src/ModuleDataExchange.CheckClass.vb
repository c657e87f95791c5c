Imports ClassVermausCs

Partial Module ModuleDataExchange

    Function checkClass(ByVal classname As String) As Long
        'return 0 if class does not exist and return schema number if exist

        Dim boolNew As Boolean = True
        checkClass = 0

        ' Schemas are numbered from 1, so returning 0 cannot clash with a real schema.
        For i = 1 To pubCountSchema
            If pubDataSchema(i).name = classname Then
                'class exist
                boolNew = False
                checkClass = i
                ' With duplicate names, the first matching schema is returned.
                Exit For
            End If
        Next i

    End Function

End Module
