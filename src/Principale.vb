''' <summary>
''' Finestra principale: legge data, ora e luogo nei campi di Formule, calcola e mostra i risultati.
''' </summary>
Public Class Principale
    Inherits Form

    ''' <summary>
    ''' Indices 0 to 7 follow the order in the trailing comment, and Calcola_Click and the test
    ''' helper rely on that same order: the date and time come first, then latitude and longitude.
    ''' </summary>
    Friend Caselle(7) As TextBox    ' Anno, Mese, Giorno, Ore, Minuti, Secondi, Latitudine, Longitudine
    Friend WithEvents Calcola As New Button With {.Text = "Calcola", .Location = New Point(100, 220)}
    Friend Risultati As New TextBox With {.Multiline = True, .ReadOnly = True, .Location = New Point(220, 10), .Size = New Size(330, 236)}

    ''' <summary>
    ''' Each row i places its label at y = 13 + 26i and its box at y = 10 + 26i, so the label text
    ''' lines up with the box text; for example, row 7 puts the label at 195 and the box at 192.
    ''' </summary>
    Public Sub New()
        Text = Titolo
        ClientSize = New Size(560, 256)
        Dim Nomi() As String = {"Anno", "Mese", "Giorno", "Ore", "Minuti", "Secondi", "Latitudine", "Longitudine"}
        ' The array is Short, so every starting entry is a whole number; the date and time start
        ' from the shared current values, and the two coordinates start at 0.
        Dim Valori() As Short = {QuestAnno, QuestoMese, QuestoGiorno, QuestOra, QuestoMinuto, QuestoSecondo, 0, 0}
        Dim Suggerimenti() As String = {"Anno", "Mese (1...12)", "Giorno (1...31)", "Ore TU (0...23)", "Minuti (0...59)", "Secondi (0...59)",
            "Latitudine in gradi decimali, negativa a sud", "Longitudine in gradi decimali, negativa a ovest"}
        For i = 0 To 7
            Controls.Add(New Label With {.Text = Nomi(i), .Location = New Point(10, 13 + 26 * i), .AutoSize = True})
            Caselle(i) = New TextBox With {.Text = CStr(Valori(i)), .Location = New Point(100, 10 + 26 * i)}
            Suggerimento.SetToolTip(Caselle(i), Suggerimenti(i))
            AddHandler Caselle(i).KeyPress, AddressOf Casella_KeyPress
        Next
        Controls.AddRange(Caselle)
        Controls.AddRange({Calcola, Risultati})
    End Sub

    ''' <summary>
    ''' Lascia passare solo le cifre, il meno, il punto e il tasto di cancellazione.
    ''' </summary>
    Private Sub Casella_KeyPress(sender As Object, e As KeyPressEventArgs)
        Tasto = e.KeyChar
        ' Setting Handled to True drops the key. The key is kept in the shared Tasto before the
        ' test, so it still holds the last key pressed after a rejected one.
        e.Handled = Not (Tasto Like "[0-9]" OrElse Tasto = TastoMeno OrElse Tasto = TastoPunto OrElse Tasto = TastoBackSpace)
    End Sub

    Private Sub Calcola_Click(sender As Object, e As EventArgs) Handles Calcola.Click
        ' Val legge una casella vuota come 0.
        Anno = Val(Caselle(0).Text) : Mese = Val(Caselle(1).Text) : Giorno = Val(Caselle(2).Text)
        ' Val reads only the leading number of each box, and the results go into shared fields
        ' that the later calls use.
        Ore = Val(Caselle(3).Text) : Minuti = Val(Caselle(4).Text) : Secondi = Val(Caselle(5).Text)
        Latitudine = Val(Caselle(6).Text) : Longitudine = Val(Caselle(7).Text)
        ' For example, 6:30:00 gives (6 + 30/60 + 0) / 24 = 0.2708…, and 12:00:00 gives 0.5.
        Dim Frazione As Single = (Ore + Minuti / 60 + Secondi / 3600) / 24   ' Frazione del giorno
        CalcolaGG(Giorno + Frazione, Mese, Anno)
        ' CalcolaGG returns nothing and leaves its result in the shared GG, so it must be copied
        ' before anything else reuses GG.
        JD = GG
        CalcolaΔT(Anno, Mese)
        ' ΔT is in seconds, and dividing by 86400 turns it into days; for example, 55.4 s adds
        ' about 0.00064 days.
        JDE = JD + ΔT / 86400
        ' 2451545 is the Julian day of J2000.0 and 36525 is the number of days in a Julian
        ' century, so JDE = 2451545 gives T1 = 0.
        T1 = (JDE - 2451545) / 36525    ' Secoli giuliani da J2000.0
        τ = T1 / 10                     ' Millenni giuliani da J2000.0
        ' Argomenti della nutazione in gradi (Meeus, Astronomical Algorithms, cap. 22).
        D = A_0_360(297.85036 + 445267.11148 * T1 - 0.0019142 * T1 ^ 2 + T1 ^ 3 / 189474)
        ' A_0_360 folds each sum into 0…360, so −30 becomes 330 and 725 becomes 5.
        M = A_0_360(357.52772 + 35999.05034 * T1 - 0.0001603 * T1 ^ 2 - T1 ^ 3 / 300000)
        M1 = A_0_360(134.96298 + 477198.867398 * T1 + 0.0086972 * T1 ^ 2 + T1 ^ 3 / 56250)
        F = A_0_360(93.27191 + 483202.017538 * T1 - 0.0036825 * T1 ^ 2 + T1 ^ 3 / 327270)
        Ω = A_0_360(125.04452 - 1934.136261 * T1 + 0.0020708 * T1 ^ 2 + T1 ^ 3 / 450000)
        ' These three take no arguments, so they run only after T1 and the five angles above have
        ' been stored.
        Calcola_Δψ() : Calcola_Δε() : Calcola_Δλ()
        ' GPS with "NS" or "EO" replaces the sign with a hemisphere letter; Δψ and Δε keep their
        ' sign and show three decimals of arcseconds.
        Risultati.Text = Join({
            "Data" & Tabulazione & Giorno & "/" & Mese & "/" & Anno,
            "Ora TU" & Tabulazione & HMS(Frazione, "0:0:0").Stringa,
            "Latitudine" & Tabulazione & GPS(Latitudine, "GPS", 0, "NS").Stringa,
            "Longitudine" & Tabulazione & GPS(Longitudine, "GPS", 0, "EO").Stringa,
            "JD" & Tabulazione & Format(JD, FormatoGiorni5Decimali),
            "ΔT" & Tabulazione & Format(ΔT, FormatoSecondi1Decimale),
            "JDE" & Tabulazione & Format(JDE, FormatoGiorni5Decimali) & " " & Tempo,
            "Δψ" & Tabulazione & GPS(Δψ, "GPS", 3).Stringa,
            "Δε" & Tabulazione & GPS(Δε, "GPS", 3).Stringa,
            "Δλ" & Tabulazione & Format(Δλ, FormatoDecimali(2)) & Virgolette}, Accapo)
    End Sub
End Class
