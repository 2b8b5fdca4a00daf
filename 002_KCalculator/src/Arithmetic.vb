Imports System.Globalization

''' <summary>
''' The arithmetic that the four calculator modes share: the number on the display, the value
''' so far and the operator that waits for its second number. Operators work left to right.
''' </summary>
Public Class Arithmetic
    Private value As Decimal
    Private pendingOperator As String = ""
    Private typing As Boolean

    Public ReadOnly Property Display As String = "0"

    Public Sub Digit(ByVal digitChar As Char)
        StartEntry()
        _Display = If(_Display = "0", digitChar.ToString(), _Display & digitChar)
    End Sub

    Public Sub Point()
        StartEntry()
        If Not _Display.Contains(".") Then _Display &= "."
    End Sub

    ''' <summary>+ - * or /: works out what waits, then waits for the next number.</summary>
    Public Sub Operate(ByVal operatorChar As Char)
        If typing AndAlso Not Calculate() Then Exit Sub
        pendingOperator = operatorChar
    End Sub

    ''' <summary>Works out what waits; the result, or Nothing when there is none to give.</summary>
    Public Function Enter() As Decimal?
        If Not Calculate() Then Return Nothing
        pendingOperator = ""
        Return value
    End Function

    Public Sub Backspace()
        If Not typing Then Exit Sub
        _Display = _Display.Substring(0, _Display.Length - 1)
        If _Display = "" Then _Display = "0"
    End Sub

    Public Sub Clear()
        value = 0
        pendingOperator = ""
        typing = False
        _Display = "0"
    End Sub

    Private Sub StartEntry()
        If typing Then Exit Sub
        typing = True
        _Display = "0"
    End Sub

    ''' <summary>The display's number with what waits; False, with the message shown, when it fails.</summary>
    Private Function Calculate() As Boolean
        Try
            ' A number not being typed is the value on the display: 5 + Enter gives 10.
            Dim number = If(typing, Decimal.Parse(_Display, CultureInfo.InvariantCulture), value)
            Select Case pendingOperator
                Case "+" : value += number
                Case "-" : value -= number
                Case "*" : value *= number
                Case "/" : value /= number
                Case Else : value = number
            End Select
        Catch ex As DivideByZeroException
            Clear()
            _Display = GetMsg(7)
            Return False
        Catch ex As OverflowException
            Clear()
            _Display = GetMsg(8)
            Return False
        End Try
        typing = False
        _Display = Format(value)
        Return True
    End Function

    ''' <summary>A number as the display shows it: no trailing zeros.</summary>
    Public Shared Function Format(ByVal number As Decimal) As String
        Return number.ToString("G29", CultureInfo.InvariantCulture)
    End Function
End Class
