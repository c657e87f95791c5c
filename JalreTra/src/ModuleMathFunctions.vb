Module ModuleMathFunctions

    Public Function min2(value1,value2)
        If value1<value2 Then
            Return value1
        ElseIf value1>value2 Then
            Return value2
        Else
            ' Equal values, or a NaN comparison, return value1.
            Return value1
        End If
    End Function

    Public Function max2(value1,value2)
        If value1>value2 Then
            Return value1
        ElseIf value1<value2 Then
            Return value2
        Else
            Return value1
        End If
    End Function

    'This function returns the arctangent of y/x between -180 and 180 degrees.
    'Note the argument order is 'opposite' that of Math.Atan2.
    Public Function atn2(x As Double, y As Double) As Double
        Dim aux, aux1 As Double
    
        ' Both zero gives 0 instead of an undefined angle; any other x = 0 takes the Else branch,
        ' so no division by zero.
        If (x=0 And y=0) Then
            atn2=0
        Else
            aux=Math.Abs(x)
            aux1=Math.Abs(y)
            ' Dividing the smaller magnitude by the larger keeps the Atan argument within [0, 1].
            ' Dividing by rho (pi/180) converts radians to degrees.
            If (aux>aux1) Then
                atn2=Math.Atan(aux1/aux)/rho
            Else
                atn2=90-Math.Atan(aux/aux1)/rho
            End If
            ' Quadrant fix-up, for example atn2(-1, 1): 45 becomes 180 - 45 = 135.
            If (x<0) Then
                atn2=180-atn2
            End If
            If (y<0) Then
                atn2=-atn2
            End If
        End If
        Return atn2
    End Function

    'This function returns the inverse hyperbolic-sine of the argument.
    Public Function asinh(arg As Double) As Double
        Return Math.Log(arg + Math.Sqrt((arg * arg) + 1.0))
    End Function

    'This function returns the inverse hyperbolic-cosine of the argument. 
    'The argument must not be less than 1.
    Public Function acosh(arg As Double) As Double
        Return Math.Log(arg + Math.Sqrt((arg * arg) - 1.0))
    End Function

    'Given a vector, its size and a value, returns the number of occurrences of the value in the vector and sets an array
    'containing the indices that values equal to the given value are located at.
    'The first element in the array returned is the number of occurrences of the given value.
    Public Function findValueInVector(vector() As Double, size As Long, value As Double) As Long()
        Dim indicesOfValue(size) As Long
        Dim numEquals, i As Long

        numEquals=0

        For i=1 To size
            ' Matches use an absolute tolerance of 1.0E-15, not exact equality.
            If Math.Abs(vector(i)-value)<1.0E-15 Then
                numEquals=numEquals+1
                indicesOfValue(numEquals)=i
            End If
        Next i

        ' Element 0 holds the match count. Entries after it are valid only up to that count.
        indicesOfValue(0)=numEquals
        Return indicesOfValue
    End Function

    Public Function minOfVector(vector() As Double, size As Long) As Double
        Dim min As Double
        Dim i As Long

        ' Vectors are 1-based, so element 0 is never examined.
        min=vector(1)

        For i = 2 To size
            If vector(i)<min Then min=vector(i)
        Next i

        Return min
    End Function

    Public Function maxOfVector(vector() As Double, size As Long) As Double
        Dim max As Double
        Dim i As Long

        max=vector(1)

        For i = 2 To size
            If vector(i)>max Then max=vector(i)
        Next i

        Return max
    End Function

    Public Function partOfVector(vector() As Double, indices() As Long, size As Long) As Double()
        Dim i, counter As Long
        Dim vectorOut(indices(0)) As Double

        counter=0

        For i=1 To indices(0)
            If i<=size Then
                counter=counter+1
                vectorOut(i)=vector(indices(i))
            End If
        Next

        vectorOut(0)=counter

        Return vectorOut
    End Function

    Public Function bubbleIndex(array() As Double, num As Integer) As mgisBUBBLEindex
        Dim tmpIndex(num) As Integer
        Dim tmpDouble As Double
        Dim tmpInt, i, lim, j As Integer
        Dim bubInd As mgisBUBBLEindex

        ReDim bubInd.sorted(num)
        ReDim bubInd.sortind(num)

        bubInd.count=num

        For i=1 To bubInd.count
            ' Positions are 1-based and follow each value through the swaps, so sortind(k) is
            ' where sorted(k) started.
            tmpIndex(i)=i
        Next i

        lim=bubInd.count-1

        For j = 1 To lim
            For i = 1 To lim
                ' Swaps only on strict less-than, so equal values keep their original order. The
                ' caller's array is sorted in place.
                If array(i+1)<array(i) Then
                    tmpDouble=array(i)
                    array(i)=array(i+1)
                    array(i+1)=tmpDouble

                    tmpInt=tmpIndex(i)
                    tmpIndex(i)=tmpIndex(i+1)
                    tmpIndex(i+1)=tmpInt
                End If
            Next
        Next

        ' These arrays replace the ones made by the ReDim lines above.
        bubInd.sorted=array
        bubInd.sortind=tmpIndex

        Return bubInd
    End Function

End Module
