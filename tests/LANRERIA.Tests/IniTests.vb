''' <summary>
''' Settings and project files through the kernel32 stand-in, as the program writes and reads them.
''' </summary>
Public Class IniTests
    <Fact>
    Public Sub SettingsAreReadBackWithAShorterRecentFileList()
        Dim opt As New clsOptPrg
        opt.Filename = TempDatei("LANRERIA.INI")
        opt.Auswerter = "Schulz"
        opt.AfgName = "Vermessungsamt Muster"
        opt.DirMess = "/tmp/messungen"
        opt.AnzMaxMess = 4
        opt.PrintProfil = "PDF"
        opt.Protmodus = 7
        ' Four recent files are saved, then two are removed and saved again; reading back must
        ' give only the remaining two, newest first.
        For Each f In {"a.ERI", "b.ERI", "c.ERI", "d.ERI"}
            opt.RecentFiles.AddFile(f)
        Next
        Assert.Equal(0, opt.SaveOptions())
        opt.RecentFiles.RemoveFile("b.ERI")
        opt.RecentFiles.RemoveFile("c.ERI")
        ' The second save has to clear the entries the first save wrote for the longer list.
        Assert.Equal(0, opt.SaveOptions())

        Dim neu As New clsOptPrg
        neu.Filename = opt.Filename
        ' LoadOptions returns Nothing on success; each value saved above must come back unchanged.
        Assert.Null(neu.LoadOptions())
        Assert.Equal("Schulz", neu.Auswerter)
        Assert.Equal("Vermessungsamt Muster", neu.AfgName)
        Assert.Equal("/tmp/messungen", neu.DirMess)
        Assert.Equal(4, neu.AnzMaxMess)
        Assert.Equal("PDF", neu.PrintProfil)
        Assert.Equal(7, neu.Protmodus)
        Assert.Equal(New Object() {"d.ERI", "a.ERI"}, neu.RecentFiles.Files.ToArray())
    End Sub

    <Fact>
    Public Sub InvalidAnzMaxMessIsReported()
        Dim ini = TempDatei("LANRERIA.INI")
        ' The settings file states AnzMaxMess=9; LoadOptions must report it, while the 4 of the
        ' test above is read back.
        File.WriteAllText(ini, "[LANRERIA]" & vbCrLf & "Version=20090519" & vbCrLf & "AnzMaxMess=9" & vbCrLf)
        Dim opt As New clsOptPrg
        opt.Filename = ini
        Assert.Contains("Ungültiger Eintrag zum Schlüssel AnzMaxMess", opt.LoadOptions().GetStringAll2(""))
    End Sub

    <Fact>
    Public Sub ProjectSavedAsIsOpenedWithTheSameData()
        Dim opt = Optionen()
        Dim prj = BeispielProjekt(opt)
        Dim ziel = TempDatei("Kopie.ERI")
        ' SaveAs returns Nothing on success; the reopened copy takes its name from the file name,
        ' hence "Kopie".
        Assert.Null(prj.SaveAs(ziel))

        Dim kopie As New clsLANRERIAProjekt
        kopie.OptPrg = opt
        Assert.Null(kopie.OpenProjekt(ziel))
        Assert.Equal("Kopie", kopie.Name)
        ' CallByName reads each property by name at run time, so a renamed property fails here and
        ' not at compile time.
        For Each feld In {"TypInstr", "NrInstr", "KeyEichlinie", "Beobachter", "Auswerter", "AfgName", "Datum", "Lambda", "Bezugsbrechungszahl", "DHoeheInstr", "IsMetkor", "IsReduz"}
            Assert.Equal(CallByName(prj, feld, CallType.Get), CallByName(kopie, feld, CallType.Get))
        Next
        Assert.Equal(prj.DHoehen3.Count, kopie.DHoehen3.Count)
        Assert.Equal(prj.Messung.Count, kopie.Messung.Count)
        For i As Integer = 0 To prj.Messung.Count - 1
            ' Observations are compared through WriteToString, field by field in their saved
            ' order.
            Assert.Equal(CType(prj.Messung(i), clsLANRERIAStrecke).WriteToString, CType(kopie.Messung(i), clsLANRERIAStrecke).WriteToString)
        Next
    End Sub
End Class
