Imports System.Globalization

''' <summary>
''' Evaluates an expression in reverse Polish notation, as a calculation module holds it:
''' tokens separated by blanks, each a number, a channel name or an operator
''' (+ - * / ^ binary; NEG ABS SQRT unary). For example "CH1 CH2 + 2 /" is (CH1 + CH2) / 2.
''' </summary>
Public Class RPNCalc

    Private Shared ReadOnly BinaryOperators As String() = {"+", "-", "*", "/", "^"}
    Private Shared ReadOnly UnaryOperators As String() = {"NEG", "ABS", "SQRT"}

    ''' <summary>
    ''' Splits an expression into its tokens.
    ''' </summary>
    Public Shared Function Split(ByVal Expression As String) As String()
        If Expression Is Nothing Then Return New String() {}
        Return Expression.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' True when the expression is well formed: every operator finds its operands on the stack
    ''' and exactly one value is left at the end. Names are not looked up here.
    ''' </summary>
    Public Function Check(ByVal Expression As String) As Boolean
        Dim Depth As Integer = 0
        For Each Token As String In Split(Expression)
            If Array.IndexOf(BinaryOperators, Token) >= 0 Then
                If Depth < 2 Then Return False
                Depth -= 1
            ElseIf Array.IndexOf(UnaryOperators, Token.ToUpperInvariant) >= 0 Then
                If Depth < 1 Then Return False
            Else
                Depth += 1
            End If
        Next
        Return Depth = 1
    End Function

    ''' <summary>
    ''' Computes the expression. Names are taken from Values (case is ignored). Returns False,
    ''' leaving Result at 0, when the expression is malformed or names a value Values lacks.
    ''' </summary>
    Public Function Calc(ByVal Expression As String, ByVal Values As IDictionary(Of String, Double), ByRef Result As Double) As Boolean
        Result = 0
        If Not Check(Expression) Then Return False

        Dim Names As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
        If Values IsNot Nothing Then
            For Each kv As KeyValuePair(Of String, Double) In Values
                Names(kv.Key) = kv.Value
            Next
        End If

        Dim Stack As New Stack(Of Double)
        For Each Token As String In Split(Expression)
            If Array.IndexOf(BinaryOperators, Token) >= 0 Then
                Dim b As Double = Stack.Pop()
                Dim a As Double = Stack.Pop()
                Select Case Token
                    Case "+" : Stack.Push(a + b)
                    Case "-" : Stack.Push(a - b)
                    Case "*" : Stack.Push(a * b)
                    Case "/" : Stack.Push(a / b)
                    Case "^" : Stack.Push(Math.Pow(a, b))
                End Select
            ElseIf Array.IndexOf(UnaryOperators, Token.ToUpperInvariant) >= 0 Then
                Dim a As Double = Stack.Pop()
                Select Case Token.ToUpperInvariant
                    Case "NEG" : Stack.Push(-a)
                    Case "ABS" : Stack.Push(Math.Abs(a))
                    Case "SQRT" : Stack.Push(Math.Sqrt(a))
                End Select
            Else
                Dim v As Double
                If Double.TryParse(Token, NumberStyles.Float, CultureInfo.InvariantCulture, v) Then
                    Stack.Push(v)
                ElseIf Names.TryGetValue(Token, v) Then
                    Stack.Push(v)
                Else
                    Return False
                End If
            End If
        Next
        Result = Stack.Pop()
        Return True
    End Function

End Class
