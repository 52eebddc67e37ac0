''' <summary>
''' The library calls of the example program: AED import and the protocols as text files.
''' </summary>
Public Class BeispielTests
    <Fact>
    Public Sub SampleAedFileIsRead()
        Dim prj As New clsLANRERIAProjekt
        ' ReadFromAED returns Nothing on success; the header fields asserted below come straight
        ' from the sample file.
        Assert.Null(prj.ReadFromAED(Path.Combine(ExeDir, "data", "Beispiel.AED")))
        Assert.Equal("TC 1800", prj.TypInstr)
        Assert.Equal("412345", prj.NrInstr)
        Assert.Equal("GPH1P", prj.Reflektor)
        Assert.Equal("Schulz", prj.Auswerter)
        Assert.Equal("12.05.2026", prj.Datum)
        Assert.Equal("0.15", prj.DHoeheInstr)
        Assert.Equal("0.10", prj.DHoeheRef)
        Assert.Equal(10, prj.DHoehen3.Count)
        ' The AED import leaves both meteorological correction and reduction switched off.
        Assert.False(prj.IsMetkor Or prj.IsReduz)
        Assert.Equal(12, prj.Messung.Count)
        Dim letzte As clsLANRERIAStrecke = prj.Messung(11)
        ' WriteToString gives the semicolon list in field order; fields without a value stay empty
        ' between the separators.
        Assert.Equal("4;8;635.2636;;;;;;18.0;;1005.0;", letzte.WriteToString)
    End Sub

    <Fact>
    Public Sub ResultsTableHasOneRowPerMeasurement()
        Dim opt = Optionen()
        Dim prj As New clsLANRERIAProjekt
        prj.OptPrg = opt
        prj.ReadFromAED(Path.Combine(ExeDir, "data", "Beispiel.AED"))
        ' The AED file holds no calibration line, so the key is set before evaluating, as the
        ' example program does.
        prj.KeyEichlinie = 2
        Assert.Null(prj.StarteAuswertung(opt.Nant))
        Dim prot As New clsProtokoll
        prot.Projekt = prj
        prot.Protmodus = opt.Protmodus
        Dim datei = TempDatei("Ergebnisse.txt")
        prot.WriteProtToFile(datei)
        Dim zeilen = File.ReadAllLines(datei)
        ' The row is compared character for character, so any change to column widths or decimals
        ' in the table breaks it.
        Assert.Contains("  1  10  1200.0235   9.54   0.00  -1.61  1200.0314  1200.0404  1200.0404    9.0    0.0", zeilen)
        ' Rows longer than 80 characters that end in "0.0" are counted as measurement rows; 12
        ' matches the 12 imported observations.
        Assert.Equal(12, zeilen.Count(Function(z) z.Length > 80 And z.EndsWith("0.0")))
    End Sub
End Class
