''' <summary>
''' The protocol (clsProtokoll, as frmCtrlCreatePDF prints it) and the PostScript to PDF
''' conversion (clsGhostScript through Debian's libgs).
''' </summary>
Public Class ProtokollTests
    <Fact>
    Public Sub EvaluatedProjectPreviewHasEveryPage()
        Dim opt = Optionen()
        Dim prj = BeispielProjekt(opt)
        ' The evaluation has to succeed before printing; the logos from LoadWappen are then handed
        ' to the protocol.
        Assert.Null(prj.StarteAuswertung(opt.Nant))
        Dim prot As New clsProtokoll
        prot.Projekt = prj
        prot.Protmodus = opt.Protmodus
        Assert.Null(opt.LoadWappen())
        prot.ImgWappenDeck1 = opt.ImgWappenDeck1
        prot.ImgWappenZert = opt.ImgWappenZert
        Dim frm As New frmCtrlCreatePDF
        frm.Protokoll = prot
        ' PreviewPrintController renders the pages to memory instead of a printer, so they can be
        ' counted afterwards.
        Dim vorschau As New Drawing.Printing.PreviewPrintController
        frm.PrintDoc.PrintController = vorschau
        frm.PrintDoc.Print()
        Assert.Equal(0, prot.AktProtStatus)
        ' AktProtStatus 0 marks the finished print; the sample project must give between 8 and 12
        ' pages.
        Assert.InRange(vorschau.GetPreviewPageInfo().Length, 8, 12)
    End Sub

    <Fact>
    Public Sub ProtocolAsPdfThroughPrinterAndGhostScript()
        ' The printer writes a .ps file beside the protocol file, which stays as it is.
        Dim protokoll = TempDatei("Unna.txt")
        ' The printer profile "PDF" writes a .ps file beside this text file, which must keep its
        ' content.
        File.WriteAllText(protokoll, "Protokoll")
        Dim frm = PdfDialog("PDF", protokoll)
        frm.ShowDialog()
        Assert.Null(frm.ErrCol)
        Assert.Equal("Protokoll", File.ReadAllText(protokoll))
        Dim ps = Path.ChangeExtension(protokoll, ".ps")
        Assert.StartsWith("%!PS", File.ReadAllText(ps))
        Dim pdf = Path.ChangeExtension(ps, ".pdf")
        ' The PostScript header "%!PS" is checked first; clsGhostScript then converts it, and the
        ' result must start with "%PDF".
        Assert.Null(New clsGhostScript().ConvertFile(ps, pdf))
        Assert.StartsWith("%PDF", File.ReadAllText(pdf))
    End Sub

    <Fact>
    Public Sub UnknownPrinterIsReported()
        ' A printer name with no matching printer must leave an error collection in ErrCol after
        ' the dialog.
        Dim frm = PdfDialog("KeinSolcherDrucker", TempDatei("Unna.ps"))
        frm.ShowDialog()
        Assert.NotNull(frm.ErrCol)
    End Sub

    ''' <summary>frmCtrlCreatePDF in PDF mode for the evaluated sample project.</summary>
    Private Function PdfDialog(ByVal drucker As String, ByVal protokoll As String) As frmCtrlCreatePDF
        Dim opt = Optionen()
        Dim prj = BeispielProjekt(opt)
        ' The evaluation result is not checked here; the other tests assert it.
        prj.StarteAuswertung(opt.Nant)
        Dim prot As New clsProtokoll
        prot.Projekt = prj
        prot.Protmodus = opt.Protmodus
        prot.Filename = protokoll
        Dim frm As New frmCtrlCreatePDF
        frm.Protokoll = prot
        frm.PrintProfil = drucker
        frm.PrintModus = frmCtrlCreatePDF.PRINTMODUS_PDF
        Return frm
    End Function
End Class
