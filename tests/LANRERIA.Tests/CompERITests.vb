''' <summary>
''' Vergleich von ERI-Dateien (frmCompERI.VergleicheERI).
''' </summary>
Public Class CompERITests
    <Fact>
    Public Sub ReportsExactlyTheArchivedProject()
        gOptPrg = Optionen()
        Dim quelle = Path.GetDirectoryName(TempDatei("x"))
        Dim archiv = Path.GetDirectoryName(TempDatei("x"))
        Dim prj = BeispielProjekt(gOptPrg)
        prj.SaveAs(Path.Combine(quelle, "A.ERI"))
        prj.NrInstr = "998877"
        ' A.ERI and B.ERI differ only in the instrument number.
        prj.SaveAs(Path.Combine(quelle, "B.ERI"))

        Dim archiviert As New clsLANRERIAProjekt
        archiviert.OptPrg = gOptPrg
        archiviert.OpenProjekt(Path.Combine(quelle, "A.ERI"))
        ' Only A is anonymised and stored in an archive subfolder under the name
        ' CreateAnonymusFilename builds for it.
        archiviert.MakeAnonym()
        Directory.CreateDirectory(Path.Combine(archiv, "02_Unna"))
        archiviert.SaveAs(Path.Combine(archiv, "02_Unna", archiviert.CreateAnonymusFilename()))

        Dim ergebnis = New frmCompERI().VergleicheERI(quelle, archiv).GetStringAll2("")
        ' The comparison must find A by its archived copy and report B, whose instrument number
        ' was changed, as missing.
        Assert.Contains("A.ERI: im Archiv vorhanden als 02_20260512_TC_412556.ERI", ergebnis)
        Assert.Contains("B.ERI: nicht im Archiv", ergebnis)
    End Sub

    <Fact>
    Public Sub ArchiveFoldersWithTheSamePrefixDoNotEndTheScan()
        Dim archiv = Path.GetDirectoryName(TempDatei("x"))
        ' Twenty numeric prefixes each get two folders; GetDirStreckeFromDir must still return one
        ' entry per prefix, 20 in all.
        For i As Integer = 10 To 29
            Directory.CreateDirectory(Path.Combine(archiv, i & "_Linie"))
            Directory.CreateDirectory(Path.Combine(archiv, i & "_Alt"))
        Next
        Assert.Equal(20, New frmCompERI().GetDirStreckeFromDir(archiv).Count)
    End Sub

    <Fact>
    Public Sub MissingFolderGivesMessage()
        ' A source folder that does not exist yields a "nicht gefunden" message instead of an
        ' exception.
        Assert.Contains("nicht gefunden", New frmCompERI().VergleicheERI("/gibt/es/nicht", Path.GetTempPath()).GetStringAll2(""))
    End Sub
End Class
