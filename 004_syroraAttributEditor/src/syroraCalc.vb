Imports System.Globalization

''' <summary>
''' Evaluates the arithmetic of a mapping formula (Form_Main.18, NodeCalc): numbers with the given
''' decimal separator, + - * / ^, unary minus and parentheses. The list separator is accepted only
''' between arguments and is not used by the operators. A formula that cannot be read throws.
''' </summary>
Public Class syroraCalc

    Private Text As String
    Private Pos As Integer
    Private DezTrenner As String

    Public Function evaluate(nFormel As String, nDecimalSeparator As String, nListSeparator As String) As Double
        Text = nFormel.Replace(" ", "")
        DezTrenner = nDecimalSeparator
        Pos = 0
        Dim Wert As Double = Summe()
        If Pos < Text.Length Then Throw New FormatException("syroraCalc: " & nFormel)
        Return Wert
    End Function

    Private Function Summe() As Double
        Dim Wert As Double = Produkt()
        Do While Pos < Text.Length AndAlso (Text(Pos) = "+"c OrElse Text(Pos) = "-"c)
            Dim Op As Char = Text(Pos)
            Pos += 1
            If Op = "+"c Then Wert += Produkt() Else Wert -= Produkt()
        Loop
        Return Wert
    End Function

    Private Function Produkt() As Double
        Dim Wert As Double = Potenz()
        Do While Pos < Text.Length AndAlso (Text(Pos) = "*"c OrElse Text(Pos) = "/"c)
            Dim Op As Char = Text(Pos)
            Pos += 1
            If Op = "*"c Then Wert *= Potenz() Else Wert /= Potenz()
        Loop
        Return Wert
    End Function

    Private Function Potenz() As Double
        Dim Wert As Double = Faktor()
        If Pos < Text.Length AndAlso Text(Pos) = "^"c Then
            Pos += 1
            Wert = Math.Pow(Wert, Potenz())
        End If
        Return Wert
    End Function

    Private Function Faktor() As Double
        If Pos >= Text.Length Then Throw New FormatException("syroraCalc: " & Text)
        If Text(Pos) = "-"c Then
            Pos += 1
            Return -Faktor()
        End If
        If Text(Pos) = "+"c Then
            Pos += 1
            Return Faktor()
        End If
        If Text(Pos) = "("c Then
            Pos += 1
            Dim Wert As Double = Summe()
            If Pos >= Text.Length OrElse Text(Pos) <> ")"c Then Throw New FormatException("syroraCalc: " & Text)
            Pos += 1
            Return Wert
        End If
        Dim Start As Integer = Pos
        Do While Pos < Text.Length AndAlso (Char.IsDigit(Text(Pos)) OrElse Text.Substring(Pos).StartsWith(DezTrenner) OrElse Text(Pos) = "."c)
            Pos += If(Char.IsDigit(Text(Pos)) OrElse Text(Pos) = "."c, 1, DezTrenner.Length)
        Loop
        If Pos = Start Then Throw New FormatException("syroraCalc: " & Text)
        Dim Zahl As String = Text.Substring(Start, Pos - Start).Replace(DezTrenner, ".")
        Return Double.Parse(Zahl, NumberStyles.Float, CultureInfo.InvariantCulture)
    End Function

End Class
