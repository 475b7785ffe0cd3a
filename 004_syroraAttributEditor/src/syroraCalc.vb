Imports System.Globalization

''' <summary>
''' Evaluates the arithmetic of a mapping formula (Form_Main.ZuordnungFormeln, NodeCalc): numbers with the given
''' decimal separator, + - * / ^, unary minus, parentheses, and the functions and constants of
''' System.Math by name (Sqrt(16), Pow(2;3), Round(1;2), PI). The list separator is accepted only
''' between arguments and is not used by the operators. A formula that cannot be read throws.
''' </summary>
Public Class syroraCalc

    ''' <summary>
    ''' The parse state lives in these fields. evaluate sets them, and each parsing method reads
    ''' Text at Pos and moves Pos past what it consumed, so an instance works through one formula at
    ''' a time.
    ''' </summary>
    Private Text As String
    Private Pos As Integer
    Private DezTrenner As String
    Private ListTrenner As String

    Public Function evaluate(nFormel As String, nDecimalSeparator As String, nListSeparator As String) As Double
        ' Spaces are removed first, so no parsing method has to skip them.
        Text = nFormel.Replace(" ", "")
        DezTrenner = nDecimalSeparator
        ListTrenner = nListSeparator
        Pos = 0
        Dim Wert As Double = Summe()
        ' Characters left over after a full sum mean the formula did not end where expected: for
        ' "2)", reading stops at Pos 1 and this throws.
        If Pos < Text.Length Then Throw New FormatException("syroraCalc: " & nFormel)
        Return Wert
    End Function

    ''' <summary>
    ''' Precedence comes from the call chain Summe, Produkt, Potenz, Faktor. The loop keeps + and -
    ''' left-associative, so "8-3-2" is (8-3)-2 = 3.
    ''' </summary>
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
            ' Dividing by zero gives Infinity or NaN, as Double arithmetic does; it does not
            ' throw.
            If Op = "*"c Then Wert *= Potenz() Else Wert /= Potenz()
        Loop
        Return Wert
    End Function

    Private Function Potenz() As Double
        Dim Wert As Double = Faktor()
        If Pos < Text.Length AndAlso Text(Pos) = "^"c Then
            Pos += 1
            ' The recursive call makes ^ right-associative, so "2^3^2" is 2^9 = 512. Faktor reads
            ' the sign first, so "-2^2" is (-2)^2 = 4.
            Wert = Math.Pow(Wert, Potenz())
        End If
        Return Wert
    End Function

    Private Function Faktor() As Double
        If Pos >= Text.Length Then Throw New FormatException("syroraCalc: " & Text)
        ' Signs may repeat: "--3" gives 3.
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
        If Char.IsLetter(Text(Pos)) Then
            Dim Name As String = ""
            Do While Pos < Text.Length AndAlso Char.IsLetterOrDigit(Text(Pos))
                Name &= Text(Pos)
                Pos += 1
            Loop
            ' A name without "(" is a Math field, found case-insensitively, so "pi" gives Math.PI.
            ' For an unknown name GetField returns Nothing, and the GetValue call throws.
            If Pos >= Text.Length OrElse Text(Pos) <> "("c Then Return CDbl(GetType(Math).GetField(Name, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.IgnoreCase).GetValue(Nothing))
            Pos += 1
            Dim Args As New List(Of Double) From {Summe()}
            ' The list separator is matched as a string and skipped by its full length.
            Do While Pos < Text.Length AndAlso Text.Substring(Pos).StartsWith(ListTrenner)
                Pos += ListTrenner.Length
                Args.Add(Summe())
            Loop
            If Pos >= Text.Length OrElse Text(Pos) <> ")"c Then Throw New FormatException("syroraCalc: " & Text)
            Pos += 1
            ' The overload with a Double first and Double or Integer further arguments, e.g.
            ' Round(Double, Integer) for Round(1;2).
            Dim Methode As Reflection.MethodInfo = GetType(Math).GetMethods().First(Function(m) m.Name.Equals(Name, StringComparison.OrdinalIgnoreCase) AndAlso m.GetParameters.Length = Args.Count AndAlso m.GetParameters(0).ParameterType Is GetType(Double) AndAlso m.GetParameters.All(Function(p) p.ParameterType Is GetType(Double) OrElse p.ParameterType Is GetType(Integer)))
            ' Each argument is converted to its parameter's type. For an Integer parameter
            ' Convert.ChangeType rounds half to even, so Round(1;2.5) asks for 2 digits.
            Return CDbl(Methode.Invoke(Nothing, Methode.GetParameters.Select(Function(p, i) Convert.ChangeType(Args(i), p.ParameterType)).ToArray))
        End If
        Dim Start As Integer = Pos
        ' Digits, "." and the given decimal separator are all taken as part of the number.
        Do While Pos < Text.Length AndAlso (Char.IsDigit(Text(Pos)) OrElse Text.Substring(Pos).StartsWith(DezTrenner) OrElse Text(Pos) = "."c)
            Pos += If(Char.IsDigit(Text(Pos)) OrElse Text(Pos) = "."c, 1, DezTrenner.Length)
        Loop
        If Pos = Start Then Throw New FormatException("syroraCalc: " & Text)
        ' With the separator ",", the text "1,5" becomes "1.5", which the invariant culture parses
        ' as 1.5.
        Dim Zahl As String = Text.Substring(Start, Pos - Start).Replace(DezTrenner, ".")
        Return Double.Parse(Zahl, NumberStyles.Float, CultureInfo.InvariantCulture)
    End Function

End Class
