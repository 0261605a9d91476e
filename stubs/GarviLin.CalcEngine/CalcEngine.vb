' Stand-in for the maker's formula evaluator (GarviLin.CalcEngine; not part of the product): it hands
' the mark formula on to NCalc. Arithmetic, parentheses, comparisons and the functions NCalc offers
' (if, Round, Max, Min, Abs, ...); every symbol of the formula is a variable taken from the dictionary,
' where text that reads as a number (invariant culture) becomes that number.
Imports System.Globalization
Imports NCalc

Public Class CalcEngine
    Public Function TinhDiem(ByVal formula As String, ByVal vars As IDictionary(Of String, Object)) As Double
        Dim expr As New Expression(formula, CultureInfo.InvariantCulture)
        expr.Options = ExpressionOptions.IgnoreCaseAtBuiltInFunctions
        If vars IsNot Nothing Then
            For Each kv In vars
                expr.Parameters(kv.Key) = ToValue(kv.Value)
            Next
        End If
        Return Convert.ToDouble(expr.Evaluate(), CultureInfo.InvariantCulture)
    End Function

    Private Shared Function ToValue(ByVal value As Object) As Object
        Dim number As Double
        If TypeOf value Is String AndAlso Double.TryParse(CStr(value), NumberStyles.Float, CultureInfo.InvariantCulture, number) Then
            Return number
        End If
        Return value
    End Function
End Class
