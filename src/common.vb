''' <summary>
''' Helpers shared by the filter dialogs.
''' </summary>
Public Module common

    ''' <summary>
    ''' Names the type of a column's value on the open item: "STR" for text, "LOG", "INT", "REAL"
    ''' or "DATE" for the others. The caller opens an item of the overlay's dataset first. Where the
    ''' item has no value, the column name's type suffix decides.
    ''' </summary>
    Public Function GetColumnDataType(ByVal column As String) As String
        Dim value As Object
        Try
            value = Loader.SIS.Evaluate(0, 0, column)
        Catch ex As Exception
            Select Case Right(column, 1)
                Case "$" : Return "STR"
                Case "&" : Return "INT"
                Case "@" : Return "DATE"
                Case Else : Return "REAL"
            End Select
        End Try
        If TypeOf value Is String Then Return "STR"
        If TypeOf value Is Boolean Then Return "LOG"
        If TypeOf value Is Date Then Return "DATE"
        If TypeOf value Is Integer Or TypeOf value Is Long Then Return "INT"
        Return "REAL"
    End Function

    ''' <summary>
    ''' The day number of a text date column laid out as dd/mm/yyyy: characters 1-2 are the day,
    ''' 4-5 the month and 7-10 the year. The time of day is left out.
    ''' </summary>
    Public Function TextDateDay(ByVal column As String) As String
        Return "CvDate(Val(Mid(" & column & ", 7,4)), Val(Mid(" & column & ", 4, 2)), Val(Left(" & column & ", 2)),0,0,0)"
    End Function

End Module
