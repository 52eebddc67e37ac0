''' <summary>
''' The evaluation (clsLANRERIAProjekt.StarteAuswertung) through the kalibri stand-in.
''' </summary>
Public Class AuswertungTests
    <Fact>
    Public Sub BaselineRecoversAdditiveConstantAndScale()
        ' The project's measurements are built so that s + k10 + k20 * s equals each nominal
        ' distance, so the adjustment must return k10 = 0.0025 and a scale of 8 once multiplied by
        ' 1000000.
        Dim prj = BasisProjekt(Optionen(), 0.0025, 0.000008, AllePaare)
        Assert.Null(prj.StarteAuswertung(2))
        Assert.Equal(0.0025, prj.Ausgl.K10.Wert, 4)
        Assert.Equal(8.0, prj.Ausgl.K20.Wert * 1000000.0, 1)
        Assert.True(prj.Ausgl.K10.IsSigN And prj.Ausgl.K20.IsSigN)
        Assert.True(prj.Ausgl.MaxRes < 0.00002)
        ' AllePaare holds 30 numbers, so 15 observations; with two unknowns the redundancy is 15 -
        ' 2 = 13.
        Assert.Equal(AllePaare.Length \ 2 - 2, prj.Ausgl.NMinusU)
        For Each s As clsLANRERIAStrecke In prj.Messung
            ' Once both constants are recovered, every adjusted distance has to match its nominal
            ' distance to four decimals.
            Assert.Equal(s.Sollstrecke, s.StreckeAusgl, 4)
        Next
    End Sub

    <Fact>
    Public Sub ScaleThatIsNotThereIsDroppedBySignificanceTest()
        ' With k20 = 0 the data carry no scale; the test expects at least two iteration results,
        ' K20 marked not significant and K10 still at 0.003.
        Dim prj = BasisProjekt(Optionen(), 0.003, 0.0, AllePaare)
        Assert.Null(prj.StarteAuswertung(2))
        Assert.True(prj.Ausgl.IterResults.Count >= 2)
        Assert.True(prj.Ausgl.K10.IsSigN)
        Assert.False(prj.Ausgl.K20.IsSigN)
        Assert.Equal(0.003, prj.Ausgl.K10.Wert, 4)
    End Sub

    <Fact>
    Public Sub ReversedMeasurementCountsLikeForward()
        ' Three of the six pairs (5-1, 9-4, 7-2) run from the higher to the lower point number;
        ' the additive constant must come out as 0.002 all the same.
        Dim prj = BasisProjekt(Optionen(), 0.002, 0.0, 1, 3, 5, 1, 2, 6, 9, 4, 1, 10, 7, 2)
        Assert.Null(prj.StarteAuswertung(2))
        Assert.Equal(0.002, prj.Ausgl.K10.Wert, 4)
    End Sub

    <Fact>
    Public Sub RailRecoversStartOffset()
        Dim opt = Optionen()
        Dim prj As New clsLANRERIAProjekt
        prj.OptPrg = opt
        prj.KeyEichlinie = 53
        prj.IsMetkor = True
        prj.IsReduz = True
        prj.Wetter = "20"
        prj.Lo = "10"
        Dim linie As clsLANRERIALinie = opt.KalStrecken(53)
        For i As Integer = 0 To linie.Strecken.Count - 1
            ' The nominal distances are stored as strings with a decimal point, so they are parsed
            ' with the invariant culture; each is shifted by 2.5.
            Dim s As Double = 2.5 + Double.Parse(linie.Strecken(i), Globalization.CultureInfo.InvariantCulture)
            ' The start point field stays empty and the target is the running number, so the
            ' evaluation must find the 2.5 shift as AbstandStart.
            prj.Messung.AddBeob(";" & (i + 1) & ";" & s.ToString("0.00000", Globalization.CultureInfo.InvariantCulture))
        Next
        Assert.Null(prj.StarteAuswertung(2))
        Assert.Equal(2.5, prj.Ausgl.AbstandStart, 4)
        Assert.True(prj.Ausgl.MaxRes < 0.00002)
    End Sub

    <Fact>
    Public Sub TooFewObservationsGiveKalStreMessage()
        ' Only two observations (1-2 and 1-3) are given, too few for the two constants, so error
        ' 15 is expected.
        Dim prj = BasisProjekt(Optionen(), 0.002, 0.0, 1, 2, 1, 3)
        Dim err = prj.StarteAuswertung(2)
        Assert.NotNull(err)
        Assert.Contains("Fehler 15 bei der Funktion KalStre: Anzahl der Beobachtungen nicht ausreichend", err.GetStringAll2(""))
    End Sub

    <Fact>
    Public Sub MeteorologicalCorrectionAtStandardAir()
        ' 0 °C and 1013.25 hPa: N equals the group refractivity 287.6155 + 4.8866 + 0.068 at 1 µm.
        Dim strecken As New clsLANRERIAStrecken
        strecken.AddBeob("1;2;1000;;;;;;0;0;1013.25;1013.25")
        Assert.Null(strecken.BerechneMet(300, 1))
        ' Worked number: N = 287.6155 + 4.8866 + 0.068 = 292.5701, so the correction is 1000 *
        ' (300 - 292.5701) * 1e-6 = 0.0074299.
        Assert.Equal(1000 * (300 - 292.5701) * 0.000001, CType(strecken(0), clsLANRERIAStrecke).DMet, 9)
        ' A reference refractive index of 150 has to be refused with an error collection.
        Assert.NotNull(strecken.BerechneMet(150, 1))
    End Sub

    <Fact>
    Public Sub HorizontalReductionFromPillarAndTribrachHeights()
        ' Instrument 90 + 0.2 + 0.15, reflector 96 + 0.25 + 0.1: 6 m height difference.
        Dim linie As New clsLANRERIALinie
        ' Pillar heights 90 and 96; the tribrach heights 0.2 and 0.25 come from the collection
        ' built below.
        linie.AddHoehen("90 96")
        Dim dh As New clsERICHDHoehen
        For Each w In {"0.2", "0.25"}
            Dim h As New clsERICHDHoehe
            h.Wert = w
            dh.Add(h)
        Next
        Dim strecken As New clsLANRERIAStrecken
        strecken.AddBeob("1;2;100")
        Assert.Null(strecken.BerechneHorzon(linie, "0.15", "0.1", dh))
        ' Instrument 90.35 and reflector 96.35 give dh = 6, so the horizontal distance is
        ' sqrt(10000 - 36), about 99.8198.
        Assert.Equal(Math.Sqrt(100 * 100 - 6 * 6), CType(strecken(0), clsLANRERIAStrecke).StreckeHorz, 9)
        Dim kurz As New clsLANRERIAStrecken
        kurz.AddBeob("1;2;5")
        ' A slant distance of 5 is shorter than the 6 m height difference, so no horizontal
        ' distance exists and a message is expected.
        Assert.Contains("Höhenunterschied größer Schrägstrecke", kurz.BerechneHorzon(linie, "0.15", "0.1", dh).GetStringAll2(""))
    End Sub
End Class
