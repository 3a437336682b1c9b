''' <summary>
''' Converts database values into text for SQL statements and coerces loosely typed values into
''' Boolean, Date, Double, Integer or String, returning a default instead of raising an error. The
''' sql* helpers turn DBNull into the literal NULL. MostraErro beeps and shows a message box under
''' the application title.
''' </summary>
Module RotinasBase

    Private Const sAplicName As String = "isiPicking Back Office"

    Public Function MostraErro(ByVal iErro As Integer, Optional ByVal iNivel As Integer = 0) As Boolean

        Dim sTrace As String = String.Empty
        Dim iLine As Integer

        iLine = iErro
        sTrace = ""

        Beep()
        
        ' The level picks the icon: 0 is information, 1 exclamation, 2 critical; any other level
        ' beeps but shows no box, and the function returns True in every case.
        Select Case iNivel
            Case 0
                MsgBox(sTrace, MsgBoxStyle.Information, sAplicName)
            Case 1
                MsgBox(sTrace, MsgBoxStyle.Exclamation, sAplicName)
            Case 2
                MsgBox(sTrace, MsgBoxStyle.Critical, sAplicName)

        End Select

        MostraErro = True

    End Function
    Public Function sqlFD(ByVal oIn As Object) As String

        Dim sTemp As String

        If IsDBNull(oIn) Then

            sTemp = "NULL"

        Else

            ' Month, day, hour, minute and second are not zero-padded, so a month of 3 is written
            ' as 3 rather than 03; style 102 tells SQL Server to read the text as an ANSI date.
            sTemp = "Convert(DateTime, " & "'" & CStr(Year(CDate(oIn))) & "-" & CStr(Month(CDate(oIn))) & "-" & CStr(DateAndTime.Day(CDate(oIn))) & " " & CStr(Hour(CDate(oIn))) & ":" & CStr(Minute(CDate(oIn))) & ":" & CStr(Second(CDate(oIn))) & "', 102)"

        End If

        sqlFD = sTemp

    End Function
    Public Function sqlFN(ByVal oIn As Object) As String

        Dim sTemp As String

        If IsDBNull(oIn) Then
            sTemp = "NULL"
        Else
            ' CStr follows the current culture, so a comma decimal separator is swapped for a dot,
            ' turning 1,5 into 1.5; input that is not numeric throws here, since there is no Try.
            sTemp = Replace(CStr(Convert.ToDouble(oIn.ToString)), ",", ".")
        End If

        sqlFN = sTemp

    End Function
    Public Function sqlFB(ByVal oIn As Object) As String

        Dim sTemp As String

        Try

            If IsDBNull(oIn) Then

                sTemp = "NULL"

            Else

                ' A Boolean True becomes 1 and False becomes 0; any value that cannot convert
                ' falls back to "0".
                sTemp = CStr(Convert.ToInt32(oIn))

            End If

        Catch ex As Exception

            sTemp = "0"

        End Try

        sqlFB = sTemp

    End Function
    Public Function SqlF(ByVal oIN As Object) As Object

        Dim SqlF_Rec As Object

        If IsDBNull(oIN) Then

            SqlF_Rec = "NULL"

        Else

            ' Non-null values are returned unchanged, with no quoting or formatting.
            SqlF_Rec = oIN

        End If

        SqlF = SqlF_Rec

    End Function
    Public Function TransformaEmBoolean(ByRef Anything As Object) As Boolean

        Dim boolretval As Boolean = False

        Try
            boolretval = Convert.ToBoolean(Anything)
        Catch ex As Exception
        End Try

        TransformaEmBoolean = boolretval

    End Function
    Public Function TransformaEmdata(ByVal dData As Object) As Date

        Try

            ' On failure the result is Nothing, which for Date is its default value rather than an
            ' error.
            TransformaEmdata = Convert.ToDateTime(dData)

        Catch ex As Exception

            TransformaEmdata = Nothing

        End Try

    End Function
    Public Function TransformaEmDouble(ByRef anything As Object) As Double

        Dim retval As Double = 0

        Try
            retval = Convert.ToDouble(anything)
        Catch ex As Exception
            retval = 0
        End Try

        TransformaEmDouble = retval

    End Function
    Public Function TransformaEmInteiro(ByRef anything As Object) As Integer

        Dim retval As Integer = 0

        Try
            ' Convert.ToInt32 rounds fractional values to the nearest even integer, so 2.5 gives
            ' 2; failed conversions leave 0.
            retval = Convert.ToInt32(anything)
        Catch ex As Exception
        End Try

        TransformaEmInteiro = retval

    End Function
    Public Function TransformaEmString(ByRef anything As Object) As String

        Dim retval As String = String.Empty

        Try
            retval = Convert.ToString(anything)
        Catch ex As Exception
        End Try

        TransformaEmString = retval

    End Function

End Module
