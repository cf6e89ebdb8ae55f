' Stand-in of the host GIS's GisLink library (not the real product): formulas of item properties,
' evaluated by the NCalc package. Property names (Day$, Probability#, When@) become NCalc
' parameters, dates become their day numbers, and the host's functions are added.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports NCalc

Namespace Cadcorp.SIS.GisLink.Library

    Public Class SisFormula
        Public ReadOnly Text As String
        ''' <summary>A plain property name, such as When@, whose value Evaluate returns as it is.</summary>
        Private ReadOnly mPropertyName As String
        Private ReadOnly mExpression As Expression
        Private mItem As SisItem

        ''' <summary>Parses the formula; an empty or malformed one is refused.</summary>
        Public Sub New(ByVal formula As String)
            Text = formula
            If formula Is Nothing OrElse formula.Trim() = "" Then Throw New ArgumentException("Empty formula")
            mExpression = New Expression(Translate(formula), CultureInfo.InvariantCulture)
            If mExpression.HasErrors() Then Throw New ArgumentException("Invalid formula: " & formula)
            If Regex.IsMatch(formula.Trim(), "^\w+[$&#@]$") Then mPropertyName = formula.Trim()
            AddHandler mExpression.EvaluateParameter, AddressOf OnParameter
            AddHandler mExpression.EvaluateFunction, AddressOf OnFunction
        End Sub


        ''' <summary>Double quotes become single ones, property names become [name], and a date text
        ''' compared with a date property becomes the date's number.</summary>
        Private Shared Function Translate(ByVal formula As String) As String
            Dim sb As New StringBuilder
            Dim i As Integer = 0
            While i < formula.Length
                Dim c = formula(i)
                If c = """"c Or c = "'"c Then
                    Dim close = formula.IndexOf(c, i + 1)
                    If close < 0 Then close = formula.Length - 1
                    sb.Append("'"c).Append(formula.Substring(i + 1, close - i - 1).Replace("'", "\'")).Append("'"c)
                    i = close + 1
                ElseIf Char.IsLetter(c) Or c = "_"c Then
                    Dim m = Regex.Match(formula.Substring(i), "^\w+[$&#@]?")
                    sb.Append(If("$&#@".Contains(m.Value.Last()), "[" & m.Value & "]", m.Value))
                    i += m.Length
                Else
                    sb.Append(c)
                    i += 1
                End If
            End While
            Dim op = "\s*(>=|<=|<>|=|<|>)\s*"
            Dim result = Regex.Replace(sb.ToString(), "(\[\w+@\])" & op & "'([^']*)'", Function(m) m.Groups(1).Value & " " & m.Groups(2).Value & " " & DateNumber(m.Groups(3).Value))
            Return Regex.Replace(result, "'([^']*)'" & op & "(\[\w+@\])", Function(m) DateNumber(m.Groups(1).Value) & " " & m.Groups(2).Value & " " & m.Groups(3).Value)
        End Function

        Private Shared Function DateNumber(ByVal text As String) As String
            Dim number As Double, d As Date
            If Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, number) Then Return text
            If Date.TryParse(text, d) Then Return d.ToOADate().ToString("R", CultureInfo.InvariantCulture)
            Return "'" & text & "'"
        End Function

        Private Sub OnParameter(ByVal name As String, ByVal args As Object)
            Dim value = mItem.GetValue(name)
            If TypeOf value Is Date Then value = CDate(value).ToOADate()
            args.Result = value
        End Sub

        Private Sub OnFunction(ByVal name As String, ByVal args As NCalc.Handlers.FunctionEventArgs)
            Dim p = args.Parameters
            Select Case name.ToUpperInvariant()
                Case "EXISTS"
                    args.Result = mItem.Props.ContainsKey(CStr(p.Evaluate(0)))
                Case "VAL"
                    Dim v = p.Evaluate(0)
                    args.Result = If(TypeOf v Is String, Conversion.Val(CStr(v)), CDbl(v))
                Case "STR"
                    args.Result = SisObject.Format(CDbl(p.Evaluate(0)))
                Case "MID"
                    Dim s = CStr(p.Evaluate(0))
                    args.Result = If(p.Count > 2, Mid(s, CInt(p.Evaluate(1)), CInt(p.Evaluate(2))), Mid(s, CInt(p.Evaluate(1))))
                Case "LEFT"
                    args.Result = Strings.Left(CStr(p.Evaluate(0)), CInt(p.Evaluate(1)))
                Case "UPPER"
                    args.Result = CStr(p.Evaluate(0)).ToUpperInvariant()
                Case "ROUND"
                    args.Result = Math.Round(CDbl(p.Evaluate(0)), If(p.Count > 1, CInt(p.Evaluate(1)), 0), MidpointRounding.AwayFromZero)
                Case "CVDATE"
                    Dim v = Enumerable.Range(0, 6).Select(Function(n) CInt(p.Evaluate(n))).ToArray()
                    args.Result = New Date(v(0), v(1), v(2), v(3), v(4), v(5)).ToOADate()
                Case "FORMATDATE"
                    args.Result = FormatDate(Date.FromOADate(CDbl(p.Evaluate(0))), CStr(p.Evaluate(1)))
                Case "FORMATFLT"
                    Dim digits = Regex.Match(CStr(p.Evaluate(1)), "\.(\d+)f").Groups(1).Value
                    args.Result = CDbl(p.Evaluate(0)).ToString("F" & If(digits = "", "6", digits), CultureInfo.InvariantCulture)
            End Select
        End Sub

        ''' <summary>Formats a date with % codes: %A %a weekday, %B %b month, %d %m %Y %y %H %M %S.</summary>
        Public Shared Function FormatDate(ByVal d As Date, ByVal fmt As String) As String
            Return Regex.Replace(fmt, "%([AaBbdmYyHMS%])",
                Function(m)
                    Select Case m.Groups(1).Value
                        Case "A" : Return d.ToString("dddd")
                        Case "a" : Return d.ToString("ddd")
                        Case "B" : Return d.ToString("MMMM")
                        Case "b" : Return d.ToString("MMM")
                        Case "d" : Return d.ToString("dd")
                        Case "m" : Return d.ToString("MM")
                        Case "Y" : Return d.ToString("yyyy")
                        Case "y" : Return d.ToString("yy")
                        Case "H" : Return d.ToString("HH")
                        Case "M" : Return d.ToString("mm")
                        Case "S" : Return d.ToString("ss")
                    End Select
                    Return "%"
                End Function)
        End Function

        ''' <summary>The formula's value on an item; a plain property name gives the value as it is.</summary>
        Public Function Evaluate(ByVal item As SisItem) As Object
            If mPropertyName IsNot Nothing Then Return item.GetValue(mPropertyName)
            mItem = item
            Return mExpression.Evaluate()
        End Function

        ''' <summary>True when the formula is true or a non-zero number on the item; an error (such as a
        ''' property the item lacks) does not pass.</summary>
        Public Function Passes(ByVal item As SisItem) As Boolean
            Try
                Dim value = Evaluate(item)
                If TypeOf value Is Boolean Then Return CBool(value)
                If TypeOf value Is String Then Return False
                Return CDbl(value) <> 0
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

End Namespace
