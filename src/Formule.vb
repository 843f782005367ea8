' Shared state and helper routines for computing the Sun's coordinates: a ΔT estimate from year
' and month, the Julian day from a calendar date, angle wrapping, trigonometry in degrees, text
' formatting of times and angles, and the nutation in longitude. Results travel through the
' module's public fields rather than through return values. CalcolaΔT writes ΔT, CalcolaGG writes
' GG, and Calcola_Δψ reads D, M, M1, F, Ω and T1 and writes Q and Δψ, so those inputs must be set
' before it runs. HMS and GPS instead return Momento and Angolo values whose Stringa field holds
' the formatted text.
Option Explicit On

Partial Module Formule
    Public Anno As Short    ' Anno
    Public Mese As Short    ' Mese
    Public Giorno As Short  ' Giorno
    Public Ore As Short ' Ore (0...23.99...)
    Public Minuti As Short  ' Minuti (0...59.99...)
    Public Secondi As Short ' Secondi (0...59.99...)
    Public Bisestile As Short   ' 0 Comune; 1 Gregoriano
    Public MaxGiorni As Short   ' Numero dei giorni del Mese
    Public Latitudine As Double     ' Latitudine geografica ϕ
    Public Longitudine As Double    ' Longitudine geografica λ
    Public GG As Double         ' Giorno Giuliano
    Public JD As Double         ' Data Giuliana
    Public ΔT As Double         ' Differenza fra il tempo delle effemeridi ed il temp universale in secondi.
    Public JDE As Double        ' Data Giuliana delle Effemeridi
    ''' <summary>
    ''' T1 scales the time-dependent part of the nutation coefficients in Calcola_Δψ; in VB.NET the
    ''' single As clause gives all four names the type Double.
    ''' </summary>
    Public T0, T1, T2, T3 As Double
    Public τ As Double      ' Millennio giuliano
    ''' <summary>
    ''' Calcola_Δψ reads these angles in degrees, because Seno converts its argument from degrees.
    ''' Parameters and locals named D, M and F in HMS, GPS and CalcolaGG hide these fields inside
    ''' those routines.
    ''' </summary>
    Public D, M, M1, F, Ω As Double
    ''' <summary>
    ''' Accumulator for the nutation sum; Calcola_Δψ resets it to zero before adding its terms.
    ''' </summary>
    Public Q As Double
    Public Δψ, Δε  As Double
    Public U As Double
    Public ε0 As Double     ' Inclinazione apparente dell'eclittica alla data indicata
    Public ε As Double      ' Inclinazione vera dell'eclittica alla data indicata   
    Public L, B, R As Double
    Public Ꙩ As Double
    Public β As Double
    Public λ1 As Double
    Public ΔꙨ As Double   ' Aberrazione gravitazionale del sole
    Public Δβ, Δλ As Double
    Public C As Double
    Public λ As Double  ' Longitudine apparente eliocentrica corretta per l'aberrazione gravitazionale, in gradi decimali sessagesimali.
    Public θ0 As Double ' Siderale oppure stellare a Greenwich a 0h TU.
    Public θ01, α, δ, HH As Double
    Public A As Double  ' Azimut.
    Public h As Double  ' Altezza.
    Public RR As Double ' Rifrazione.
    Public p As Double  ' parallasse.
    Public ProvaFormato As String
    Public Tasto As Char
    Public Const Titolo As String = "Coordinate solari"
    Public Const TastoMeno As Char = "-"c
    Public Const TastoPunto As Char = "."c
    Public Const TastoBackSpace As Char = Microsoft.VisualBasic.vbBack
    Public Const FormatoGiornoAnno As String = "000d"   ' 001...366.
    Public Const FormatoGiorni5Decimali As String = "0.00000d" ' 1.00000d...366.99999d 36.5000d 
    ''' <summary>
    ''' Three sections cover positive, negative and zero values, and each section writes its own
    ''' sign. A value that becomes zero after rounding, such as 0.04, takes the third section and
    ''' shows "0.0s", while -0.4 shows "−0.4s".
    ''' </summary>
    Public Const FormatoSecondi1Decimale As String = "+0.0s;−0.0s;0.0s"
    ''' <summary>
    ''' These hold the date and time read from Now when the module's shared fields are first
    ''' initialized, not at each use.
    ''' </summary>
    Public QuestAnno As Short = CShort(Now.Year)
    Public QuestoMese As Short = CShort(Now.Month)
    Public QuestoGiorno As Short = CShort(Now.Day)
    Public QuestOra As Short = CShort(Now.Hour)
    Public QuestoMinuto As Short = CShort(Now.Minute)
    Public QuestoSecondo As Short = CShort(Now.Second)
    Public Accapo As String = vbCrLf
    Public Tabulazione As String = vbTab
    Public Apostrofo As String = "'"
    Public Virgolette As String = """"
    Public VirgAp As String = "“"
    Public VirgCh As String = "”"
    Public Tempo As String = "TD"
    ''' <summary>
    ''' One ToolTip instance shared by every caller of the module.
    ''' </summary>
    Public Suggerimento As New System.Windows.Forms.ToolTip()    ' Creo un ToolTip
    ''' <summary>
    ''' Builds a three-section format string with an explicit sign. For example, Decimali = 2 and
    ''' Simbolo = "°" give "+0.00°;–0.00°;0.00°", so -1.234 formats as "–1.23°". With Decimali = 0
    ''' the decimal point is left out, giving "+0;–0;0".
    ''' </summary>
    Public Function FormatoDecimali(Decimali As Short, Optional Simbolo As String = "") As String
        Dim Zero As String = StrDup(Decimali, "0")
        Dim Punto As String
        If Decimali = 0 Then
            Punto = ""
        Else
            Punto = "."
        End If
        Return $"+0{Punto}{Zero}{Simbolo};–0{Punto}{Zero}{Simbolo};0{Punto}{Zero}{Simbolo}"
    End Function

    ''' <summary>
    ''' Turns the year and month into a fractional year and picks the polynomial whose interval
    ''' contains it. The result in seconds is stored in the field ΔT; the function itself returns
    ''' nothing. The parameters hide the module fields Anno and Mese.
    ''' </summary>
    Public Function CalcolaΔT(Anno As Short, Mese As Short)
        Dim ΔAnni, t As Single
        ' The date is taken at mid-month, so March 2024 becomes 2024 + 2.5/12 ≈ 2024.21.
        Dim Anni As Single = CSng(Anno + ((Mese - 0.5) / 12))
        If Anni <= 500 Then
            t = Anni / 100
            ΔT = 10583.6 - 1014.41 * t + 33.78311 * t ^ 2 - 5.952053 * t ^ 3 - 0.1798452 * t ^ 4 + 0.022174192 * t ^ 5 + 0.0090316521 * t ^ 6
        ElseIf Anni > 500 AndAlso Anni < 1601 Then
            ' In this interval t counts centuries from the year 1000, while the first interval
            ' counts centuries from year 0.
            t = (Anni - 1000) / 100
            ΔT = 1574.2 - 556.01 * t + 71.23472 * t ^ 2 + 0.319781 * t ^ 3 - 0.8503463 * t ^ 4 - 0.005050998 * t ^ 5 + 0.0083572073 * t ^ 6
        ElseIf Anni >= 1601 AndAlso Anni < 1701 Then
            ΔAnni = Anni - 1600
            ΔT = 120 - 0.9808 * ΔAnni - 0.01532 * ΔAnni ^ 2 + ΔAnni ^ 3 / 7129
        ElseIf Anni >= 1701 AndAlso Anni < 1801 Then
            ΔAnni = Anni - 1700
            ΔT = 8.83 + 0.1603 * ΔAnni - 0.0059285 * ΔAnni ^ 2 + 0.00013336 * ΔAnni ^ 3 - ΔAnni ^ 4 / 1174000
        ElseIf Anni >= 1801 AndAlso Anni < 1861 Then
            ΔAnni = Anni - 1800
            ΔT = 13.72 - 0.332447 * ΔAnni + 0.0068612 * ΔAnni ^ 2 + 0.0041116 * ΔAnni ^ 3 - 0.00037436 * ΔAnni ^ 4 + 0.0000121272 * ΔAnni ^ 5 - 0.0000001699 * ΔAnni ^ 6 + 0.000000000875 * ΔAnni ^ 7
        ElseIf Anni >= 1861 AndAlso Anni < 1901 Then
            ΔAnni = Anni - 1860
            ΔT = 7.62 + 0.5737 * ΔAnni - 0.251754 * ΔAnni ^ 2 + 0.01680668 * ΔAnni ^ 3 - 0.0004473624 * ΔAnni ^ 4 + ΔAnni ^ 5 / 233174
        ElseIf Anni >= 1901 AndAlso Anni < 1921 Then
            ΔAnni = Anni - 1900
            ΔT = -2.79 + 1.494119 * ΔAnni - 0.0598939 * ΔAnni ^ 2 + 0.0061966 * ΔAnni ^ 3 - 0.000197 * ΔAnni ^ 4
        ElseIf Anni >= 1921 AndAlso Anni < 1942 Then
            ΔAnni = Anni - 1920
            ΔT = 21.2 + 0.84493 * ΔAnni - 0.0761 * ΔAnni ^ 2 + 0.0020936 * ΔAnni ^ 3
        ElseIf Anni >= 1942 AndAlso Anni < 1962 Then
            ' Each interval is measured from its own reference year, which may be its middle, so
            ' ΔAnni can be negative here and below.
            ΔAnni = Anni - 1950
            ΔT = 29.07 + 0.407 * ΔAnni - ΔAnni ^ 2 / 233 + ΔAnni ^ 3 / 2547
        ElseIf Anni >= 1962 AndAlso Anni < 1987 Then
            ΔAnni = Anni - 1975
            ΔT = 45.45 + 1.067 * ΔAnni - ΔAnni ^ 2 / 260 - ΔAnni ^ 3 / 718
        ElseIf Anni >= 1987 AndAlso Anni < 2006 Then
            ΔAnni = Anni - 2000
            ΔT = 63.86 + 0.3345 * ΔAnni - 0.060374 * ΔAnni ^ 2 + 0.0017275 * ΔAnni ^ 3 + 0.000651814 * ΔAnni ^ 4 + 0.00002373599 * ΔAnni ^ 5
        ElseIf Anni >= 2006 AndAlso Anni < 2051 Then
            ' Example: for 2024, ΔAnni ≈ 24 gives 62.92 + 7.73 + 3.22 ≈ 73.9 s.
            ΔAnni = Anni - 2000
            ΔT = 62.92 + 0.32217 * ΔAnni + 0.005589 * ΔAnni ^ 2
        ElseIf Anni >= 2051 AndAlso Anni < 2151 Then
            ΔT = -20 + 32 * ((Anni - 1820) / 100) ^ 2 - 0.5628 * (2150 - Anni)
        ElseIf Anni >= 2151 Then
            ' Beyond 2150 this parabola is measured in centuries since 1820. The previous interval
            ' subtracts 0.5628·(2150 − Anni), which is zero at 2150, so the two formulas meet
            ' there. Example: Anni = 2200 gives t = 3.8 and ΔT = -20 + 32·14.44 ≈ 442 s.
            t = (Anni - 1820) / 100
            ΔT = -20 + 32 * t ^ 2
        End If
    End Function

    ''' <summary>
    ''' Expects Giorno as a fraction of a day, roughly 0 to 1. It splits the value into hours,
    ''' minutes and optionally seconds, and builds the text in Stringa. Any format other than the
    ''' four accepted ones falls back to "0:0".
    ''' </summary>
    Public Function HMS(Giorno As Single, Optional F As String = "0:0", Optional D As Short = 0) As Momento
        If F <> "0:0" AndAlso F <> "0:0:0" And F <> "0h0m0s" And F <> "0h0m" Then F = "0:0"
        HMS.Ore = CShort(Int(Giorno * 24))
        Select Case F
            Case "0:0", "0h0m"
                ' Adding 0.5009 before Int rounds to the nearest minute. Example: Giorno = 0.99999
                ' gives Ore = 23 and 59.99 + 0.5009 → 60, which carries into the hour.
                HMS.Minuti = CShort(Int(((Giorno * 24) - HMS.Ore) * 60 + 0.5009))
                If HMS.Minuti = 60 Then
                    HMS.Minuti = 0
                    HMS.Ore += 1S
                    ' The hour wraps from 24 to 0 without changing any date, so 0.99999 shows as
                    ' "0:00".
                    If HMS.Ore = 24 Then HMS.Ore = 0
                End If
                ' Hours are not zero-padded and minutes always have two digits, so 0.75 gives
                ' "18:00" or "18h00m".
                HMS.Stringa = HMS.Ore & IIf(F = "0:0", ":", "h") & Format(HMS.Minuti, "00") & IIf(F = "0:0", "", "m")
            Case "0:0:0", "0h0m0s"
                ' In this branch minutes are truncated and the seconds are rounded to D decimals,
                ' so that 59.5 or more with no decimals carries to the minute.
                HMS.Minuti = CShort(Int(((Giorno * 24) - HMS.Ore) * 60))
                ' The seconds are the remaining seconds of the hour minus the whole minutes,
                ' rounded to D decimals with halves going away from zero.
                HMS.Secondi = CSng(System.Math.Round(((Giorno * 24) - HMS.Ore) * 3600 - HMS.Minuti * 60, D, MidpointRounding.AwayFromZero))
                If HMS.Secondi = 60 Then
                    HMS.Secondi = 0
                    HMS.Minuti += 1S
                    If HMS.Minuti = 60 Then
                        HMS.Minuti = 0
                        HMS.Ore += 1S
                        If HMS.Ore = 24 Then HMS.Ore = 0
                    End If
                End If
                ' The seconds use two integer digits plus D decimals, so D = 1 gives a pattern
                ' such as "18:05:07.3".
                HMS.Stringa = HMS.Ore & IIf(F = "0:0:0", ":", "h") & Format(HMS.Minuti, "00") & IIf(F = "0:0:0", ":", "m") & Format(HMS.Secondi, "00" & IIf(D > 0, ".", "") & StrDup(D, "0")) & IIf(F = "0:0:0", "", "s")
        End Select
    End Function

    ''' <summary>
    ''' Formats the absolute value of Angolo as degrees with minutes, or with minutes and seconds.
    ''' The sign is then added as a prefix or as a hemisphere letter according to S, and invalid F
    ''' or S values fall back to "GPS" and "+-".
    ''' </summary>
    Public Function GPS(Angolo As Single, Optional F As String = "GPS", Optional D As Short = 0S, Optional S As String = "+-") As Angolo
        If UCase(F) <> "GPS" AndAlso UCase(F) <> "GP" Then F = "GPS"
        If S <> "+-" AndAlso UCase(S) <> "NS" And UCase(S) <> "EO" Then S = "+-"
        GPS.Gradi = CShort(Fix(System.Math.Abs(Angolo)))
        Select Case UCase(F)
            Case "GP"
                ' Math.Round here uses its default midpoint rule, which rounds halves to even,
                ' unlike the away-from-zero rule in HMS. A value that rounds to 60 minutes carries
                ' into the degrees.
                GPS.Primi = CSng(System.Math.Round((System.Math.Abs(Angolo) - GPS.Gradi) * 60, D))
                If GPS.Primi = 60 Then
                    GPS.Primi = 0 : GPS.Gradi += 1S
                End If
                GPS.Stringa = Format(GPS.Gradi, "0°") & Format(GPS.Primi, "00" & IIf(D > 0, ".", "") & StrDup(D, "0")) & Apostrofo
            Case "GPS"
                ' Minutes are truncated so that only the seconds carry rounding.
                GPS.Primi = CInt(Fix((System.Math.Abs(Angolo) - GPS.Gradi) * 60))
                GPS.Secondi = CSng(System.Math.Round((System.Math.Abs(Angolo) - GPS.Gradi) * 3600 - GPS.Primi * 60, D))
                If GPS.Secondi = 60 Then
                    ' In this single-line If, both statements after the inner Then depend on the
                    ' minutes reaching 60, so degrees increase only when the minutes wrap.
                    GPS.Secondi = 0 : GPS.Primi += 1 : If GPS.Primi = 60 Then GPS.Primi = 0 : GPS.Gradi += 1S
                End If
                GPS.Stringa = Format(GPS.Gradi, "0°") & Format(GPS.Primi, "00") & Apostrofo & Format(GPS.Secondi, "00" & IIf(D > 0, ".", "") & StrDup(D, "0")) & Virgolette
        End Select
        Select Case UCase(S)
            Case "+-"
                ' Example: Angolo = -12.5 with the defaults gives 12°, 30′, 0″, and the sign test
                ' picks "–", giving –12°30'00". When degrees, minutes and seconds all come out
                ' zero, no sign is written.
                GPS.Stringa = Switch(GPS.Gradi + GPS.Primi + GPS.Secondi = 0, "", Angolo > 0, "+", Angolo < 0, "–") & GPS.Stringa
            Case "NS"
                ' The hemisphere letter is appended after the value, so 45.5 gives 45°30'00" N.
                GPS.Stringa = GPS.Stringa & Switch(GPS.Gradi + GPS.Primi + GPS.Secondi = 0, "", Angolo > 0, " N", Angolo < 0, " S")
            Case "EO"
                GPS.Stringa = GPS.Stringa & Switch(GPS.Gradi + GPS.Primi + GPS.Secondi = 0, "", Angolo > 0, " E", Angolo < 0, " O")
        End Select
    End Function

    ''' <summary>
    ''' Computes the Julian day, with the fraction of the day carried in Giorno, and stores it in
    ''' GG. In VB a True comparison converts to -1, so for January and February J becomes Anno − 1
    ''' and M becomes Mese + 12.
    ''' </summary>
    Public Function CalcolaGG(Giorno As Single, Mese As Short, Anno As Short)
        ' Calcolo del Giorno Giuliano secondo AA, Foglio 27.        
        Dim J As Short = (Anno) + (Mese < 3)
        Dim M As Short = (Mese - 12 * (Mese < 3))
        Dim A As Short
        Dim B As Short
        ' Year + month/100 + day/10000 packs the date into one number, so 15 October 1582 is
        ' 1582.1015. The Gregorian correction B applies from that date on; before it B stays 0,
        ' which gives the Julian calendar.
        If Anno + (Mese / 100) + (Giorno / 10000) >= 1582.1015 Then
            A = CShort(J \ 100)
            B = CShort(2 - A + Fix(A / 4))
        End If
        ' Example: 1 January 2000 at 12h, with Giorno = 1.5, gives J = 1999, M = 13, A = 19 and B
        ' = -13. The sum 2452653 + 428 + 1.5 − 13 − 1524.5 gives GG = 2451545.0.
        GG = Fix(365.25 * (J + 4716)) + Fix(30.6001 * (M + 1)) + Giorno + B - 1524.5
    End Function

    ''' <summary>
    ''' Maps an angle into the range (-180, 180]: 270 becomes -90, and 180 stays 180.
    ''' </summary>
    Public Function A_meno180_più180(ByVal a As Double) As Double
        A_meno180_più180 = A_0_360(a)
        If A_meno180_più180 > 180.0 Then
            A_meno180_più180 -= 360.0
        End If
    End Function

    ''' <summary>
    ''' Adds or subtracts whole turns one at a time until the value lies in [0, 360), so -30 becomes
    ''' 330 and 725 becomes 5. The number of passes grows with the size of the input.
    ''' </summary>
    Public Function A_0_360(ByVal a As Double) As Double
        Do
            If a >= 0.0 Then
                Exit Do
            Else
                a += 360.0
            End If
        Loop
        Do
            If a < 360.0 Then
                Exit Do
            Else
                a -= 360.0
            End If
        Loop
        A_0_360 = a
    End Function

    Public Function Gradi(Angolo As Double) As Double
        Gradi = Angolo * 180 / Math.PI
    End Function

    Public Function Radianti(Angolo As Double) As Double
        Radianti = Angolo * Math.PI / 180
    End Function

    ''' <summary>
    ''' Seno, Coseno and Tangente take degrees, unlike ArcoSeno and ArcoTangente, which return
    ''' radians that Gradi converts back.
    ''' </summary>
    Public Function Seno(Angolo As Double) As Double
        Seno = Math.Sin(Radianti(Angolo))
    End Function

    Public Function Coseno(Angolo As Double) As Double
        Coseno = Math.Cos(Radianti(Angolo))
    End Function

    Public Function Tangente(Angolo As Double) As Double
        Tangente = Math.Tan(Radianti(Angolo))
    End Function

    ''' <summary>
    ''' Returns radians through atan(x / √(1 − x²)), and inputs at or beyond ±1 are set to ±π/2 so
    ''' the square root is never of a negative number. Example: 0.5 gives atan(0.57735) = π/6.
    ''' </summary>
    Public Function ArcoSeno(Angolo As Double) As Double
        If Math.Abs(Angolo) >= 1 Then
            ArcoSeno = Math.PI / 2 * Math.Sign(Angolo)
        Else
            ArcoSeno = Math.Atan(Angolo / Math.Sqrt(1 - Angolo ^ 2))
        End If
    End Function

    ''' <summary>
    ''' Returns radians in the range (-π/2, 3π/2). A negative denominator adds π to select the left
    ''' half-plane, so (1, -1) gives 3π/4 and (-1, -1) gives 5π/4. Callers can pass the result
    ''' through Gradi and A_0_360 to normalize it.
    ''' </summary>
    Public Function ArcoTangente(Numeratore As Double, Denominatore As Double) As Double
        If Denominatore = 0 Then
            If Numeratore <> 0 Then
                ArcoTangente = Math.PI / 2 * Math.Sign(Numeratore)
            Else
                ' When both arguments are zero, the function shows a modal message and returns the
                ' default Double value, 0.
                MsgBox("Errore" & vbCr & "Angolo indeterminato!", MsgBoxStyle.ApplicationModal)
            End If
        Else
            ArcoTangente = Math.Atan(Numeratore / Denominatore)
            If Denominatore < 0 Then
                ArcoTangente += Math.PI
            End If
        End If
    End Function

    ''' <summary>
    ''' Sums the periodic terms of the nutation in longitude into Q, then stores the result in Δψ in
    ''' degrees.
    ''' </summary>
    Public Sub Calcola_Δψ()
        Q = 0
        ' Nutazione in longitudine Δψ
        Q += Seno(0 * D + 0 * M + 0 * M1 + 0 * F + 1 * Ω) * (-171996 - 174.2 * T1)
        ' Each argument is an integer combination of D, M, M1, F and Ω. Every row lists all five
        ' with their multiplier, including zeros, so the rows line up column by column.
        Q += Seno(-2 * D + 0 * M + 0 * M1 + 2 * F + 2 * Ω) * (-13187 - 1.6 * T1)
        Q += Seno(0 * D + 0 * M + 0 * M1 + 2 * F + 2 * Ω) * (-2274 - 0.2 * T1)
        Q += Seno(0 * D + 0 * M + 0 * M1 + 0 * F + 2 * Ω) * (2062 + 0.2 * T1)
        Q += Seno(0 * D + 1 * M + 0 * M1 + 0 * F + 0 * Ω) * (1426 + -3.4 * T1)
        Q += Seno(0 * D + 0 * M + 1 * M1 + 0 * F + 0 * Ω) * (712 + 0.1 * T1)
        Q += Seno(-2 * D + 1 * M + 0 * M1 + 2 * F + 2 * Ω) * (-517 + (1.2 * T1))
        Q += Seno(0 * D + 0 * M + 0 * M1 + 2 * F + 1 * Ω) * (-386 - 0.4 * T1)
        ' Rows without a T1 part have a constant coefficient.
        Q += Seno(0 * D + 0 * M + 1 * M1 + 2 * F + 2 * Ω) * -301
        Q += Seno(-2 * D + -1 * M + 0 * M1 + 2 * F + 2 * Ω) * (217 - 0.5 * T1)
        Q += Seno(-2 * D + 0 * M + 1 * M1 + 0 * F + 0 * Ω) * -158
        Q += Seno(-2 * D + 0 * M + 0 * M1 + 2 * F + 1 * Ω) * (129 + 0.1 * T1)
        Q += Seno(0 * D + 0 * M + -1 * M1 + 2 * F + 2 * Ω) * 123
        Q += Seno(2 * D + 0 * M + 0 * M1 + 0 * F + 0 * Ω) * 63
        Q += Seno(0 * D + 0 * M + 1 * M1 + 0 * F + 1 * Ω) * (63 + 0.1 * T1)
        Q += Seno(2 * D + 0 * M + -1 * M1 + 2 * F + 2 * Ω) * -59
        Q += Seno(0 * D + 0 * M + -1 * M1 + 0 * F + 1 * Ω) * (-58 - 0.1 * T1)
        Q += Seno(0 * D + 0 * M + 1 * M1 + 2 * F + 1 * Ω) * -51
        Q += Seno(-2 * D + 0 * M + 2 * M1 + 0 * F + 0 * Ω) * 48
        Q += Seno(0 * D + 0 * M + -2 * M1 + 2 * F + 1 * Ω) * 46
        Q += Seno(2 * D + 0 * M + 0 * M1 + 2 * F + 2 * Ω) * -38
        Q += Seno(0 * D + 0 * M + 2 * M1 + 2 * F + 2 * Ω) * -31
        Q += Seno(0 * D + 0 * M + 2 * M1 + 0 * F + 0 * Ω) * 29
        Q += Seno(-2 * D + 0 * M + 1 * M1 + 2 * F + 2 * Ω) * 29
        Q += Seno(0 * D + 0 * M + 0 * M1 + 2 * F + 0 * Ω) * 26
        Q += Seno(-2 * D + 0 * M + 0 * M1 + 2 * F + 0 * Ω) * -22
        Q += Seno(0 * D + 0 * M + -1 * M1 + 2 * F + 1 * Ω) * 21
        Q += Seno(0 * D + 2 * M + 0 * M1 + 0 * F + 0 * Ω) * (17 - 0.1 * T1)
        Q += Seno(2 * D + 0 * M + -1 * M1 + 0 * F + 1 * Ω) * 16
        Q += Seno(-2 * D + 2 * M + 0 * M1 + 2 * F + 2 * Ω) * (-16 + 0.1 * T1)
        Q += Seno(0 * D + 1 * M + 0 * M1 + 0 * F + 1 * Ω) * -15
        Q += Seno(-2 * D + 0 * M + 1 * M1 + 0 * F + 1 * Ω) * -13
        Q += Seno(0 * D + -1 * M + 0 * M1 + 0 * F + 1 * Ω) * -12
        Q += Seno(0 * D + 0 * M + 2 * M1 + -2 * F + 0 * Ω) * 11
        Q += Seno(2 * D + 0 * M + -1 * M1 + 2 * F + 1 * Ω) * -10
        Q += Seno(2 * D + 0 * M + 1 * M1 + 2 * F + 2 * Ω) * -8
        Q += Seno(0 * D + 1 * M + 0 * M1 + 2 * F + 2 * Ω) * 7
        Q += Seno(-2 * D + 1 * M + 1 * M1 + 0 * F + 0 * Ω) * -7
        Q += Seno(0 * D + -1 * M + 0 * M1 + 2 * F + 2 * Ω) * -7
        Q += Seno(2 * D + 0 * M + 0 * M1 + 2 * F + 1 * Ω) * -7
        Q += Seno(2 * D + 0 * M + 1 * M1 + 0 * F + 0 * Ω) * 6
        Q += Seno(-2 * D + 0 * M + 2 * M1 + 2 * F + 2 * Ω) * 6
        Q += Seno(-2 * D + 0 * M + 1 * M1 + 2 * F + 1 * Ω) * 6
        Q += Seno(2 * D + 0 * M + -2 * M1 + 0 * F + 1 * Ω) * -6
        Q += Seno(2 * D + 0 * M + 0 * M1 + 0 * F + 1 * Ω) * -6
        Q += Seno(0 * D + -1 * M + 1 * M1 + 0 * F + 0 * Ω) * 5
        Q += Seno(-2 * D + -1 * M + 0 * M1 + 2 * F + 1 * Ω) * -5
        Q += Seno(-2 * D + 0 * M + 0 * M1 + 0 * F + 1 * Ω) * -5
        Q += Seno(0 * D + 0 * M + 2 * M1 + 2 * F + 1 * Ω) * -5
        Q += Seno(-2 * D + 0 * M + 2 * M1 + 0 * F + 1 * Ω) * 4
        Q += Seno(-2 * D + 1 * M + 0 * M1 + 2 * F + 1 * Ω) * 4
        Q += Seno(0 * D + 0 * M + 1 * M1 + -2 * F + 0 * Ω) * 4
        Q += Seno(-1 * D + 0 * M + 1 * M1 + 0 * F + 0 * Ω) * -4
        Q += Seno(-2 * D + 1 * M + 0 * M1 + 0 * F + 0 * Ω) * -4
        Q += Seno(1 * D + 0 * M + 0 * M1 + 0 * F + 0 * Ω) * -4
        Q += Seno(0 * D + 0 * M + 1 * M1 + 2 * F + 0 * Ω) * 3
        Q += Seno(0 * D + 0 * M + -2 * M1 + 2 * F + 2 * Ω) * -3
        Q += Seno(-1 * D + -1 * M + 1 * M1 + 0 * F + 0 * Ω) * -3
        Q += Seno(0 * D + 1 * M + 1 * M1 + 0 * F + 0 * Ω) * -3
        Q += Seno(0 * D + -1 * M + 1 * M1 + 2 * F + 2 * Ω) * -3
        Q += Seno(2 * D + -1 * M + -1 * M1 + 2 * F + 2 * Ω) * -3
        Q += Seno(0 * D + 0 * M + 3 * M1 + 2 * F + 2 * Ω) * -3
        ' This is the last of the 63 terms. The coefficients are in units of 0.0001″, so dividing
        ' by 36,000,000 (3600″ per degree times 10,000) gives degrees. The leading term alone,
        ' -171996 at sin Ω = 1, gives about -0.00478°, roughly -17.2″.
        Q += Seno(2 * D + -1 * M + 0 * M1 + 2 * F + 2 * Ω) * -3
        Δψ = Q / 36000000 ' Nutazione in longitudine Δψ in gradi
    End Sub
End Module
