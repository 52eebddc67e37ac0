''' <summary>
''' The loading steps of modLANRERIA.Main: settings file, operator data and calibration lines,
''' operator logo.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MissingSettingsFileGivesErrCode2()
        Dim opt As New clsOptPrg
        opt.Filename = TempDatei("LANRERIA.INI")
        ' A missing settings file gives code 2, which the example program passes to Zeige so it
        ' prints nothing.
        Assert.Equal(2, opt.LoadOptions().ErrCode)
    End Sub

    <Fact>
    Public Sub ShippedDataFilesLoadAsMainLoadsThem()
        Dim opt As New clsOptPrg
        ' IsCodedData is set before LoadVerwDaten, in the same order Main uses for the shipped
        ' file.
        opt.IsCodedData = True
        Assert.Null(opt.LoadVerwDaten(Path.Combine(ExeDir, "LanreriaVerDaten.dat")))
        Assert.Null(opt.LoadLogo(Path.Combine(ExeDir, "LanreriaVerDaten2.dat")))
        Assert.NotNull(opt.InstLogo)
        Assert.Equal("Musterstraße 1", opt.InstStrasse)
        Assert.False(opt.KalStrecken(2).IsSchiene)
        Assert.Equal("1200.0404", opt.KalStrecken(2).Strecken(8))
        Assert.True(opt.KalStrecken(51).IsSchiene)
        Assert.Equal(0.0000115, opt.KalStrecken(51).KoeffAusdehnung)
        Assert.Equal(92, opt.KalStrecken(50).Strecken.Count)
        Assert.Null(opt.LoadWappen())
        Assert.NotNull(opt.ImgWappenZert)
    End Sub

    <Fact>
    Public Sub MissingOrOutdatedDataFileIsReported()
        Dim opt As New clsOptPrg
        ' A missing data file gives code 2; the outdated file then collects both messages, so
        ' loading does not stop at the first problem.
        Assert.Equal(2, opt.LoadVerwDaten(TempDatei("LanreriaVerDaten.dat")).ErrCode)
        Dim alt = TempDatei("LanreriaVerDaten.dat")
        File.WriteAllText(alt, "[ERICHBETREIBER]" & vbCrLf & "Version=20100101" & vbCrLf & "[ERICHKALS]" & vbCrLf & "Version=20150224" & vbCrLf & "AnzKals=0" & vbCrLf)
        Dim err = opt.LoadVerwDaten(alt)
        Assert.Contains("Version zu Betreiberinfos veraltet", err.GetStringAll2(""))
        Assert.Contains("AnzKals < 1", err.GetStringAll2(""))
    End Sub

    <Fact>
    Public Sub RailWithAMissingContinuationKeyAndADecimalPointCoefficient()
        Dim datei = TempDatei("Linien.dat")
        ' AnzFStrecken=3 announces three continuation keys, but Strecken2 is absent.
        File.WriteAllText(datei, "[ERICHKALS]" & vbCrLf & "Version=20150224" & vbCrLf & "AnzKals=1" & vbCrLf & "[KAL1]" & vbCrLf &
                          "Key=51" & vbCrLf & "Name=Schiene" & vbCrLf & "Strecken=0.0 1.0" & vbCrLf & "AnzFStrecken=3" & vbCrLf &
                          "Strecken1=2.0" & vbCrLf & "Strecken3=3.0" & vbCrLf & "KoeffAusdehnung=0.0000115" & vbCrLf)
        Dim linien As New clsLANRERIALinien
        ' The missing key 2 is reported, while Strecken1 and Strecken3 are still read, giving four
        ' distances in order, and the coefficient with a decimal point is parsed.
        Assert.Contains("Keine Folgezeile 2 mit Streckendaten in der Sektion [KAL1] vorhanden", linien.ReadFromIniFile(datei).GetStringAll2(""))
        Assert.Equal(New Object() {"0.0", "1.0", "2.0", "3.0"}, linien(51).Strecken.ToArray())
        Assert.Equal(0.0000115, linien(51).KoeffAusdehnung)
    End Sub
End Class
