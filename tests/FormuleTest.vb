''' <summary>
''' The formulas' rules. Module Formule is shared state, so the tests do not run in
''' parallel.
''' </summary>
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormuleTest

    <Fact>
    Public Sub CalcolaGG_CalendarioGiulianoEGregoriano()
        ' January: the month shift, and the Gregorian correction B.
        CalcolaGG(1.5, 1, 2000)
        Assert.Equal(2451545.0, GG, 6)
        ' 4 and 15 October 1582 are consecutive days: Julian before, Gregorian from then on.
        CalcolaGG(4, 10, 1582)
        Assert.Equal(2299159.5, GG, 6)
        CalcolaGG(15, 10, 1582)
        Assert.Equal(2299160.5, GG, 6)
    End Sub

    <Fact>
    Public Sub CalcolaΔT_Intervalli()
        CalcolaΔT(2024, 3)
        Assert.InRange(ΔT, 73.98, 74.0)
        CalcolaΔT(1900, 1)
        Assert.InRange(ΔT, -2.65, -2.63)
    End Sub

    <Fact>
    Public Sub HMS_Arrotondamento_Secondi_Formato()
        Assert.Equal("0:00", HMS(0.9999).Stringa)
        Assert.Equal("12h17m46.7s", HMS(0.5123456, "0h0m0s", 1).Stringa)
        Assert.Equal("12:00", HMS(0.5, "ore").Stringa)
        ' 1:01:00 as the window's fraction of a day, just under the minute: the seconds carry.
        Assert.Equal("1:01:00", HMS((1 + 1 / 60) / 24, "0:0:0").Stringa)
    End Sub

    <Fact>
    Public Sub GPS_Riporto_Segni_Emisferi()
        Assert.Equal("+11°00'", GPS(10.9999, "GP").Stringa)
        Assert.Equal("+12°30'00""", GPS(12.5).Stringa)
        Assert.Equal("45°30'00"" N", GPS(45.5, "GPS", 0, "NS").Stringa)
        Assert.Equal("9°12'00"" E", GPS(9.2, "GPS", 0, "EO").Stringa)
        Assert.Equal("0°00'00""", GPS(0).Stringa)
        Assert.Equal("–1°00'00""", GPS(-1, "GPS", 0, "XY").Stringa)
        Assert.Equal("+0.00°;–0.00°;0.00°", FormatoDecimali(2, "°"))
        Assert.Equal("+0;–0;0", FormatoDecimali(0))
    End Sub

    <Fact>
    Public Sub Angoli_RiduzioneETrigonometria()
        Assert.Equal(330.0, A_0_360(-30))
        Assert.Equal(5.0, A_0_360(725))
        Assert.Equal(-170.0, A_meno180_più180(190))
        Assert.Equal(180.0, A_meno180_più180(180))
        Assert.Equal(180.0, Gradi(Math.PI), 12)
        Assert.Equal(0.5, Seno(30), 12)
        Assert.Equal(0.5, Coseno(60), 12)
        Assert.Equal(1.0, Tangente(45), 12)
        Assert.Equal(Math.PI / 6, ArcoSeno(0.5), 12)
        Assert.Equal(Math.PI / 2, ArcoSeno(1))
        Assert.Equal(-Math.PI / 2, ArcoSeno(-2))
        Assert.Equal(3 * Math.PI / 4, ArcoTangente(1, -1), 12)
        Assert.Equal(Math.PI / 2, ArcoTangente(1, 0))
    End Sub
End Class
