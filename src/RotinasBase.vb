''' <summary>
''' Converts loosely typed values to Boolean, DateTime, Double, Integer, String or Long through
''' System.Convert, swallowing any conversion exception and returning a default instead: False,
''' DateTime.MinValue, 0 or an empty string. The functions share no state, so callers cannot tell a
''' failed conversion from a real default value.
''' </summary>
Module RotinasBase
    Public Function TransformaEmBoolean(ByRef Anything As Object) As Boolean
        Dim TransformaEmBooleanRet As Boolean = False

        Try
            TransformaEmBooleanRet = Convert.ToBoolean(Anything)
        Catch objException As Exception
        End Try

        Return TransformaEmBooleanRet
    End Function
    Public Function TransformaEmdata(ByVal dData As Object) As System.DateTime
        Dim res As System.DateTime

        Try
            res = Convert.ToDateTime(dData)
        Catch objException As Exception
            ' Assigning Nothing to a DateTime yields DateTime.MinValue, which is also what
            ' Convert.ToDateTime returns for a null input.
            res = Nothing
        End Try
        Return res
    End Function
    Public Function TransformaEmDouble(ByRef anything As Object) As Double
        Dim TransformaEmDoubleRet As Double = 0

        Try
            TransformaEmDoubleRet = Convert.ToDouble(anything)
        Catch objException As Exception
            TransformaEmDoubleRet = 0
        End Try

        Return TransformaEmDoubleRet
    End Function

    Public Function TransformaEmInteiro(ByRef anything As Object) As Integer
        Dim TransformaEmInteiroRet As Integer = 0

        Try
            ' Fractional numbers round to the nearest even value, so 2.5 gives 2 and 3.5 gives 4;
            ' values outside the Int32 range overflow and fall back to 0.
            TransformaEmInteiroRet = Convert.ToInt32(anything)
        Catch objException As Exception
        End Try

        Return TransformaEmInteiroRet
    End Function

    Public Function TransformaEmString(ByRef anything As Object) As String
        Dim TransformaEmStringRet As String = String.Empty

        Try
            TransformaEmStringRet = Convert.ToString(anything)
        Catch objException As Exception
        End Try

        Return TransformaEmStringRet
    End Function
    Public Function TransformaEmLong(ByRef anything As Object) As Long
        Dim TransformaEmLongRet As Long = 0

        Try
            TransformaEmLongRet = Convert.ToInt64(anything)
        Catch objException As Exception
        End Try

        Return TransformaEmLongRet
    End Function

End Module
