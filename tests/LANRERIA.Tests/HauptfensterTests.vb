''' <summary>
''' The main window's work through the classes it joins: new project, open, import, checks,
''' recent files, closing, the Messdaten window, choosing the active project.
''' </summary>
Public Class HauptfensterTests
    <Fact>
    Public Sub NewProjectsAreNumberedAndTakeTheHeaderOfTheActiveOne()
        Dim opt = Optionen()
        ' The sample project is added first, so AnzAdminProjekte is 1 and the new file is named
        ' Verfahren2.ERI.
        opt.AddProjekt(BeispielProjekt(opt))
        ' As frmLANRERIA.PrjNeu builds it
        Dim neu As New clsLANRERIAProjekt
        neu.OptPrg = opt
        neu.Filename = "Verfahren" & (opt.AnzAdminProjekte + 1).ToString & ".ERI"
        ' GetHeaderFrom copies the header of the active project (calibration line, observer, the
        ' ten heights) but no observations.
        neu.GetHeaderFrom(opt.AktPrj)
        opt.AddProjekt(neu)
        Assert.Equal("Verfahren2", neu.Name)
        Assert.True(neu.IsNewProjekt)
        Assert.Equal(2, neu.KeyEichlinie)
        Assert.Equal("Meier", neu.Beobachter)
        Assert.Equal(10, neu.DHoehen3.Count)
        Assert.Equal(0, neu.Messung.Count)
    End Sub

    <Fact>
    Public Sub FileThatIsNotAProjectIsAnError()
        Dim datei = TempDatei("Notiz.txt")
        File.WriteAllText(datei, "keine Verfahrensdatei")
        Dim prj As New clsLANRERIAProjekt
        ' A text file without the version marker is an ERRCOL_ERROR; a missing file gives code 2,
        ' the same code LoadOptions uses for a missing settings file.
        Dim err = prj.OpenProjekt(datei)
        Assert.Equal(clsErrCol.ERRCOL_ERROR, err.ErrCode)
        Assert.Contains("Versionskennung nicht in Verfahrensdatei gefunden", err.GetStringAll2(""))
        Assert.Equal(2, prj.OpenProjekt(TempDatei("fehlt.ERI")).ErrCode)
    End Sub

    <Fact>
    Public Sub ImportAppendsMeasurementsAndReportsShortLines()
        Dim prj = BeispielProjekt(Optionen())
        ' Unna.DAT adds three observations to the sample's 12; the last one keeps three readings,
        ' two temperatures and two pressures.
        Assert.Null(prj.Messung.ImportBeob(Path.Combine(ExeDir, "data", "Unna.DAT")))
        Assert.Equal(15, prj.Messung.Count)
        Assert.Equal("10;1;1200.0234;1200.0232;1200.0233;;;;18.0;18.0;1005.0;1005.0", CType(prj.Messung(14), clsLANRERIAStrecke).WriteToString)
        Dim kurz = TempDatei("kurz.DAT")
        ' A line with only two fields is reported with a message rather than imported.
        File.WriteAllText(kurz, "1;2" & vbCrLf)
        Assert.Contains("Nicht genügend Elemente vorhanden", prj.Messung.ImportBeob(kurz).GetStringAll2(""))
    End Sub

    <Fact>
    Public Sub CheckDataNamesWhatIsMissingOrOutOfRange()
        Dim prj = BeispielProjekt(Optionen())
        ' The unchanged sample passes CheckData; each of the five changes below must then produce
        ' its own message in one collection.
        Assert.Null(prj.CheckData())
        prj.TypInstr = ""
        prj.Auswerter = "A.B"
        prj.Lambda = "1.5"
        prj.Bezugsbrechungszahl = "150"
        ' Point 11 is checked against the project's calibration line and reported as an invalid
        ' target point.
        prj.Messung.AddBeob("3;11;100.0000")
        Dim meldungen = prj.CheckData().GetStringAll2("")
        For Each meldung In {"Instrumententyp fehlt", "Auswertername enthält mindestens ein nicht erlaubtes Zeichen: .",
                          "Trägerwellenlaenge des Gerätes ungültig: 1.5", "Bezugsbrechungszahl ungültig: 150",
                          "Zielpunktnummer der Strecke 3-11 ungültig"}
            Assert.Contains(meldung, meldungen)
        Next
    End Sub

    <Fact>
    Public Sub RecentFilesKeepFourNewestFirst()
        Dim liste As New clsRecentFiles
        ' Six adds with c twice: the list keeps four entries, a re-added file moves to the front
        ' without a duplicate, and the oldest, a, drops out.
        For Each f In {"a", "b", "c", "d", "e", "c"}
            liste.AddFile(f)
        Next
        Assert.Equal(New Object() {"c", "e", "d", "b"}, liste.Files.ToArray())
    End Sub

    <Fact>
    Public Sub ClosingAProjectMakesTheLastOpenOneActive()
        Dim opt = Optionen()
        Dim a = BeispielProjekt(opt), b = BeispielProjekt(opt), c = BeispielProjekt(opt)
        opt.AddProjekt(a) : opt.AddProjekt(b) : opt.AddProjekt(c)
        ' Closing the active project c makes b, the last one still open, active; closing a leaves
        ' b active.
        opt.ClosePrjByRef(c)
        Assert.Same(b, opt.AktPrj)
        opt.ClosePrjByRef(a)
        Assert.Same(b, opt.AktPrj)
        opt.CloseAllProjekte()
        Assert.Null(opt.AktPrj)
        ' AnzAdminProjekte still reads 3 after every project is closed, so it counts projects
        ' added rather than those open.
        Assert.Equal(3, opt.AnzAdminProjekte)
    End Sub

    <Fact>
    Public Sub CheckDataComparesWithNominalsAndSpread()
        Dim prj = BeispielProjekt(Optionen())
        prj.IsReduz = True
        ' Station 0 stands at pillar 1; 1-2 has a spread of 7 cm.
        prj.Messung.AddBeob("0;1;0.0000")
        ' Worked number: two readings 0.1 apart have a standard deviation of 0.1 / sqrt(2), about
        ' 7 cm, above the 2 cm limit; the 0-1 line at station 0 must raise no message.
        prj.Messung.AddBeob("1;2;35.3022;35.4022")
        Dim meldungen = prj.CheckData().GetStringAll2("")
        Assert.DoesNotContain("Strecke 0 - 1", meldungen)
        Assert.Contains("Standardabweichung der Beobachtungen der Strecke 1-2 übersteigt 2 cm", meldungen)
    End Sub

    <Fact>
    Public Sub MessdatenWindowShowsTheProjectWithAnzMaxMessColumns()
        gOptPrg = Optionen()
        ' AnzMaxMess = 4 limits the grid to four reading columns, "Mess 1" to "Mess 4", the last
        ' at column index 5.
        gOptPrg.AnzMaxMess = 4
        Dim prj = BeispielProjekt(gOptPrg)
        Using frm As New frmEditMessungen
            frm.Projekt = prj
            ' An empty handler lets the form run without the main window listening to its events.
            frm.LANRERIAEvent = Sub(s, e) Exit Sub
            frm.Show()
            ' The new-row line the grid shows when AllowUserToAddRows is on is subtracted before
            ' comparing with the 12 observations.
            Assert.Equal(12, frm.DataGridMess.Rows.Count - If(frm.DataGridMess.AllowUserToAddRows, 1, 0))
            Assert.Equal("Mess 4", frm.DataGridMess.Columns(5).Name)
            Assert.False(frm.DataGridMess.Columns.Contains("Mess 5"))
            Assert.False(frm.IsChangedHeader())
            frm.txtKommentar.Text = prj.Kommentar & " geändert"
            ' IsChangedHeader compares the text boxes with the project; restoring the comment
            ' resets it, and GetDaten then returns Nothing and leaves the 12 observations.
            Assert.True(frm.IsChangedHeader())
            frm.txtKommentar.Text = prj.Kommentar
            Assert.Null(frm.GetDaten())
            Assert.Equal(12, prj.Messung.Count)
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingAProjectMakesItActiveAndNamesItsFileInTheTitle()
        gOptPrg = Optionen()
        Dim datei = Path.Combine(ExeDir, "data", "Unna.ERI")
        Using frm As New frmLANRERIA
            ' The file name is set before Show, so the window opens the project when shown; it
            ' then becomes entry 0 of the Auswählen menu.
            frm.Filename = datei
            frm.Show()
            frm.MenPrjNeu.PerformClick()
            Assert.Equal("Verfahren2", gOptPrg.AktPrj.Name)
            ' Auswählen lists "0 Unna" and "1 Verfahren2".
            frm.MenChoosePrj.MenuItems(0).PerformClick()
            Assert.Equal("Unna", gOptPrg.AktPrj.Name)
            ' The title is "LANRERIA -  " with two spaces, followed by the full path of the active
            ' project's file.
            Assert.Equal("LANRERIA -  " & datei, frm.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AlleSchliessenClosesEveryProjectWhileAProjectFileIsShown()
        gOptPrg = Optionen()
        Dim kopie = TempDatei("Kopie.ERI")
        BeispielProjekt(gOptPrg).SaveAs(kopie)
        ' Adding the copy to the recent files puts an entry with its path as text in the project
        ' menu; clicking it opens a second project.
        gOptPrg.RecentFiles.AddFile(kopie)
        Using frm As New frmLANRERIA
            frm.Filename = Path.Combine(ExeDir, "data", "Unna.ERI")
            frm.Show()
            frm.MenPrj.MenuItems.Cast(Of MenuItem).First(Function(m) m.Text = kopie).PerformClick()
            Assert.Equal(2, gOptPrg.Projekte.Count)
            ' The project file view is shown first, so closing everything must also work while a
            ' project file is on screen.
            frm.MenViewPrj.PerformClick()
            frm.MenCloseAllPrj.PerformClick()
            Assert.Equal(0, gOptPrg.Projekte.Count)
        End Using
    End Sub
End Class
