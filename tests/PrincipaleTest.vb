''' <summary>
''' The main window as the program starts it.
''' </summary>
Public Class PrincipaleTest

    ''' <summary>Shows the window, fills its boxes in order and clicks Calcola.</summary>
    Private Shared Function Calcolata(ParamArray Valori() As String) As Principale
        Dim Finestra As New Principale
        ' Showing the window first matters because PerformClick raises Click only when the button
        ' can be selected, which needs it visible.
        Finestra.Show()
        ' Valori must hold at least eight strings in box order, or the loop throws.
        For i = 0 To 7
            Finestra.Caselle(i).Text = Valori(i)
        Next
        Finestra.Calcola.PerformClick()
        ' The caller owns the returned window and disposes of it with Using.
        Return Finestra
    End Function

    <Fact>
    Public Sub Avvio_TitoloEDataDiOggi()
        ' The window is not shown here, so the constructor alone must set the title, the boxes and
        ' their tool tips.
        Using Finestra As New Principale
            Assert.Equal(Titolo, Finestra.Text)
            Assert.Equal(CStr(QuestAnno), Finestra.Caselle(0).Text)
            Assert.All(Finestra.Caselle, Sub(Casella) Assert.NotEmpty(Suggerimento.GetToolTip(Casella)))
        End Using
    End Sub

    <Fact>
    Public Sub Calcola_GiornoGiulianoΔTNutazioneΔλ()
        ' Meeus's example 22.a: 1987 April 10 at 0h; the empty seconds box reads as 0.
        Using Finestra = Calcolata("1987", "4", "10", "0", "0", "", "0", "0")
            ' In Meeus's example, 1987 April 10 at 0h is JD 2446895.5.
            Assert.Equal(2446895.5, JD, 6)
            Assert.InRange(ΔT, 55.44, 55.46)
            Assert.Equal(JD + ΔT / 86400, JDE, 9)
            ' Δψ is in degrees; times 3600 gives arcseconds, within 0.01 of −3.788.
            Assert.InRange(Δψ * 3600, -3.798, -3.778)
            Assert.InRange(Δε * 3600, 9.433, 9.453)
            Assert.InRange(Δλ, 3534.86, 3534.88)
            ' These check the displayed formats: the "d" and "s" suffixes, the en dash for
            ' negative values and three decimals of arcseconds.
            For Each Valore In {"2446895.50000d", "+55.4s", "–0°00'03.788""", "+0°00'09.443""", "+3534.87"""}
                Assert.Contains(Valore, Finestra.Risultati.Text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Calcola_SudEOvest()
        Using Finestra = Calcolata("2000", "1", "1", "12", "0", "0", "-45.5", "-9.2")
            Assert.Contains("45°30'00"" S", Finestra.Risultati.Text)
            Assert.Contains("9°12'00"" O", Finestra.Risultati.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Tasti_SoloCifreESegni()
        Using Finestra As New Principale
            Dim Premi = Function(Carattere As Char)
                            Dim Evento As New KeyPressEventArgs(Carattere)
                            ' Control.OnKeyPress is protected, so it is called through reflection;
                            ' it raises KeyPress, which reaches Casella_KeyPress.
                            GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Finestra.Caselle(0), {Evento})
                            Return Evento.Handled
                        End Function
            Assert.True(Premi("a"c))
            Assert.False(Premi("7"c))
            ' An accepted key is still stored in the shared Tasto.
            Assert.Equal("7"c, Tasto)
            Assert.False(Premi(TastoPunto))
        End Using
    End Sub
End Class
