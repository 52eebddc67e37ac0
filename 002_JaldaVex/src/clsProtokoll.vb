' Renders a calibration report for electro-optical distance meters one page at a time onto a
' Graphics surface measured in millimetres, and writes the observation and result tables to plain
' text files. The caller assigns Projekt, the optional coat-of-arms images and Protmodus, then
' calls WriteProtokoll once per page. Each call draws the highest-priority section whose bit is
' still set in the working status, adds the footer and clears that bit. The observation and result
' tables are the exception: when they run past the page, the bit stays set and the shared index
' mIdxFF marks where the next page resumes. Page methods share the fonts built in the constructor,
' the line height mZH measured at each page start, and the measurement, baseline and adjustment
' data reached through the project. The certificate page builds and disposes its own fonts, and
' the two chart pages scale their values into a fixed plot of 150 by 100 mm.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class clsProtokoll
    ''' <summary>
    ''' Layout constants are millimetres in page world units. YSTART, XSTART_IRAHMEN and
    ''' HOEHE_IRAHMEN place the certificate's inner frame. The WAPPEN_* pairs are the bounding boxes
    ''' handed to PosStretchImage. WAPPEN_SA_DECK1_MAXH, whose value is 20, also serves as the
    ''' common left margin and start position on most pages.
    ''' </summary>
    Private Const YSTART As Integer = 20
    Private Const BREITE_A4 As Integer = 214
    Private Const BREITE_RAHMEN As Integer = 170
    Private Const BREITE_RAHMEN2 As Integer = BREITE_RAHMEN + 2
    Private Const HOEHE_IRAHMEN As Integer = 267
    Private Const XSTART_IRAHMEN As Integer = 15
    Private Const RAND_INNEN As Integer = 6

    Private Const DY_HEAD_2 As Integer = 36
    Private Const DY_HEAD_3 As Integer = 97
    Private Const DY_HEAD_4 As Integer = DY_HEAD_3 + 28
    Private Const DY_HEAD_3N As Integer = 83
    Private Const MAXXBLATT As Int32 = 270
    Private Const L_HEAD_2 As Integer = 24
    Private Const RADIUS As Integer = 1
    Private Const RADIUSP As Double = 0.3
    Private Const TL_6 As Integer = 231
    Private Const TL_7 As Integer = 261
    Private Const WAPPEN_ZERT_MAXH As Integer = 18
    Private Const WAPPEN_ZERT_MAXB As Integer = 16
    Private Const WAPPEN_DECK1_MAXH As Integer = 30
    Private Const WAPPEN_DECK1_MAXB As Integer = 24
    Private Const WAPPEN_DECK2_MAXH As Integer = 30
    Private Const WAPPEN_DECK2_MAXB As Integer = 24
    'Landesamt
    Private Const WAPPEN_SA_DECK1_MAXB As Single = 40.0
    Private Const WAPPEN_SA_DECK1_MAXH As Single = 20.0
    Private Const WAPPEN_SA_DECK2_MAXH As Single = 30.0
    Private Const WAPPEN_SA_DECK2_MAXB As Single = 23.076923076923
    ''' <summary>
    ''' Millimetres per point. The fonts are sized in world units, which are millimetres on the
    ''' protocol's pages (see frmCtrlCreatePDF.PrintDoc_PrintPage).
    ''' </summary>
    Private Const PT_MM As Single = 25.4F / 72

    Private Const WAPPEN_SA_ZERT_MAXH As Int32 = 24
    Private Const WAPPEN_SA_ZERT_MAXB As Int32 = 30


    ''' <summary>
    ''' Each section flag is a distinct bit, so a mode is built by adding or Or-ing flags, and a
    ''' section is tested with And. PROT_ERROR is zero and marks a working status with no bit left.
    ''' </summary>
    Public Const PROT_ERROR As Integer = 0
    Public Const PROT_DECKBLATTNEU As Integer = 1
    Public Const PROT_INFODATEN As Integer = 2
    Public Const PROT_BEOB As Integer = 4
    Public Const PROT_STRRESULT As Integer = 8
    Public Const PROT_ZEUGNIS As Integer = 16
    Public Const PROT_STAT1 As Integer = 32
    Public Const PROT_GRAPHKORR As Integer = 128
    Public Const PROT_STRRESULTZUS As Integer = 256
    Public Const PROT_TEST1 As Integer = 1024
    Public Const PROT_FEHLERSOLLSTRECKEN As Integer = 2048
    Public Const PROT_KEINEFREIGABE As Integer = 4096
    Public Const PROT_GRAPHRESID As Integer = 8192
    ''' <summary>
    ''' 1+2+4+8+16+32+128+256 gives 447: cover, info data, observations, results, certificate,
    ''' statistics, correction chart and result summary. Test output and the residual chart are left
    ''' out.
    ''' </summary>
    Public Const PROT_STANDARD As Integer = PROT_DECKBLATTNEU + PROT_INFODATEN + PROT_BEOB + PROT_STRRESULT + PROT_ZEUGNIS + PROT_STAT1 + PROT_GRAPHKORR + PROT_STRRESULTZUS

    ''' <summary>
    ''' The requested mode as set by the caller. It keeps the option bits PROT_FEHLERSOLLSTRECKEN
    ''' and PROT_KEINEFREIGABE, which WriteProtFusszeile reads on every page.
    ''' </summary>
    Private mProtmodus As Int64
    Private mEichlinie As clsLANRERIALinie
    Private mPrj As clsLANRERIAProjekt
    ''' <summary>
    ''' Cached from the project in the Projekt setter, in the order the project holds the
    ''' measurements.
    ''' </summary>
    Private mMessung As clsLANRERIAStrecken
    ''' <summary>
    ''' Sorted copy built by WriteProtResult and WriteProtToFile when mIdxFF is 0, then reused on
    ''' continuation pages so the row order stays stable across page breaks.
    ''' </summary>
    Private mMessSort As clsLANRERIAStrecken
    Private mFontDeckHead2 As Font
    Private mFontDeckHead0 As Font
    Private mFontDeckHeadSA As Font
    Private mFont As Font
    Private mFontHead2 As Font
    Private mFontHead0 As Font
    Private mFontHead1 As Font
    Private mFontStrich As Font
    Private mFontLeg As Font
    Private mFontLegF As Font
    Private mFontPunkt As Font
    Private mBrush As Brush
    Private mPen As Pen
    ''' <summary>
    ''' Zero-based index of the page being drawn. WriteProtokoll increments it after each page, and
    ''' the footer prints it plus one.
    ''' </summary>
    Private mIdxAktSeite As Int32
    Private mAnzSeiten As Int32
    ''' <summary>
    ''' Working copy of the mode. A section bit is cleared once its page or pages are finished, so
    ''' the value drops to 0 when the last selected section is drawn.
    ''' </summary>
    Private mAktProtstatus As Int64
    Private mErr As clsErrCol
    Private mFilename As String

    ' Wappenbilder
    Private mImgWappenDeck1 As Image
    ''' <summary>
    ''' All three images may be Nothing. Each drawing site checks for that and then simply leaves
    ''' the image out.
    ''' </summary>
    Private mImgWappenDeck2 As Image
    Private mImgWappenZert As Image


    ''' <summary>
    ''' Height in millimetres of one line of mFont, measured at the start of every WriteProtokoll
    ''' call. All vertical steps in the tabular pages are multiples of it, so it must be set before
    ''' any page method runs.
    ''' </summary>
    Private mZH As Single

    ''' <summary>
    ''' Page-overflow state shared by the observation and result tables. mIsFF says the current page
    ''' ran out of room, and mIdxFF holds the first row for the next page. Both tables reset mIdxFF
    ''' to 0 when they finish, so the next table starts at its first row.
    ''' </summary>
    Private mIsFF As Boolean
    Private mIdxFF As Integer

    Public Property Filename() As String
        Get
            Return mFilename
        End Get
        Set(ByVal value As String)
            mFilename = value
        End Set
    End Property

    Public Property ImgWappenDeck1 As Image
        Get
            Return mImgWappenDeck1
        End Get
        Set(ByVal value As Image)
            mImgWappenDeck1 = value
        End Set
    End Property

    Public Property ImgWappenDeck2 As Image
        Get
            Return mImgWappenDeck2
        End Get
        Set(ByVal value As Image)
            mImgWappenDeck2 = value
        End Set
    End Property

    Public Property ImgWappenZert As Image
        Get
            Return mImgWappenZert
        End Get
        Set(ByVal value As Image)
            mImgWappenZert = value
        End Set
    End Property

    Public Property Err() As clsErrCol
        Get
            Return mErr
        End Get
        Set(ByVal Value As clsErrCol)
            mErr = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a project also caches its measurement list and current baseline. If the project
    ''' later swaps those objects, Projekt must be assigned again. A Nothing value fails at once,
    ''' because mPrj.Messung is read.
    ''' </summary>
    Public Property Projekt() As clsLANRERIAProjekt
        Get
            Return mPrj
        End Get
        Set(ByVal Value As clsLANRERIAProjekt)
            mPrj = Value
            mMessung = mPrj.Messung
            mEichlinie = mPrj.AktEichlinie
        End Set
    End Property

    ''' <summary>
    ''' The caller can read this between pages. A value of 0 means every selected section has been
    ''' drawn.
    ''' </summary>
    Public ReadOnly Property AktProtStatus() As Long
        Get
            AktProtStatus = mAktProtstatus
        End Get
    End Property

    ''' <summary>
    ''' Setting the mode resets the working status and the page index, so a new printout always
    ''' starts with the first section.
    ''' </summary>
    Public Property Protmodus() As Int64
        Get
            Protmodus = mProtmodus
        End Get
        Set(ByVal Value As Int64)
            mProtmodus = Value
            mAktProtstatus = mProtmodus
            ' The two option bits are not sections. Xor clears a bit only because the If has just
            ' confirmed it is set, and this keeps the option bits from holding a page slot in
            ' WriteProtokoll's chain.
            If mAktProtstatus And PROT_FEHLERSOLLSTRECKEN Then
                mAktProtstatus = mAktProtstatus Xor PROT_FEHLERSOLLSTRECKEN
            End If
            If mAktProtstatus And PROT_KEINEFREIGABE Then
                mAktProtstatus = mAktProtstatus Xor PROT_KEINEFREIGABE
            End If
            ' One page is counted per selected section, so PROT_STANDARD gives 8. Continuation
            ' pages of long tables and the residual chart are not counted here.
            mAnzSeiten = 0
            If CBool(mProtmodus And PROT_DECKBLATTNEU) Then mAnzSeiten = mAnzSeiten + 1
            If CBool(mProtmodus And PROT_INFODATEN) Then mAnzSeiten = mAnzSeiten + 1
            If CBool(mProtmodus And PROT_BEOB) Then mAnzSeiten = mAnzSeiten + 1
            If CBool(mProtmodus And PROT_STAT1) Then mAnzSeiten = mAnzSeiten + 1
            If CBool(mProtmodus And PROT_TEST1) Then mAnzSeiten = mAnzSeiten + 1
            If CBool(mProtmodus And PROT_STRRESULT) Then mAnzSeiten = mAnzSeiten + 1
            If CBool(mProtmodus And PROT_STRRESULTZUS) Then mAnzSeiten = mAnzSeiten + 1
            If CBool(mProtmodus And PROT_GRAPHKORR) Then mAnzSeiten = mAnzSeiten + 1
            If CBool(mProtmodus And PROT_ZEUGNIS) Then mAnzSeiten = mAnzSeiten + 1
            mIdxAktSeite = 0
        End Set
    End Property

    ''' <summary>
    ''' Restarts page numbering without touching the working status.
    ''' </summary>
    Public Sub Ini()
        mIdxAktSeite = 0
    End Sub

    ''' <summary>
    ''' Draws exactly one page and must be called repeatedly. Priority order is cover, info data,
    ''' observations, test output, statistics, results, result summary, correction chart, residual
    ''' chart and certificate. A status of 0 on entry gives an error page instead.
    ''' </summary>
    Public Sub WriteProtokoll(ByRef graph As Graphics)
        Dim rSizeF As SizeF
        ' mFont is 9 pt, about 3.18 mm em size. The measured height includes the font's line
        ' spacing, which is why it is used as the row pitch.
        rSizeF = graph.MeasureString("Lanreria", mFont)
        mZH = rSizeF.Height
        ' Cleared per page. Only WriteProtBeob and WriteProtResult set it, when their rows reach
        ' the bottom limit.
        mIsFF = False
        ' Alle Fehler ausgeben, sonst zuletzt ZEUGNIS
        If mAktProtstatus = PROT_ERROR Then WriteProtError(graph)
        ' Each branch tests And against the working status. The first set bit wins, and all other
        ' sections wait for later calls.
        If mAktProtstatus And PROT_DECKBLATTNEU Then
            mAktProtstatus = mAktProtstatus Xor PROT_DECKBLATTNEU
            WriteProtDeckblattNeu(graph)
        ElseIf mAktProtstatus And PROT_INFODATEN Then
            mAktProtstatus = mAktProtstatus Xor PROT_INFODATEN
            WriteProtInfodaten(graph)
            ' The baseline diagram goes onto the same page as the info data, below it at a fixed
            ' height.
            WriteProtEichlinie(graph)
        ElseIf mAktProtstatus And PROT_BEOB Then
            ' The bit is cleared only when the table fit. Otherwise the next call lands here again
            ' and continues from mIdxFF.
            WriteProtBeob(graph)
            If mIsFF = False Then mAktProtstatus = mAktProtstatus Xor PROT_BEOB
        ElseIf mAktProtstatus And PROT_TEST1 Then
            mAktProtstatus = mAktProtstatus Xor PROT_TEST1
            WriteProtTest1(graph)
        ElseIf mAktProtstatus And PROT_STAT1 Then
            mAktProtstatus = mAktProtstatus Xor PROT_STAT1
            WriteProtStatistik1(graph)
        ElseIf mAktProtstatus And PROT_STRRESULT Then
            ' The same continuation rule as the observations applies, with a lower page limit to
            ' leave room for the legend.
            WriteProtResult(graph)
            If mIsFF = False Then mAktProtstatus = mAktProtstatus Xor PROT_STRRESULT
        ElseIf mAktProtstatus And PROT_STRRESULTZUS Then
            mAktProtstatus = mAktProtstatus Xor PROT_STRRESULTZUS
            WriteProtResultZus(graph)
        ElseIf mAktProtstatus And PROT_GRAPHKORR Then
            mAktProtstatus = mAktProtstatus Xor PROT_GRAPHKORR
            WriteProtGrafikKorr(graph)
        ElseIf mAktProtstatus And PROT_GRAPHRESID Then
            mAktProtstatus = mAktProtstatus Xor PROT_GRAPHRESID
            WriteProtGrafikResiduen(graph)
        ElseIf mAktProtstatus And PROT_ZEUGNIS Then
            WriteProtZeugnis(graph)
            mAktProtstatus = mAktProtstatus Xor PROT_ZEUGNIS
        End If
        ' Runs after every section, including the error page, so the test mark and page number
        ' appear on each page.
        WriteProtFusszeile(graph)
        mIdxAktSeite = mIdxAktSeite + 1
    End Sub

    ''' <summary>
    ''' Writes the raw observations and/or the per-distance reduction table as fixed-width text,
    ''' chosen by the requested mode rather than the working status. Output mode replaces any
    ''' existing file.
    ''' </summary>
    Public Sub WriteProtokollToFile(ByVal FileProt As String)
        Dim iFile As Integer
        Dim strLine As String
        Dim i As Integer
        Dim rStrecke As clsLANRERIAStrecke
        Dim strTemp As String
        Dim strDruck As String
        Dim SollStr As Double

        iFile = FreeFile()
        ' LockReadWrite keeps other processes from opening the file until FileClose.
        FileOpen(iFile, FileProt, OpenMode.Output, OpenAccess.Write, OpenShare.LockReadWrite)
        If CBool(mProtmodus And PROT_BEOB) Then
            For i = 0 To mMessung.Count - 1
                rStrecke = mMessung.Item(i)
                strLine = Format2(rStrecke.IntStand, "#0") & "  " & Format2(rStrecke.IntZiel, "#0")
                strLine = strLine & "    " & Format2(rStrecke.SRoh, "###0.0000")
                strTemp = rStrecke.TempMittelFormatted
                strDruck = rStrecke.DruckMittelFormatted
                strLine = strLine & "   " & strTemp & "        " & strDruck
                PrintLine(iFile, strLine)
            Next
        End If
        ' This blank separator line is written even when neither block is selected.
        PrintLine(iFile, "")
        If CBool(mProtmodus And PROT_STRRESULT) Then
            For i = 0 To mMessung.Count - 1
                rStrecke = mMessung.Item(i)
                ' GetSollStrecke is asked with station and target numbers, so the known distance
                ' matches each observation pair regardless of list order.
                SollStr = CDbl(mEichlinie.GetSollStrecke(rStrecke.IntStand, rStrecke.IntZiel))
                strLine = Format2(rStrecke.IntStand, "#0") & " " & Format2(rStrecke.IntZiel, "#0")
                strLine = strLine & "  " & Format2(rStrecke.SRoh, "###0.0000")
                strLine = strLine & "  " & Format2(rStrecke.DMet, "#0.0000")
                strLine = strLine & " " & Format2(rStrecke.StreckeKorr1, "###0.0000")
                strLine = strLine & "  " & Format2(rStrecke.StreckeHorz, "###0.0000")
                strLine = strLine & "  " & Format2(SollStr, "###0.0000")
                ' Known minus horizontal distance, converted from metres to millimetres. For
                ' example, a known distance of 120.0034 and a horizontal distance of 120.0012 give
                ' "2.20".
                strLine = strLine & "  " & Format2((SollStr - rStrecke.StreckeHorz) * 1000, "##0.00")
                PrintLine(iFile, strLine)
            Next
        End If

        FileClose(iFile)
    End Sub

    ''' <summary>
    ''' Draws the one-page calibration certificate at fixed positions inside a double outer frame
    ''' and a thin inner frame. The layout differs for a measuring rail and a baseline, and the
    ''' instrument is judged suitable from the largest residual.
    ''' </summary>
    Private Sub WriteProtZeugnis(ByRef graph As Graphics)
        Dim Geeignet As Boolean
        Dim rPenStrich As Pen
        Dim rFont As Font, rFontDate As Font, rFontFett As Font, rFontKursiv As Font, rFontKurInfo As Font, rFontSmall As Font
        ' Fonts are sized in points times PT_MM. They are created per call and disposed at the end
        ' of the method. For example, 16 pt comes to about 5.64 mm.
        Dim rFontEichamt As Font = New Font("Arial", 16 * PT_MM, FontStyle.Bold, GraphicsUnit.World)
        Dim rFontRahmen As Font = New Font("Arial", 9 * PT_MM, FontStyle.Regular, GraphicsUnit.World)
        rFont = New Font("Arial", 10 * PT_MM, FontStyle.Regular, GraphicsUnit.World)
        rFontKursiv = New Font("Arial", 10 * PT_MM, FontStyle.Italic, GraphicsUnit.World)
        rFontKurInfo = New Font("Arial", 8 * PT_MM, FontStyle.Regular, GraphicsUnit.World)
        rFontFett = New Font("Arial", 10 * PT_MM, FontStyle.Bold, GraphicsUnit.World)
        rFontSmall = New Font("Arial", 8 * PT_MM, FontStyle.Regular, GraphicsUnit.World)
        rFontDate = New Font("Arial", 12 * PT_MM, FontStyle.Regular, GraphicsUnit.World)
        rPenStrich = New Pen(Color.Black, 0.2)
        Dim rPenDoppelStrich As Pen = New Pen(Color.Black, 0.6)
        Dim rBrush As Brush
        Dim rFontAkt As Font
        Dim rPen As Pen
        Dim yErgebnis As Single, yNext As Single
        Dim sizF As SizeF
        Dim strBemerkung As String, strFehler As String, strMessmodus As String, strText As String
        Dim y As Single, ypos As Single, yLinie As Single, x As Single
        Dim xCenterInRahmen As Single, xLeftParam As Single, xUeberschriefLeft As Single, xKoeff As Single
        Dim xUeberschriefRight As Single, xWert As Single, xEinheit As Single, TextLeftInRahmen As Single
        Dim xData As Single, xpos As Single, xMitte As Single, xnextLine As Single
        ' Row pitch of 5 mm used throughout the data blocks.
        Dim yMSRAND As Single = 5
        ' Used as a 4 mm vertical step in the address and evaluation blocks at the bottom, despite
        ' being named as an x value.
        Dim xKurzStr As Single = 4

        ' Überschrift
        rPen = rPenStrich
        rBrush = mBrush
        rFontAkt = rFontEichamt
        strText = "EDM - Kalibrierzertifikat"
        sizF = graph.MeasureString(strText, rFontAkt)
        ' This is half of BREITE_A4 (214), the horizontal centre for centred text. Each centred
        ' string is placed at the centre minus half its measured width.
        xMitte = 107
        x = xMitte - sizF.Width / 2
        y = 22
        graph.DrawString(strText, rFontAkt, rBrush, x, y)
        ' A subtitle line is added for every installation country code except "ST".
        If mPrj.OptPrg.InstLandKenn <> "ST" Then
            rFontAkt = rFont
            strText = "für Arbeiten im amtlichen Vermessungswesen " & mPrj.OptPrg.InstLandKurz
            sizF = graph.MeasureString(strText, rFontAkt)
            x = xMitte - sizF.Width / 2
            y = 28
            graph.DrawString(strText, rFontAkt, rBrush, x, y)
        End If
        ' --------------------------------------------------------------------------------------
        ' Rahmen 1
        x = 26
        y = 42
        graph.DrawString("Vermessungsstelle", rFontFett, rBrush, x, y)
        ' Value and right-hand columns are offsets from the label column at 26 mm, giving 69, 116
        ' and 154 mm.
        xCenterInRahmen = x + 43
        xUeberschriefLeft = x + 90
        xUeberschriefRight = x + 128
        graph.DrawString(mPrj.AfgName, rFontFett, rBrush, xCenterInRahmen, y)
        y = y + yMSRAND
        graph.DrawString("Instrument", rFont, rBrush, x, y)
        graph.DrawString(mPrj.TypInstr, rFont, rBrush, xCenterInRahmen, y)
        y = y + yMSRAND
        graph.DrawString("Seriennummer", rFont, rBrush, x, y)
        graph.DrawString(mPrj.NrInstr, rFont, rBrush, xCenterInRahmen, y)
        y = y + yMSRAND
        graph.DrawString("Reflektor", rFont, rBrush, x, y)
        graph.DrawString(mPrj.Reflektor, rFont, rBrush, xCenterInRahmen, y)
        ' Separators sit at fixed heights, so block contents must fit between them. The line runs
        ' from 20 to 190 mm, the width of the inner frame.
        y = 67
        graph.DrawLine(rPen, WAPPEN_SA_DECK1_MAXH, y, 190, y)
        y = y + 6
        ' --------------------------------------------------------------------------------------
        ' Rahmen 2
        graph.DrawString("Kalibriereinrichtungen", rFontFett, rBrush, x, y)
        xCenterInRahmen = x + 34
        xUeberschriefLeft = x + 78
        xUeberschriefRight = x + 98
        TextLeftInRahmen = x + 118
        xData = x + 135

        y = y + 2
        y = y + yMSRAND
        ' The first row names the calibration device. A rail prints "Mess-Schiene", and anything
        ' else prints "Kalibrierstrecke".
        If mEichlinie.IsSchiene Then
            strText = "Mess-Schiene"
        Else
            strText = "Kalibrierstrecke"
        End If
        graph.DrawString(strText, rFont, rBrush, x, y)
        graph.DrawString(mEichlinie.Name, rFontFett, rBrush, xCenterInRahmen, y)
        graph.DrawString("Länge", rFont, rBrush, xUeberschriefLeft, y)
        ' Val parses the leading number of the length text, and Math.Round rounds to whole metres
        ' with ties to even. For example, "598.734" becomes "599" and "598.5" becomes "598".
        graph.DrawString(CStr(Math.Round(Val(mEichlinie.Laenge))), rFontFett, rBrush, xUeberschriefRight, y)
        graph.DrawString("m", rFont, rBrush, xUeberschriefRight + 13, y)

        graph.DrawString("Messbereich", rFont, rBrush, TextLeftInRahmen, y)
        graph.DrawString(mPrj.Messbereich, rFontFett, rBrush, TextLeftInRahmen + 22, y)
        graph.DrawString("m", rFont, rBrush, TextLeftInRahmen + 38, y)

        y = y + yMSRAND
        graph.DrawString("Gemessen", rFont, rBrush, xUeberschriefLeft, y)
        graph.DrawString(mPrj.Datum, rFontFett, rBrush, xUeberschriefRight, y)
        y = y + yMSRAND
        graph.DrawString("Frequenzmessplatz", rFont, rBrush, x, y)
        graph.DrawString(mPrj.NameFreq, rFontFett, rBrush, xCenterInRahmen, y)
        graph.DrawString("Gemessen", rFont, rBrush, xUeberschriefLeft, y)
        graph.DrawString(mPrj.DatumFreq, rFontFett, rBrush, xUeberschriefRight, y)
        ' Only baselines reference a separately measured rail, so a rail certificate has one row
        ' fewer here.
        If Not mEichlinie.IsSchiene Then
            y = y + yMSRAND
            graph.DrawString("Mess-Schiene", rFont, rBrush, x, y)
            graph.DrawString(mPrj.NameSchiene, rFontFett, rBrush, xCenterInRahmen, y)
            graph.DrawString("Gemessen", rFont, rBrush, xUeberschriefLeft, y)
            graph.DrawString(mPrj.DatumSchiene, rFontFett, rBrush, xUeberschriefRight, y)
        End If

        ' Fixed top of the next block, independent of how many rows were drawn above.
        y = 105
        graph.DrawLine(rPen, WAPPEN_SA_DECK1_MAXH, y, 190, y)
        y = y + 6
        ' --------------------------------------------------------------------------------------
        ' Rahmen 3
        xLeftParam = xCenterInRahmen
        xKoeff = xUeberschriefLeft
        xWert = xUeberschriefRight
        xEinheit = xWert + 13
        ' From here on the parameter and result blocks are indented to the second column at 60 mm.
        ' Labels come from the first column, keys from the third and values from the fourth, with
        ' units 13 mm further right.
        graph.DrawString("Berechnungsparameter", rFontFett, rBrush, xLeftParam, y)
        y = y + 2
        y = y + yMSRAND
        strText = "Feinmaßstab"
        rFontAkt = rFont
        graph.DrawString(strText, rFontAkt, rBrush, xLeftParam, y)
        ' The trailing space is measured on purpose, so the italic symbol that follows sits one
        ' space after the label.
        sizF = graph.MeasureString(strText & " ", rFontAkt)
        xpos = xLeftParam + sizF.Width
        strText = "l"
        rFontAkt = rFontKursiv
        graph.DrawString(strText, rFontAkt, rBrush, xpos, y)
        sizF = graph.MeasureString(strText, rFontAkt)
        xpos = xpos + sizF.Width
        ' Subscripts are drawn 1.5 mm lower in the 8 pt font, placed right after the measured
        ' width of the italic letter.
        ypos = y + 1.5
        graph.DrawString("0", rFontKurInfo, rBrush, xpos, ypos)
        graph.DrawString(mPrj.Lo, rFontFett, rBrush, xWert, y)
        graph.DrawString("m", rFont, rBrush, xEinheit, y)
        y = y + yMSRAND
        strText = "Trägerwellenlänge"
        rFontAkt = rFont
        graph.DrawString(strText, rFontAkt, rBrush, xLeftParam, y)
        sizF = graph.MeasureString(strText & " ", rFontAkt)
        xpos = xLeftParam + sizF.Width
        graph.DrawString("λ", rFontKursiv, rBrush, xpos, y)
        graph.DrawString(mPrj.Lambda, rFontFett, rBrush, xWert, y)
        graph.DrawString("µm", rFont, rBrush, xEinheit, y)
        y = y + yMSRAND
        strText = "Aktuelle Bezugsatmosphäre"
        rFontAkt = rFont
        graph.DrawString(strText, rFontAkt, rBrush, xLeftParam, y)
        sizF = graph.MeasureString(strText & " ", rFontAkt)
        xpos = xLeftParam + sizF.Width
        strText = "n"
        rFontAkt = rFontKursiv
        graph.DrawString(strText, rFontAkt, rBrush, xpos, y)
        sizF = graph.MeasureString(strText, rFontAkt)
        xpos = xpos + sizF.Width
        ypos = y + 1.5
        strText = "0"
        rFontAkt = rFontKurInfo
        graph.DrawString(strText, rFontAkt, rBrush, xpos, ypos)
        sizF = graph.MeasureString(strText, rFontAkt)
        ' The "+ k_f" term appears only when the project carries a frequency correction text.
        If mPrj.Kf <> "" Then
            xpos = xpos + sizF.Width
            strText = " + k"
            rFontAkt = rFontKursiv
            graph.DrawString(strText, rFontAkt, rBrush, xpos, y)
            sizF = graph.MeasureString(strText, rFontAkt)
            xpos = xpos + sizF.Width
            ypos = y + 1.5
            graph.DrawString("f", rFontKurInfo, rBrush, xpos, ypos)
        End If
        graph.DrawString(mPrj.NoPlusKf, rFontFett, rBrush, xWert, y)
        ' For baselines, yNext is the row below the reference atmosphere. With Rahmen 3 starting
        ' at 111 mm, the rows fall at 118, 123 and 128, so yNext is 133.
        If Not mEichlinie.IsSchiene Then yNext = y + yMSRAND

        ' For a rail the heading moves up by 20 mm to 143, because the rail certificate has no
        ' zero-point or scale rows.
        y = 163
        If mEichlinie.IsSchiene Then y = y - WAPPEN_SA_DECK1_MAXH
        ' --------------------------------------------------------------------------------------
        ' Rahmen 4
        graph.DrawString("Ergebnisse der Kalibrierung", rFontFett, rBrush, xLeftParam, y)
        y = y + 2
        y = y + yMSRAND
        ' yErgebnis remembers the first row under the heading. That is 170 for baselines and 150
        ' for rails.
        yErgebnis = y
        ' On baselines the four Fourier rows continue the parameter block at 133, 138, 143 and
        ' 148, above the results heading. The zero-point and scale rows then fill the rows under
        ' the heading.
        If Not mEichlinie.IsSchiene Then y = yNext
        graph.DrawString("Fourierkoeffizienten", rFont, rBrush, xLeftParam, y)
        strText = "k"
        rFontAkt = rFontKursiv
        graph.DrawString(strText, rFontAkt, rBrush, xKoeff, y)
        sizF = graph.MeasureString(strText, rFontAkt)
        xpos = xKoeff + sizF.Width
        ypos = y + 1.5
        graph.DrawString("11", rFontKurInfo, rBrush, xpos, ypos)
        ' Baselines print the coefficients stored as text in the project, passed through
        ' AdaptStrRight with width 4. Rails print the adjusted values, converting metres to
        ' millimetres.
        If Not mEichlinie.IsSchiene Then
            graph.DrawString(AdaptStrRight(mPrj.K11, 4), rFontFett, rBrush, xWert, y)
        Else
            graph.DrawString(Format2(mPrj.Ausgl.K11.Wert * 1000, "##0.0"), rFontFett, rBrush, xWert, y)
        End If
        graph.DrawString("mm", rFont, rBrush, xEinheit, y)
        y = y + yMSRAND
        strText = "k"
        rFontAkt = rFontKursiv
        graph.DrawString(strText, rFontAkt, rBrush, xKoeff, y)
        sizF = graph.MeasureString(strText, rFontAkt)
        xpos = xKoeff + sizF.Width
        ypos = y + 1.5
        graph.DrawString("12", rFontKurInfo, rBrush, xpos, ypos)
        If Not mEichlinie.IsSchiene Then
            graph.DrawString(AdaptStrRight(mPrj.K12, 4), rFontFett, rBrush, xWert, y)
        Else
            graph.DrawString(Format2(mPrj.Ausgl.K12.Wert * 1000, "##0.0"), rFontFett, rBrush, xWert, y)
        End If
        graph.DrawString("mm", rFont, rBrush, xEinheit, y)

        y = y + yMSRAND
        strText = "k"
        rFontAkt = rFontKursiv
        graph.DrawString(strText, rFontAkt, rBrush, xKoeff, y)
        sizF = graph.MeasureString(strText, rFontAkt)
        xpos = xKoeff + sizF.Width
        ypos = y + 1.5
        graph.DrawString("21", rFontKurInfo, rBrush, xpos, ypos)
        If Not mEichlinie.IsSchiene Then
            graph.DrawString(AdaptStrRight(mPrj.K21, 4), rFontFett, rBrush, xWert, y)
        Else
            graph.DrawString(Format2(mPrj.Ausgl.K21.Wert * 1000, "##0.0"), rFontFett, rBrush, xWert, y)
        End If
        graph.DrawString("mm", rFont, rBrush, xEinheit, y)

        y = y + yMSRAND
        strText = "k"
        rFontAkt = rFontKursiv
        graph.DrawString(strText, rFontAkt, rBrush, xKoeff, y)
        sizF = graph.MeasureString(strText, rFontAkt)
        xpos = xKoeff + sizF.Width
        ypos = y + 1.5
        graph.DrawString("22", rFontKurInfo, rBrush, xpos, ypos)
        If Not mEichlinie.IsSchiene Then
            graph.DrawString(AdaptStrRight(mPrj.K22, 4), rFontFett, rBrush, xWert, y)
        Else
            graph.DrawString(Format2(mPrj.Ausgl.K22.Wert * 1000, "##0.0"), rFontFett, rBrush, xWert, y)
        End If
        graph.DrawString("mm", rFont, rBrush, xEinheit, y)

        If Not mEichlinie.IsSchiene Then

            ' Back to the first row under the heading: zero point at 170 and scale at 175 on a
            ' baseline.
            y = yErgebnis
            strText = "Nullpunktkorrektion"
            rFontAkt = rFont
            graph.DrawString(strText, rFontAkt, rBrush, xLeftParam, y)
            sizF = graph.MeasureString(strText & " ", rFontAkt)
            xpos = xLeftParam + sizF.Width
            strText = "k"
            rFontAkt = rFontKursiv
            graph.DrawString(strText, rFontAkt, rBrush, xpos, y)
            sizF = graph.MeasureString(strText, rFontAkt)
            xpos = xpos + sizF.Width
            ypos = y + 1.5
            graph.DrawString("10", rFontKurInfo, rBrush, xpos, ypos)
            ' A coefficient that was not kept by the significance test prints as 0.0, not as its
            ' estimate.
            If mPrj.Ausgl.K10.IsSigN Then
                strText = Format2(mPrj.Ausgl.K10.Wert * 1000, "##0.0")
                graph.DrawString(strText, rFontFett, rBrush, xWert, y)
            Else
                graph.DrawString("  0.0", rFontFett, rBrush, xWert, y)
            End If
            graph.DrawString("mm", rFont, rBrush, xEinheit, y)
            y = y + yMSRAND

            rFontAkt = rFont
            strText = "Maßstabskorrektion"
            graph.DrawString(strText, rFontAkt, rBrush, xLeftParam, y)
            sizF = graph.MeasureString(strText & " ", rFontAkt)
            xpos = xLeftParam + sizF.Width
            strText = "k"
            rFontAkt = rFontKursiv
            graph.DrawString(strText, rFontAkt, rBrush, xpos, y)
            sizF = graph.MeasureString(strText, rFontAkt)
            xpos = xpos + sizF.Width
            ypos = y + 1.5
            graph.DrawString("20", rFontKurInfo, rBrush, xpos, ypos)
            If mPrj.Ausgl.K20.IsSigN Then
                ' The scale factor is dimensionless and is multiplied by 10^6 to get ppm. For
                ' example, 0.0000034 prints "3.4".
                strText = Format2(mPrj.Ausgl.K20.Wert * 1000 * 1000, "##0.0")
                graph.DrawString(strText, rFontFett, rBrush, xWert, y)
            Else
                graph.DrawString("  0.0", rFontFett, rBrush, xWert, y)
            End If
            graph.DrawString("ppm", rFont, rBrush, xEinheit, y)
        Else
            y = y + yMSRAND
        End If


        y = y + yMSRAND
        strText = "Standardabweichung"
        rFontAkt = rFont
        graph.DrawString(strText, rFontAkt, rBrush, xLeftParam, y)
        sizF = graph.MeasureString(strText & " ", rFontAkt)
        xpos = xLeftParam + sizF.Width
        strText = "s"
        rFontAkt = rFontKursiv
        graph.DrawString(strText, rFontAkt, rBrush, xpos, y)
        sizF = graph.MeasureString(strText, rFontAkt)
        xpos = xpos + sizF.Width
        ypos = y + 1.5
        graph.DrawString("0", rFontKurInfo, rBrush, xpos, ypos)
        ' Adjusted standard deviation of one observation, converted from metres to millimetres.
        graph.DrawString(Format2(mPrj.Ausgl.S0Beob * 1000, "##0.0"), rFontFett, rBrush, xWert, y)
        graph.DrawString("mm", rFont, rBrush, xEinheit, y)
        y = y + yMSRAND
        strText = "Restfehler |"
        rFontAkt = rFont
        graph.DrawString(strText, rFontAkt, rBrush, xLeftParam, y)
        sizF = graph.MeasureString(strText, rFontAkt)
        xpos = xLeftParam + sizF.Width
        strText = "Res"
        rFontAkt = rFontKursiv
        graph.DrawString(strText, rFontAkt, rBrush, xpos, y)
        sizF = graph.MeasureString(strText, rFontAkt)
        xpos = xpos + sizF.Width
        strText = "max"
        rFontAkt = rFontKurInfo
        ypos = y + 1.5
        graph.DrawString(strText, rFontAkt, rBrush, xpos, ypos)
        sizF = graph.MeasureString(strText, rFontAkt)
        xpos = xpos + sizF.Width
        graph.DrawString("|", rFont, rBrush, xpos, y)
        graph.DrawString(Format2(mPrj.Ausgl.MaxRes * 1000, "##0.0"), rFontFett, rBrush, xWert, y)
        graph.DrawString("mm", rFont, rBrush, xEinheit, y)


        ' This line closes the result block at 203 mm. The remarks start 4 mm below it.
        y = 203
        graph.DrawLine(rPen, WAPPEN_SA_DECK1_MAXH, y, 190, y)
        y = y + 4
        ' ---------------------------------------------------------------------------------------
        ' Rahmen 5
        graph.DrawString("Bemerkungen", rFontFett, rBrush, x, y)
        y = y + 6
        ' Bemerkung Instrument für Arbeiten geeignet oder nicht geeignet
        ' ------------------------------------------------------------------------------
        strBemerkung = ""
        strFehler = ""
        strMessmodus = ""

        ' The measuring mode text combines the meteorological-correction flag and the reduction
        ' flag. For example, "Messmodus:  meteorologisch korrigierte Horizontalstrecken".
        If mPrj.IsMetkor Then
            strMessmodus = " meteorologisch korrigierte"
        Else
            strMessmodus = " meteorologisch nicht korrigierte"
        End If
        If mPrj.IsReduz Then
            strMessmodus = strMessmodus & " Horizontalstrecken"
        Else
            strMessmodus = strMessmodus & " Schrägstrecken"
        End If
        strMessmodus = "Messmodus: " & strMessmodus
        ' Suitability depends only on the largest residual. The limit is 6 mm for baselines and 4
        ' mm for rails.
        strBemerkung = "Das Instrument ist für Arbeiten im amtlichen Vermessungswesen"
        If Not mEichlinie.IsSchiene Then
            ' For example, a MaxRes of 0.0052 m gives 5.2 mm, which passes. A scale coefficient of
            ' 0.000012 then gives 12 ppm, which is over 10 and adds the frequency-check
            ' recommendation.
            If mPrj.Ausgl.MaxRes * 1000 > 6 Then
                Geeignet = False
            Else
                Geeignet = True
                If Math.Abs(mPrj.Ausgl.K20.Wert * 1000 * 1000) > 10 Then
                    strFehler = "Es wird empfohlen, für das Instrument eine Frequenzprüfung durchführen zu lassen."
                End If
            End If
        Else
            If mPrj.Ausgl.MaxRes * 1000 > 4 Then
                Geeignet = False
            Else
                Geeignet = True
            End If
        End If

        ' The suitable sentence is drawn in one piece. The unsuitable one is assembled from three
        ' measured pieces so that "nicht" alone is bold.
        If Geeignet Then
            strBemerkung = strBemerkung & " geeignet."
            graph.DrawString(strBemerkung, rFont, rBrush, x, y)
        Else
            graph.DrawString(strBemerkung, rFont, rBrush, x, y)
            sizF = graph.MeasureString(strBemerkung, rFont)
            xpos = x + sizF.Width
            strBemerkung = "nicht"
            graph.DrawString(strBemerkung, rFontFett, rBrush, xpos, y)
            sizF = graph.MeasureString(strBemerkung, rFontFett)
            xpos = xpos + sizF.Width
            strBemerkung = "geeignet."
            graph.DrawString(strBemerkung, rFont, rBrush, xpos, y)
        End If
        ' The recommendation line exists only for suitable baselines with more than 10 ppm scale
        ' correction, and it pushes the measuring mode one row down.
        If strFehler <> "" Then
            y = y + yMSRAND
            graph.DrawString(strFehler, rFont, rBrush, x, y)
        End If
        y = y + yMSRAND
        graph.DrawString(strMessmodus, rFont, rBrush, x, y)

        ' ------------------------------------------------------------------------------
        y = TL_6
        yLinie = y
        x = WAPPEN_SA_DECK1_MAXH
        graph.DrawLine(rPen, WAPPEN_SA_DECK1_MAXH, y, 190, y)

        If Not mImgWappenZert Is Nothing Then
            If mPrj.OptPrg.InstLandKenn = "ST" Then
                PosStretchImage(graph, x + 86, 246, WAPPEN_SA_ZERT_MAXB, WAPPEN_SA_ZERT_MAXH, mImgWappenZert)
            Else
                PosStretchImage(graph, x + 86, 246, WAPPEN_ZERT_MAXB, WAPPEN_ZERT_MAXH, mImgWappenZert)
            End If
        End If
        y = yLinie
        y = y + 6

        x = 154

        ' The address and the evaluation block are drawn in rFont, so they are measured in it too.
        rFontAkt = rFont
        strText = mPrj.OptPrg.InstFb
        sizF = graph.MeasureString(strText, rFontAkt)
        xnextLine = x - sizF.Width / 2
        graph.DrawString(strText, rFont, rBrush, xnextLine, y)

        strText = mPrj.OptPrg.InstName
        y = y + xKurzStr
        sizF = graph.MeasureString(strText, rFontAkt)
        xnextLine = x - sizF.Width / 2
        graph.DrawString(strText, rFont, rBrush, xnextLine, y)

        strText = mPrj.OptPrg.InstFb2
        y = y + xKurzStr
        sizF = graph.MeasureString(strText, rFontAkt)
        xnextLine = x - sizF.Width / 2
        graph.DrawString(strText, rFont, rBrush, xnextLine, y)

        strText = mPrj.OptPrg.InstStrasse
        y = y + xKurzStr
        sizF = graph.MeasureString(strText, rFontAkt)
        xnextLine = x - sizF.Width / 2
        graph.DrawString(strText, rFont, rBrush, xnextLine, y)

        strText = mPrj.OptPrg.InstOrt
        y = y + xKurzStr
        sizF = graph.MeasureString(strText, rFontAkt)
        xnextLine = x - sizF.Width / 2
        graph.DrawString(strText, rFont, rBrush, xnextLine, y)

        ' The evaluation block is centred on 59 mm and starts 2 mm lower than the address block,
        ' at 239 mm.
        y = yLinie
        y = y + 8
        strText = "Auswertung"
        If mPrj.IsOnline Then strText = strText & " online"
        ' The printed date is the evaluation date, in the current culture's short format, not the
        ' measurement date.
        strText = strText & " am " & Now.ToShortDateString
        x = 59
        sizF = graph.MeasureString(strText, rFontAkt)
        xnextLine = x - sizF.Width / 2
        graph.DrawString(strText, rFont, rBrush, xnextLine, y)

        strText = "mit"
        y = y + xKurzStr
        sizF = graph.MeasureString(strText, rFontAkt)
        xnextLine = x - sizF.Width / 2
        graph.DrawString(strText, rFont, rBrush, xnextLine, y)

        strText = "Programm LANRERIA"
        y = y + xKurzStr
        sizF = graph.MeasureString(strText, rFontAkt)
        xnextLine = x - sizF.Width / 2
        graph.DrawString(strText, rFont, rBrush, xnextLine, y)

        ' Tel, Fax u. EMail
        y = TL_7
        ' This separator is at 261 mm. The contact line goes 2 mm below it, centred on the page in
        ' 8 pt.
        graph.DrawLine(rPen, WAPPEN_SA_DECK1_MAXH, y, 190, y)

        y = y + 2
        strText = "Ansprechpartner: Tel " & mPrj.OptPrg.InstTel & ",  FAX " & mPrj.OptPrg.InstFax & ", E-Mail " & mPrj.OptPrg.InstEMail
        sizF = graph.MeasureString(strText, rFontSmall)
        x = xMitte - sizF.Width / 2
        graph.DrawString(strText, rFontSmall, rBrush, x, y)

        ' Aeusseren Rahmen
        graph.DrawLine(rPenDoppelStrich, 19, 14, 191, 14)
        ' The outer frame is drawn with a 0.6 mm pen from 19 to 191 mm horizontally and from 14 to
        ' 268 mm vertically.
        graph.DrawLine(rPenDoppelStrich, 19, 14, 19, 268)
        graph.DrawLine(rPenDoppelStrich, 191, 14, 191, 268)
        graph.DrawLine(rPenDoppelStrich, 19, 268, 191, 268)
        ' Rand innen
        graph.DrawLine(rPen, YSTART, XSTART_IRAHMEN, 190, XSTART_IRAHMEN)
        ' The inner frame uses the constants as (x, y) pairs, running from (20, 15) to (190, 267),
        ' with the thin 0.2 mm pen.
        graph.DrawLine(rPen, YSTART, XSTART_IRAHMEN, YSTART, HOEHE_IRAHMEN)
        graph.DrawLine(rPen, 190, XSTART_IRAHMEN, 190, HOEHE_IRAHMEN)
        graph.DrawLine(rPen, YSTART, HOEHE_IRAHMEN, 190, HOEHE_IRAHMEN)

        WriteProtFusszeile(graph)
        ' This disposes every font and pen this method created. The shared mBrush is left alone.
        For Each d As IDisposable In New IDisposable() {rFont, rFontDate, rFontFett, rFontKursiv, rFontKurInfo, rFontSmall, rFontEichamt, rFontRahmen, rPenStrich, rPenDoppelStrich}
            d.Dispose()
        Next
    End Sub
    ''' <summary>
    ''' Draws the common page heading for the tabular pages and returns in LastXPos the vertical
    ''' position of its last line, so callers can continue below it. Here and in most page methods,
    ''' y holds the horizontal coordinate and x the vertical one, in the order DrawString takes
    ''' them.
    ''' </summary>
    Private Sub WriteProtKopf(ByRef graph As Graphics, ByRef LastXPos As Single)
        Dim strText As String
        Dim rBrush As Brush = mBrush
        Dim rFont As Font = mFont
        Dim y As Single, x As Single, xLD As Single
        Dim xv As Single, xm As Single
        Dim sizY As Single

        ' The title starts two line heights below 12 mm. The value passed in through LastXPos is
        ' ignored.
        y = WAPPEN_SA_DECK1_MAXH : x = 12
        sizY = mZH : x = x + sizY : x = x + sizY
        strText = "Auswertung von Kalibriermessungen elektrooptischer Distanzmessgeräte"
        graph.DrawString(strText, rFont, rBrush, y, x)
        ' Three line heights of gap separate the title from the instrument rows.
        x = x + sizY : x = x + sizY : x = x + sizY
        '----------
        y = WAPPEN_SA_DECK1_MAXH
        ' Column starts at 56, 117 and 145 mm. WriteProtInfodaten reuses the same offsets so its
        ' rows line up with the heading.
        xv = y + 36 : xm = y + 97 : xLD = y + 125

        rFont = mFont
        strText = "EDM-Instrument: "
        graph.DrawString(strText, rFont, rBrush, y, x)
        graph.DrawString(AdaptStrLeft(mPrj.TypInstr, 24), rFont, rBrush, xv, x)
        graph.DrawString("Nr: ", rFont, rBrush, xm, x)
        graph.DrawString(mPrj.NrInstr, rFont, rBrush, xLD, x)
        x = x + sizY
        strText = "Reflektor: "
        graph.DrawString(strText, rFont, rBrush, y, x)
        graph.DrawString(AdaptStrLeft(mPrj.Reflektor, 24), rFont, rBrush, xv, x)
        graph.DrawString("Messdatum: ", rFont, rBrush, xm, x)
        graph.DrawString(mPrj.Datum, rFont, rBrush, xLD, x)

        ' Reports the row of the last drawn line, not the row below it. Callers add mZH before
        ' drawing.
        LastXPos = x

    End Sub
    ''' <summary>
    ''' Adds the optional test mark and the page number to the page being drawn.
    ''' </summary>
    Private Sub WriteProtFusszeile(ByRef graph As Graphics)
        ' This reads the requested mode, because the working status no longer carries this option
        ' bit.
        If CBool(mProtmodus And PROT_KEINEFREIGABE) Then
            ' This font is 20 pt, about 7.06 mm. The red "Testausgabe" mark goes near the top of
            ' every page.
            Dim rFont As Font = New Font("Arial", WAPPEN_SA_DECK1_MAXH * PT_MM, FontStyle.Regular, GraphicsUnit.World)
            graph.DrawString("Testausgabe", rFont, Brushes.Red, 75, 35)
        End If
        ' The first page, index 0, gets no number, so numbering starts at 2 on the second page.
        If mIdxAktSeite > 0 Then
            Dim x As Single
            Dim y As Single
            x = 280
            y = 190
            ' The number sits at 190 mm horizontally and 280 mm vertically. The variable names are
            ' swapped as elsewhere.
            graph.DrawString((mIdxAktSeite + 1).ToString(), mFontHead1, mBrush, y, x)
        End If
    End Sub
    ''' <summary>
    ''' Lists the collected error texts one per line from (20, 20).
    ''' </summary>
    Private Sub WriteProtError(ByRef graph As Graphics)
        Dim y As Single, x As Single
        Dim i As Integer
        Dim cString As Collections.ArrayList
        Dim strText As String
        y = WAPPEN_SA_DECK1_MAXH : x = WAPPEN_SA_DECK1_MAXH
        Dim rFont As Font = mFont
        Dim rBrush As Brush = mBrush
        ' Without an error collection, a single general message is drawn instead.
        If Not mErr Is Nothing Then
            cString = mErr.GetStringArray("")
            For i = 0 To cString.Count - 1
                strText = CStr(cString(i))
                graph.DrawString(strText, rFont, rBrush, y, x)
                x = x + mZH
            Next i
        Else
            graph.DrawString("Allgemeiner Fehler, bitte beim Support melden", rFont, rBrush, y, x)
        End If
    End Sub
    ''' <summary>
    ''' Draws the cover page. Country code "ST" gets images and a fixed three-line office name, and
    ''' every other code gets the institution name and department as text, with an image below.
    ''' </summary>
    Private Sub WriteProtDeckblattNeu(ByRef graph As Graphics)
        Dim rPen As Pen = New Pen(Color.Black, 0.2)
        Dim rBrush As Brush = mBrush
        Dim rFont As Font = mFontDeckHead2
        Dim sizF As SizeF
        Dim strText As String
        Dim y As Single, xpos As Single
        Dim x As Single = 107


        ' Text layout: name at 30 mm, department two lines lower, and the image centred 15 mm
        ' below the line three rows further down, in a box 24 mm wide and 30 mm high.
        If mPrj.OptPrg.InstLandKenn <> "ST" Then
            y = WAPPEN_SA_DECK2_MAXH
            strText = mPrj.OptPrg.InstName
            sizF = graph.MeasureString(strText, rFont)
            xpos = x - sizF.Width / 2
            graph.DrawString(strText, rFont, rBrush, xpos, y)
            y = y + mZH : y = y + mZH
            strText = mPrj.OptPrg.InstFb
            sizF = graph.MeasureString(strText, rFont)
            xpos = x - sizF.Width / 2
            graph.DrawString(strText, rFont, rBrush, xpos, y)
            y = y + mZH : y = y + mZH : y = y + mZH
            If Not mImgWappenDeck1 Is Nothing Then
                PosStretchImage(graph, x, y + 15, WAPPEN_DECK1_MAXB, WAPPEN_DECK2_MAXH, mImgWappenDeck1)
            End If
        Else
            y = WAPPEN_SA_DECK2_MAXH
            If Not mImgWappenDeck1 Is Nothing Then
                PosStretchImage(graph, x, y + 10, WAPPEN_SA_DECK1_MAXB, WAPPEN_SA_DECK1_MAXH, mImgWappenDeck1)
                y = y + WAPPEN_SA_DECK1_MAXH
            End If
            y = y + 5
            strText = "Landesamt"
            sizF = graph.MeasureString(strText, mFontDeckHeadSA)
            xpos = x - sizF.Width / 2
            graph.DrawString(strText, mFontDeckHeadSA, rBrush, xpos, y)
            y = y + 4
            strText = "für Vermessung"
            sizF = graph.MeasureString(strText, mFontDeckHeadSA)
            xpos = x - sizF.Width / 2
            graph.DrawString(strText, mFontDeckHeadSA, rBrush, xpos, y)
            y = y + 4
            strText = "und Geoinformation"
            sizF = graph.MeasureString(strText, mFontDeckHeadSA)
            xpos = x - sizF.Width / 2
            graph.DrawString(strText, mFontDeckHeadSA, rBrush, xpos, y)

            y = y + 7
            If Not mImgWappenDeck2 Is Nothing Then
                PosStretchImage(graph, x, y + 15, WAPPEN_SA_DECK2_MAXB, WAPPEN_SA_DECK2_MAXH, mImgWappenDeck2)
                y = y + WAPPEN_SA_DECK2_MAXH
            End If
        End If
        ' The title's height is fixed per layout and does not follow the computed y, so the upper
        ' block must stay above 110 or 145 mm.
        If mPrj.OptPrg.InstLandKenn <> "ST" Then
            y = 110
        Else
            y = 145
        End If

        strText = "Kalibrierprotokoll"
        sizF = graph.MeasureString(strText, rFont)
        xpos = x - sizF.Width / 2
        graph.DrawString(strText, rFont, rBrush, xpos, y)

        rFont = mFontDeckHead0
        y = y + mZH : y = y + mZH : y = y + mZH
        strText = "Elektrooptischer Distanzmessgeräte"
        sizF = graph.MeasureString(strText, rFont)
        xpos = x - sizF.Width / 2

        graph.DrawString(strText, rFont, rBrush, xpos, y)
        y = y + mZH : y = y + mZH : y = y + mZH
        ' Format with "MMM" gives the month abbreviation of the current culture. This is the
        ' printing date.
        strText = Format(Today.Date, "dd-MMM-yyyy")
        sizF = graph.MeasureString(strText, rFont)
        xpos = x - sizF.Width / 2
        graph.DrawString(strText, rFont, rBrush, xpos, y)
        ' A footer rule from 20 to 194 mm, with instrument type and number centred 5 mm below it.
        y = 260
        graph.DrawLine(rPen, WAPPEN_SA_DECK1_MAXH, y, 194, y)

        y = y + 5
        strText = mPrj.TypInstr & "  " & "Nr. " & mPrj.NrInstr
        sizF = graph.MeasureString(strText, rFont)
        xpos = x - sizF.Width / 2
        graph.DrawString(strText, rFont, rBrush, xpos, y)
    End Sub
    ''' <summary>
    ''' Draws an image at its natural physical size, centred on horizontal ym and vertical xm.
    ''' </summary>
    Private Sub PosImage(ByRef graph As Graphics, ByVal ym As Single, ByVal xm As Single, ByVal rImg As Image)
        Dim xSingle As Single, ySingle As Single
        ' Converts pixels to millimetres from the image resolution in dots per inch. For example,
        ' 300 px at 96 dpi gives 300 / (96 / 2.54) * 10, about 79.4 mm. xSingle is reused for the
        ' height.
        xSingle = rImg.Width / (rImg.HorizontalResolution / 2.54) * 10
        ySingle = ym - xSingle / 2
        xSingle = rImg.Height / (rImg.VerticalResolution / 2.54) * 10
        xSingle = xm - xSingle / 2
        graph.DrawImage(rImg, ySingle, xSingle)
    End Sub
    ''' <summary>
    ''' Draws an image scaled to fit inside breiteMax by hoeheMax millimetres with its aspect ratio
    ''' kept, centred on horizontal ym and vertical xm.
    ''' </summary>
    Private Sub PosStretchImage(ByRef graph As Graphics, ByVal ym As Single, ByVal xm As Single, ByVal breiteMax As Single, ByVal hoeheMax As Single, ByVal rImg As Image)
        Dim faktor As Double
        Dim xSingle As Single, ySingle As Single
        Dim xLinks As Single, yOben As Single
        Dim imgwidth As Single
        Dim imgheight As Single
        Dim multB As Double, multH As Double

        ' Natural size in millimetres, computed from pixels and resolution as in PosImage.
        imgwidth = rImg.Width / (rImg.HorizontalResolution / 2.54) * 10
        imgheight = rImg.Height / (rImg.VerticalResolution / 2.54) * 10
        multH = imgheight / imgwidth
        multB = hoeheMax / breiteMax
        ' The image is compared with the box by their height-to-width ratios. For a 16 by 18 box
        ' the box ratio is 1.125, and a 40 by 30 mm image has ratio 0.75, so width limits it: the
        ' factor is 16/40 = 0.4 and the image is drawn 16 by 12 mm.
        If multH > multB Then
            faktor = hoeheMax / imgheight
        Else
            faktor = breiteMax / imgwidth
        End If
        xSingle = imgwidth * faktor
        ySingle = imgheight * faktor

        ' The scaled image is centred by subtracting half its size from the centre point.
        xLinks = ym - xSingle / 2
        yOben = xm - ySingle / 2

        graph.DrawImage(rImg, xLinks, yOben, xSingle, ySingle)
    End Sub
    ''' <summary>
    ''' Draws the general information page: instrument heading, project and evaluation data,
    ''' computation parameters, frequency and rail references for baselines, and the known distances
    ''' and heights. WriteProtokoll adds the baseline diagram afterwards.
    ''' </summary>
    Private Sub WriteProtInfodaten(ByRef graph As Graphics)
        Dim x As Single, y As Single
        Dim ypos As Single
        Dim xv As Single, xm As Single, xp As Single
        Dim rBrush As Brush = mBrush
        Dim rFont As Font = mFont
        Dim i As Integer
        Dim strHead2 As String
        Dim Streck As Double
        Dim aUsedPf As Collections.SortedList

        y = WAPPEN_SA_DECK1_MAXH : x = WAPPEN_SA_DECK1_MAXH
        ' x comes back as the last heading row, and all following rows step down from there.
        WriteProtKopf(graph, x)
        '----------
        xv = y + 36 : xm = y + 97 : xp = y + 125
        x = x + mZH
        graph.DrawString("Kalibrierlinie:", mFont, rBrush, y, x)
        graph.DrawString(AdaptStrLeft(mEichlinie.Name, 24), mFont, rBrush, xv, x)
        graph.DrawString("Beobachter", mFont, rBrush, xm, x)
        graph.DrawString(mPrj.Beobachter, mFont, rBrush, xp, x)
        x = x + mZH
        graph.DrawString("Verm.-Stelle:", mFont, rBrush, y, x)
        graph.DrawString(AdaptStrLeft(mPrj.AfgName, 24), mFont, rBrush, xv, x)
        graph.DrawString("Auswerter:", mFont, rBrush, xm, x)
        graph.DrawString(mPrj.Auswerter, mFont, rBrush, xp, x)
        x = x + mZH
        If Not mPrj.IsSchiene Then
            graph.DrawString("Wetter:", mFont, rBrush, y, x)
            graph.DrawString(AdaptStrLeft(mPrj.Wetter, 24), mFont, rBrush, xv, x)
        Else
            graph.DrawString("Temp. Schiene:", mFont, rBrush, y, x)
            graph.DrawString(AdaptStrLeft(mPrj.Wetter & " °C", 24), mFont, rBrush, xv, x)
        End If
        graph.DrawString("Auswertedatum:", mFont, rBrush, xm, x)
        graph.DrawString(Now.ToShortDateString, mFont, rBrush, xp, x)
        x = x + mZH
        graph.DrawString("Auswerteprogramm:", mFont, rBrush, y, x)
        Dim strVerfahren As String = "LANRERIA"
        If mPrj.IsOnline Then strVerfahren = strVerfahren & " online"
        graph.DrawString(strVerfahren, mFont, rBrush, xv, x)
        graph.DrawString("Version:", mFont, rBrush, xm, x)
        graph.DrawString(GetJALDAVEXVersion(), mFont, rBrush, xp, x)

        ' The general-data block starts at a fixed 75 mm, not below the rows above, which assumes
        ' the heading and four project rows end above it.
        x = 75
        graph.DrawString("Allgemeine Daten", mFontStrich, rBrush, y, x)
        x = x + mZH : x = x + mZH
        graph.DrawString("Anz. Kalibrierstreckenpunkte / Gemessen", rFont, rBrush, y, x)
        ' Shows the baseline's point count against the number of distinct pillars actually used by
        ' the measurements.
        aUsedPf = mPrj.Messung.GetPfeilerUsed()
        graph.DrawString(":  " & mEichlinie.AnzahlPunkte & " / " & aUsedPf.Count, mFont, rBrush, xm, x)
        x = x + mZH
        graph.DrawString("Modellansatz", rFont, rBrush, y, x)
        ' The model name depends only on whether the baseline is a rail.
        If mEichlinie.IsSchiene Then
            strVerfahren = "Schwendener"
        Else
            strVerfahren = "Rüeger"
        End If
        graph.DrawString(":  " & strVerfahren, mFont, rBrush, xm, x)

        x = x + mZH
        graph.DrawString("Mess-Modus", rFont, rBrush, y, x)
        If mEichlinie.IsSchiene Then
            graph.DrawString(":  Mess-Schiene", mFont, rBrush, xm, x)
        Else
            graph.DrawString(":  Kalibrierstrecke", mFont, rBrush, xm, x)
        End If

        x = x + mZH
        graph.DrawString("Feinmaßstab lo [m]", rFont, rBrush, y, x)
        graph.DrawString(":  " & mPrj.Lo, mFont, rBrush, xm, x)

        x = x + mZH
        graph.DrawString("Trägerwellenlänge λ [µm]", rFont, rBrush, y, x)
        graph.DrawString(":  " & mPrj.Lambda, mFont, rBrush, xm, x)

        x = x + mZH
        graph.DrawString("Bezugsbrechungszahl no", rFont, rBrush, y, x)
        graph.DrawString(":  " & mPrj.Bezugsbrechungszahl, mFont, rBrush, xm, x)
        ' A non-empty project comment gets its own row after one blank line.
        If mPrj.Kommentar.Length > 0 Then
            x = x + mZH : x = x + mZH
            graph.DrawString(mPrj.Kommentar, rFont, rBrush, y, x)
        End If

        ' For baselines, two columns start at the same row ypos: frequency test on the left at 20
        ' mm and rail evaluation on the right at 117 mm.
        If Not mPrj.Ausgl.Linie.IsSchiene Then

            x = x + mZH : x = x + mZH : x = x + mZH
            ypos = x
            graph.DrawString("Frequenzprüfung", mFontStrich, rBrush, y, x)
            x = x + mZH : x = x + mZH
            graph.DrawString("Frequenzmessplatz : " & mPrj.NameFreq, rFont, rBrush, y, x)
            x = x + mZH
            graph.DrawString("Messdatum         : " & mPrj.DatumFreq, rFont, rBrush, y, x)
            x = x + mZH : x = x + mZH
            graph.DrawString("Frequenzkorrektion kf :" & mPrj.Kf & " ppm", rFont, rBrush, y, x)


            ' The right column restarts at the remembered ypos, so it runs beside the frequency
            ' block instead of below it.
            x = ypos
            graph.DrawString("Mess-Schienenauswertung", mFontStrich, rBrush, xm, x)
            x = x + mZH : x = x + mZH
            graph.DrawString("Mess-Schiene : " & mPrj.NameSchiene, rFont, rBrush, xm, x)
            x = x + mZH
            graph.DrawString("Messdatum    : " & mPrj.DatumSchiene, rFont, rBrush, xm, x)
            x = x + mZH : x = x + mZH

            graph.DrawString("k11: " & AdaptStrRight(mPrj.K11, 4) & " mm", rFont, rBrush, xm, x)
            x = x + mZH : graph.DrawString("k12: " & AdaptStrRight(mPrj.K12, 4) & " mm", rFont, rBrush, xm, x)
            x = x + mZH : graph.DrawString("k21: " & AdaptStrRight(mPrj.K21, 4) & " mm", rFont, rBrush, xm, x)
            x = x + mZH : graph.DrawString("k22: " & AdaptStrRight(mPrj.K22, 4) & " mm", rFont, rBrush, xm, x)

        End If
        'Sollstrecken u. Höhen NHN
        y = y + 32
        ' The known-distance list starts five rows further down and 32 mm to the right, at 52 mm.
        x = x + mZH : x = x + mZH : x = x + mZH : x = x + mZH : x = x + mZH

        ypos = x
        strHead2 = "Sollstrecken [m]"
        If mEichlinie.IsSchiene Then
            strHead2 = strHead2 & " bei " & Format2(mEichlinie.Temperatur, "#0") & " °C"
        End If
        graph.DrawString(strHead2, mFontStrich, rBrush, y, x)


        x = x + mZH
        ' Baselines list every distance from point 1. A rail lists every measurement relative to
        ' the adjusted start distance.
        If Not mEichlinie.IsSchiene Then
            For i = 0 To mEichlinie.Strecken.Count - 1
                ' GetSollStreckeToFirst is called with i+1 and labelled as point i+2, so the first
                ' row reads "1 - 2" with the distance from point 1 to point 2.
                Streck = CDbl(mEichlinie.GetSollStreckeToFirst(i + 1))
                x = x + mZH
                strHead2 = "1 - " & Format2(i + 2, "#0") & " " & Format2(Streck, "###0.0000")
                graph.DrawString(strHead2, rFont, rBrush, y, x)
            Next i
        Else
            ' The first measurement must exist, because its target supplies the "from" number for
            ' every rail row.
            Dim rStr As clsLANRERIAStrecke
            rStr = mMessung.Item(0)
            Dim StandP As Int32
            StandP = rStr.IntZiel
            For i = 0 To mMessung.Count - 1
                rStr = mMessung.Item(i)
                ' Subtracting the adjusted distance to the first target makes each rail value
                ' start from that target.
                Streck = rStr.Sollstrecke - mPrj.Ausgl.AbstandStart
                x = x + mZH
                strHead2 = Format2(StandP, " 0") & " - " & Format2(rStr.IntZiel, "#0") & " " & Format2(Streck, "###0.0000")
                graph.DrawString(strHead2, rFont, rBrush, y, x)
            Next
        End If
        ' The heights column is aligned with the distance heading at ypos, in the second column.
        If Not mEichlinie.IsSchiene Then
            x = ypos
            graph.DrawString("Höhen NHN [m]", mFontStrich, rBrush, xm, x)
            x = x + mZH
            Dim Hoehe As Double
            For i = 0 To mEichlinie.Hoehen.Count - 1
                Hoehe = CDbl(mEichlinie.GetPfeilerhoehe(i + 1))
                x = x + mZH
                strHead2 = Format2(i + 1, "#0") & " " & Format2(Hoehe, "###0.000")
                graph.DrawString(strHead2, rFont, rBrush, xm, x)
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Draws the observation table, one row per measurement, with a blank row whenever the station
    ''' changes. It stops at 270 mm and records the continuation point for the next page.
    ''' </summary>
    Private Sub WriteProtBeob(ByRef graph As Graphics)
        Dim strline As String
        Dim i As Integer
        Dim x As Single, y As Single
        Dim sizY As Single
        Dim rBrush As Brush = mBrush
        Dim rFont As Font = mFont
        Dim diststr As String
        Dim rS As clsLANRERIAStrecke
        Dim rSAlt As clsLANRERIAStrecke
        Dim strTemp As String
        Dim strDruck As String

        ' The heading's last row comes back in x. Three row heights of gap follow before the table
        ' title.
        y = WAPPEN_SA_DECK1_MAXH : x = WAPPEN_SA_DECK1_MAXH
        Call WriteProtKopf(graph, x)
        sizY = mZH : x = x + sizY : x = x + sizY : x = x + sizY
        graph.DrawString("Beobachtungsprotokoll", mFontStrich, rBrush, y, x)
        x = x + sizY : x = x + sizY
        ' The distance kind and the meteorological state are both stated in the subtitle, and they
        ' come from the same flags used on the certificate.
        If mPrj.IsReduz = False Then
            diststr = "Schrägstrecken"
        Else
            diststr = "Horizontalstrecken"
        End If
        If mPrj.IsMetkor = False Then
            diststr = diststr & " / meteorologisch nicht korrigiert"
        Else
            diststr = diststr & " / meteorologisch korrigiert"
        End If
        graph.DrawString(diststr, rFont, rBrush, y, x)

        ' Instrument and reflector heights, plus a row of pillar numbers over a row of heights,
        ' appear only for unreduced slope distances.
        If mPrj.IsReduz = False Then
            x = x + sizY : x = x + sizY
            diststr = "Instrumentenhöhe ü. Drf. [m]  :  " & mPrj.DHoeheInstr & "      Reflektorhöhe ü. Drf. [m]  :  " & mPrj.DHoeheRef
            graph.DrawString(diststr, rFont, rBrush, y, x)
            x = x + sizY : x = x + sizY
            diststr = "Pfeiler       :  "
            ' The pillar numbers are simply 1 to the number of entries. Each number is followed by
            ' five spaces to roughly match the 5-character height fields below in the fixed-width
            ' font.
            For i = 0 To mPrj.DHoehen3.Count - 1
                diststr = diststr & (i + 1).ToString & "     "
            Next i
            graph.DrawString(diststr, rFont, rBrush, y, x)
            x = x + sizY
            diststr = "Drf.-höhe [m] :  "
            For i = 0 To mPrj.DHoehen3.Count - 1
                Dim rDHoehe As clsERICHDHoehe = CType(mPrj.DHoehen3.Item(i), clsERICHDHoehe)
                Dim tstr As String
                tstr = AdaptStrLeft(rDHoehe.Wert, 5)
                diststr = diststr & tstr & " "
            Next i

            graph.DrawString(diststr, rFont, rBrush, y, x)
        End If
        x = x + sizY : x = x + sizY : x = x + sizY

        If Not mPrj.Ausgl.Linie.IsSchiene Then
            diststr = "Pfeiler "
        Else
            diststr = "Messpunkt"
        End If
        strline = diststr & "   Strecken  Temperatur  Druck"

        graph.DrawString(strline, rFont, rBrush, y, x)
        x = x + sizY
        graph.DrawString("von nach   gem. [m]    [°C]       [hPa]", rFont, rBrush, y, x)
        x = x + sizY
        ' Starting from the first measurement means no blank row is drawn before the first row of
        ' the first page.
        rSAlt = mMessung.Item(0)

        ' On a continuation page the loop starts at the row where the previous page stopped.
        For i = mIdxFF To mMessung.Count - 1
            ' The check happens before the row is drawn, so row i is not drawn on this page and is
            ' the first row of the next.
            If x > 270 Then
                mIdxFF = i
                mIsFF = True
                Exit For
            End If
            rS = mMessung.Item(i)
            ' Vor jedem neuen Standpunkt zusätzlich eine Leerzeile
            If rS.IntStand <> rSAlt.IntStand Then
                ' One extra row height separates groups of measurements from different stations.
                x = x + sizY
            End If
            x = x + sizY
            diststr = Format2(rS.IntStand, "#0") & "  " & Format2(rS.IntZiel, "#0")
            diststr = diststr & "    " & Format2(rS.SRoh, "###0.0000")

            strTemp = rS.TempMittelFormatted
            strDruck = rS.DruckMittelFormatted
            diststr = diststr & "   " & strTemp & "      " & strDruck
            graph.DrawString(diststr, rFont, rBrush, y, x)
            rSAlt = rS
        Next i
        ' After the last row the shared index goes back to 0, so WriteProtResult sorts afresh and
        ' starts from its first row.
        If mIsFF = False Then mIdxFF = 0
    End Sub

    ''' <summary>
    ''' Draws a diagnostic page: per-measurement reduction values, then one semicolon-separated line
    ''' per iteration of the adjustment for each coefficient. The coefficients are K10 and K20 for
    ''' baselines and K11 to K22 for rails.
    ''' </summary>
    Private Sub WriteProtTest1(ByRef graph As Graphics)
        Dim strText As String
        Dim x As Single, y As Single
        Dim rBrush As Brush = mBrush
        Dim rFont As Font = mFont
        Dim rStr As clsLANRERIAStrecke
        Dim i As Integer
        Dim rAusgl As clsLANRERIAAusgl
        Dim iterres As Collections.ArrayList
        Dim rKoeff As clsKalKonst
        Dim rIt As clsIterResult
        Dim strstatus As String

        y = WAPPEN_SA_DECK1_MAXH : x = WAPPEN_SA_DECK1_MAXH
        Call WriteProtKopf(graph, x)
        x = x + mZH : x = x + mZH
        strText = "TESTAUSGABE"
        graph.DrawString(strText, mFontHead0, rBrush, WAPPEN_SA_DECK1_MAXH, x)
        x = x + mZH : x = x + mZH
        graph.DrawString(" Pf      S gem.     dMet    dZykl   S korr.   S hor.    ResBeob   S ber.    ", rFont, rBrush, y, x)
        x = x + mZH
        graph.DrawString("          [m]       [mm]    [mm]      [m]       [m]      [mm]      [m]      ", rFont, rBrush, y, x)
        x = x + mZH
        ' Distances are in metres. Correction and residual columns are multiplied by 1000 to print
        ' millimetres.
        For i = 0 To mMessung.Count - 1
            rStr = mMessung.Item(i)
            x = x + mZH
            strText = Format2(rStr.IntStand, "#0") & " " & Format2(rStr.IntZiel, "#0")
            strText = strText & "  " & Format2(rStr.SRoh, "###0.0000")
            strText = strText & "  " & Format2(rStr.DMet * 1000, "##0.00")
            strText = strText & "  " & Format2(rStr.DZykl * 1000, "##0.00")
            strText = strText & " " & Format2(rStr.StreckeKorr1, "###0.0000")
            strText = strText & "  " & Format2(rStr.StreckeHorz, "###0.0000")
            strText = strText & "  " & Format2(rStr.ResBeob * 1000, "##0.00")
            strText = strText & "  " & Format2(rStr.StreckeAusgl, "###0.0000")
            graph.DrawString(strText, rFont, rBrush, y, x)
        Next i
        x = x + mZH : x = x + mZH

        rAusgl = mPrj.Ausgl

        ' Each entry is one iteration's clsIterResult, holding redundancy, standard deviation and
        ' that iteration's coefficient states.
        iterres = rAusgl.IterResults

        strText = "Anzahl Iterationen: " & CStr(iterres.Count)
        graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
        x = x + mZH : x = x + mZH
        strText = "Iteration;NMinusU;SoBeob"
        graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)

        For i = 0 To iterres.Count - 1
            x = x + mZH
            rIt = iterres(i)
            strText = (i + 1).ToString() & ";" & Format2(rIt.NMinusU, "#0") & ";" & Format2(rIt.S0Beob, "##0.000000000")
            graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
        Next i
        x = x + mZH : x = x + mZH
        If Not rAusgl.Linie.IsSchiene Then
            strText = "K10:Iteration;wert;IsSig;Sig;F;T;AnzU"
            graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
            x = x + mZH
            For i = 0 To iterres.Count - 1
                x = x + mZH
                rIt = iterres(i)
                rKoeff = rIt.K10
                If rKoeff.BerIsSig = True Then
                    strstatus = "J"
                Else
                    strstatus = "N"
                End If
                ' The last field is the number of unknowns, observations minus redundancy. For
                ' example, 20 observations with NMinusU 18 give 2.
                strText = (i + 1).ToString() & ";" & Format2(rKoeff.Wert, "#0.0000000") & ";" & strstatus & ";" & Format2(rKoeff.Sig, "#0.000000000") & ";" & Format2(rKoeff.Fraktilwert, "#0.00") & ";" & Format2(rKoeff.Testgroesse, "#0.00") & ";" & Format2((mMessung.Count - rIt.NMinusU), "#")
                graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
            Next i

            x = x + mZH : x = x + mZH : x = x + mZH
            strText = "K20:Iteration;wert;IsSig;Sig;F;T;AnzU"
            graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)

            x = x + mZH
            For i = 0 To iterres.Count - 1
                x = x + mZH
                rIt = iterres(i)
                rKoeff = rIt.K20
                If rKoeff.BerIsSig = True Then
                    strstatus = "J"
                Else
                    strstatus = "N"
                End If
                strText = (i + 1).ToString() & ";" & Format2(rKoeff.Wert, "#0.0000000") & ";" & strstatus & ";" & Format2(rKoeff.Sig, "#0.0000000") & ";" & Format2(rKoeff.Fraktilwert, "#0.00") & ";" & Format2(rKoeff.Testgroesse, "#0.00") & ";" & Format2((mMessung.Count - rIt.NMinusU), "#")
                graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
            Next i
        Else
            strText = "Strecke zum ersten Ziel nach Ausgleichung: " & mPrj.Ausgl.AbstandStart
            graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
            x = x + mZH
            strText = "K11:Iteration;wert;IsSig;Sig;F;T;AnzU"
            graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
            For i = 0 To iterres.Count - 1
                x = x + mZH
                rIt = iterres(i)
                rKoeff = rIt.K11
                If rKoeff.BerIsSig = True Then
                    strstatus = "J"
                Else
                    strstatus = "N"
                End If
                strText = (i + 1).ToString() & ";" & Format2(rKoeff.Wert, "#0.0000000") & ";" & strstatus & ";" & Format2(rKoeff.Sig, "#0.000000000") & ";" & Format2(rKoeff.Fraktilwert, "#0.00") & ";" & Format2(rKoeff.Testgroesse, "#0.00") & ";" & Format2((mMessung.Count - rIt.NMinusU), "#")
                graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
            Next i
            x = x + mZH : x = x + mZH

            strText = "K12:Iteration;wert;IsSig;Sig;F;T;AnzU"
            graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
            x = x + mZH
            For i = 0 To iterres.Count - 1
                x = x + mZH
                rIt = iterres(i)
                rKoeff = rIt.K12
                If rKoeff.BerIsSig = True Then
                    strstatus = "J"
                Else
                    strstatus = "N"
                End If
                strText = (i + 1).ToString() & ";" & Format2(rKoeff.Wert, "#0.0000000") & ";" & strstatus & ";" & Format2(rKoeff.Sig, "#0.0000000") & ";" & Format2(rKoeff.Fraktilwert, "#0.00") & ";" & Format2(rKoeff.Testgroesse, "#0.00") & ";" & Format2((mMessung.Count - rIt.NMinusU), "#")
                graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
            Next i
            graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
            x = x + mZH : x = x + mZH

            strText = "K21:Iteration;wert;IsSig;Sig;F;T;AnzU"
            graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)

            x = x + mZH
            For i = 0 To iterres.Count - 1
                x = x + mZH
                rIt = iterres(i)
                rKoeff = rIt.K21
                If rKoeff.BerIsSig = True Then
                    strstatus = "J"
                Else
                    strstatus = "N"
                End If
                strText = (i + 1).ToString() & ";" & Format2(rKoeff.Wert, "#0.0000000") & ";" & strstatus & ";" & Format2(rKoeff.Sig, "#0.0000000") & ";" & Format2(rKoeff.Fraktilwert, "#0.00") & ";" & Format2(rKoeff.Testgroesse, "#0.00") & ";" & Format2((mMessung.Count - rIt.NMinusU), "#")
                graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
            Next i
            graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
            x = x + mZH : x = x + mZH

            strText = "K22:Iteration;wert;IsSig;Sig;F;T;AnzU"
            graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)

            x = x + mZH
            For i = 0 To iterres.Count - 1
                x = x + mZH
                rIt = iterres(i)
                rKoeff = rIt.K22
                If rKoeff.BerIsSig = True Then
                    strstatus = "J"
                Else
                    strstatus = "N"
                End If
                strText = (i + 1).ToString() & ";" & Format2(rKoeff.Wert, "#0.0000000") & ";" & strstatus & ";" & Format2(rKoeff.Sig, "#0.0000000") & ";" & Format2(rKoeff.Fraktilwert, "#0.00") & ";" & Format2(rKoeff.Testgroesse, "#0.00") & ";" & Format2((mMessung.Count - rIt.NMinusU), "#")
                graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Draws the statistics page. It shows observations, unknowns and redundancy before and after
    ''' the significance test, then the per-iteration test results of each coefficient.
    ''' </summary>
    Private Sub WriteProtStatistik1(ByRef graph As Graphics)
        Dim strText As String
        Dim x As Single, y As Single
        Dim rBrush As Brush = mBrush
        Dim rFont As Font = mFont
        Dim strIter As String, rIt As clsIterResult, rAusgl As clsLANRERIAAusgl
        Dim yIter As Single, yKoeff As Single
        Dim rK10 As clsKalKonst, rK20 As clsKalKonst
        Dim NoDiffKoeff As Boolean
        Dim i As Integer

        y = WAPPEN_SA_DECK1_MAXH : x = WAPPEN_SA_DECK1_MAXH
        Call WriteProtKopf(graph, x)
        x = x + mZH : x = x + mZH : x = x + mZH
        rAusgl = mPrj.Ausgl
        strText = "Berechnungsparameter (Start):"
        graph.DrawString(strText, mFontStrich, rBrush, WAPPEN_SA_DECK1_MAXH, x)
        ' The parameter rows are indented to 32 mm.
        y = 32
        x = x + mZH : x = x + mZH
        strText = "n     " & Format2(mMessung.Count, "#0") & "   Anzahl der Beobachtungen"
        graph.DrawString(strText, mFont, rBrush, y, x)
        x = x + mZH
        Dim Anzu As Int32
        ' The model starts with 2 unknowns for baselines (K10, K20) and 5 for rails (start
        ' distance plus four Fourier terms). With 21 baseline observations, the redundancy is 19.
        If Not mPrj.Ausgl.Linie.IsSchiene Then
            Anzu = 2
        Else
            Anzu = 5
        End If
        strText = "u     " & Format2(Anzu, "#0") & "   Anzahl der Unbekannten"
        graph.DrawString(strText, mFont, rBrush, y, x)
        x = x + mZH
        strText = "n-u   " & Format2(mMessung.Count - Anzu, "#0") & "   Redundanz"
        graph.DrawString(strText, mFont, rBrush, y, x)
        x = x + mZH : x = x + mZH
        strText = "Berechnungsparameter (Ende):"
        graph.DrawString(strText, mFontStrich, rBrush, WAPPEN_SA_DECK1_MAXH, x)
        y = 32
        x = x + mZH : x = x + mZH
        strText = "n     " & Format2(mMessung.Count, "#0") & "   Anzahl der Beobachtungen"
        graph.DrawString(strText, mFont, rBrush, y, x)
        x = x + mZH
        ' After the test, unknowns are derived as observations minus the adjustment's final
        ' redundancy.
        strText = "u     " & Format2(mMessung.Count - rAusgl.NMinusU, "#0") & "   Anzahl der Unbekannten"
        graph.DrawString(strText, mFont, rBrush, y, x)
        x = x + mZH
        strText = "n-u   " & Format2(rAusgl.NMinusU, "#0") & "   Redundanz"
        graph.DrawString(strText, mFont, rBrush, y, x)
        x = x + mZH : x = x + mZH
        x = x + mZH : x = x + mZH
        strText = "Signifikanztest der Koeffizienten (Signifikanzniveau 95 %)"
        graph.DrawString(strText, mFontStrich, rBrush, WAPPEN_SA_DECK1_MAXH, x)
        x = x + mZH : x = x + mZH
        strText = "Iter.  : Iteration"
        graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
        x = x + mZH
        strText = "Koeff. : Koeffizient"
        graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
        x = x + mZH
        strText = "So     : Standardabweichung der ermittelten Korrektion"
        graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
        x = x + mZH
        strText = "F      : Fraktilwert der F-Verteilung"
        graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
        x = x + mZH
        strText = "T      : Testgröße der Signifikanz"

        graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
        x = x + mZH : x = x + mZH : x = x + mZH
        strText = "Iter.    Koeff.  Korrektion     So         F         T    Ergebnis"

        graph.DrawString(strText, mFont, rBrush, WAPPEN_SA_DECK1_MAXH, x)
        x = x + mZH
        ' The iteration number goes at 25 mm and the coefficient lines at 38 mm.
        yIter = 25 : yKoeff = 38
        For i = 0 To rAusgl.IterResults.Count - 1
            rIt = rAusgl.IterResults(i)
            x = x + mZH
            strIter = (i + 1).ToString
            graph.DrawString(strIter, mFont, rBrush, yIter, x)
            If Not rAusgl.Linie.IsSchiene Then
                rK10 = rIt.K10
                rK20 = rIt.K20
                ' When neither baseline coefficient is significant, the loop stops at that
                ' iteration. Only the closing message is drawn, at the current row.
                If (rK10.StatusN = clsKalKonst.STAT_SIG_OHNE) And (rK20.StatusN = clsKalKonst.STAT_SIG_OHNE) Then
                    NoDiffKoeff = True
                    Exit For ' Es wurden keine signifikanten Koeffizienten ermittelt
                End If
                ' Only coefficients with a positive StatusN get a line. Each line advances one
                ' row, so the iteration number shares a row with its first coefficient, and an
                ' empty row follows before the next iteration.
                If rK10.StatusN > 0 Then
                    strText = KoeffStatToStr(rK10)
                    graph.DrawString(strText, mFont, rBrush, yKoeff, x)
                    x = x + mZH
                End If
                If rK20.StatusN > 0 Then
                    strText = KoeffStatToStr(rK20)
                    graph.DrawString(strText, mFont, rBrush, yKoeff, x)
                    x = x + mZH
                End If
            ElseIf rIt.IsSigVorhanden(1) Then
                ' The rail branch is used only when rIt.IsSigVorhanden(1) is True. Otherwise the
                ' loop ends with the no-significance message.
                If rIt.K11.StatusN > 0 Then
                    strText = KoeffStatToStr(rIt.K11)
                    graph.DrawString(strText, mFont, rBrush, yKoeff, x)
                    x = x + mZH
                End If
                If rIt.K12.StatusN > 0 Then
                    strText = KoeffStatToStr(rIt.K12)
                    graph.DrawString(strText, mFont, rBrush, yKoeff, x)
                    x = x + mZH
                End If
                If rIt.K21.StatusN > 0 Then
                    strText = KoeffStatToStr(rIt.K21)
                    graph.DrawString(strText, mFont, rBrush, yKoeff, x)
                    x = x + mZH
                End If
                If rIt.K22.StatusN > 0 Then
                    strText = KoeffStatToStr(rIt.K22)
                    graph.DrawString(strText, mFont, rBrush, yKoeff, x)
                    x = x + mZH
                End If
            Else
                NoDiffKoeff = True
                Exit For ' Es wurden keine signifikanten Koeffizienten ermittelt
            End If
        Next i
        ' The message is printed in bold at the coefficient column, on the row where the loop
        ' stopped.
        If NoDiffKoeff = True Then
            strText = "Es wurden keine signifikanten Koeffizienten ermittelt"
            graph.DrawString(strText, mFontHead1, rBrush, yKoeff, x)
        End If

    End Sub
    ''' <summary>
    ''' Builds one fixed-width statistics row for a coefficient: name, value, standard deviation, F
    ''' fractile, test value and status text.
    ''' </summary>
    Private Function KoeffStatToStr(ByVal rK As clsKalKonst) As String
        Dim strText As String
        strText = rK.Name
        ' The name is matched exactly to "k20", which is printed in ppm (times 10^6). All others
        ' print in millimetres (times 1000). For example, a WertReel of 0.00000512 gives "5.12
        ' ppm".
        If rK.Name = "k20" Then
            strText = strText & "     " & Format2(rK.WertReel * 1000 * 1000, "##0.00 ppm")
            strText = strText & " " & Format2(rK.Sig * 1000 * 1000, "##0.00   ")
        Else
            strText = strText & "     " & Format2(rK.WertReel * 1000, "##0.00 mm ")
            strText = strText & " " & Format2(rK.Sig * 1000, "##0.00   ")
        End If

        ' Fractile and test value are plain numbers and are not scaled.
        strText = strText & " " & Format2(rK.Fraktilwert, "###0.00")
        strText = strText & " " & Format2(rK.Testgroesse, "#####0.00")
        strText = strText & "   " & rK.StrStatus
        KoeffStatToStr = strText
    End Function

    ''' <summary>
    ''' Draws the result table of per-distance corrections and differences, sorted. In forward/back
    ''' mode the rows come in alternately bold and regular pairs. A page break comes at 220 mm, and
    ''' the legend lists only the markers that occur on this page.
    ''' </summary>
    Private Sub WriteProtResult(ByRef graph As Graphics)
        Dim strText As String
        Dim x As Single, AnzWarn1 As Integer, AnzWarn2 As Integer
        Dim y As Single
        Dim rBrush As Brush = mBrush
        Dim rFont As Font = mFont
        Dim i As Integer
        Dim rStr As clsLANRERIAStrecke
        Dim rStrLast As clsLANRERIAStrecke
        Dim SollStr As Double
        Dim DiffMax As Double
        Dim First As Boolean = True

        y = WAPPEN_SA_DECK1_MAXH : x = WAPPEN_SA_DECK1_MAXH
        Call WriteProtKopf(graph, x)
        x = x + mZH : x = x + mZH : x = x + mZH
        graph.DrawString("Berechnungsergebnisse", mFontStrich, rBrush, y, x)
        x = x + mZH : x = x + mZH

        strText = "                        Korrektionen"
        graph.DrawString(strText, rFont, rBrush, y, x)
        x = x + mZH
        If Not mPrj.Ausgl.Linie.IsSchiene Then
            strText = " Pfeiler "
        Else
            strText = "Messpunkt"
        End If

        If Not mPrj.Ausgl.Linie.IsSchiene Then
            strText = strText & "   S gem     met   zykl   hor      S red      S korr     S soll   Diff    Res"
        Else
            strText = strText & "   S gem     met          hor      S red      S korr     S soll   Diff    Res"
        End If

        graph.DrawString(strText, rFont, rBrush, y, x)
        x = x + mZH : x = x + mZH
        If Not mPrj.Ausgl.Linie.IsSchiene Then
            strText = "von nach     [m]     [mm]   [mm]   [mm]      [m]        [m]        [m]     [mm]   [mm]"
        Else
            strText = "von nach     [m]     [mm]          [mm]      [m]        [m]        [m]     [mm]   [mm]"
        End If
        graph.DrawString(strText, rFont, rBrush, y, x)
        x = x + mZH
        ' The sorted list is built only on the first page of the table. Continuation pages reuse
        ' mMessSort so their rows follow on.
        If mIdxFF = 0 Then
            If mMessung.HinRueck Then
                mMessSort = mMessung.GetSortedListHR
            Else
                mMessSort = mMessung.GetSortedList
            End If
        End If
        ' Row 0 seeds the station comparison, so the first row gets no blank line before it.
        rStrLast = mMessSort.Item(0)
        For i = mIdxFF To mMessSort.Count - 1
            ' In forward/back mode each even index opens a pair and switches the font. Since rFont
            ' starts as mFont, rows 0 and 1 are bold, 2 and 3 regular, and so on. Without that
            ' mode, First stays True for every row.
            If mMessung.HinRueck Then
                If i Mod 2 = 0 Then
                    If rFont Is mFont Then
                        rFont = mFontHead1
                    Else
                        rFont = mFont
                    End If
                    First = True
                Else
                    First = False
                End If
            End If
            ' The break limit is lower than the observation page's 270 mm, leaving space for the
            ' legend drawn below the rows on every page.
            If x > 220 Then
                mIdxFF = i
                mIsFF = True
                Exit For
            End If
            rStr = mMessSort.Item(i)
            ' A station change is checked only on the first row of a pair, and rStrLast is updated
            ' only there, so a pair is never split by a blank line.
            If First Then
                If rStr.IntStand <> rStrLast.IntStand Then
                    x = x + mZH
                End If
            End If
            x = x + mZH
            strText = Format2(rStr.IntStand, " #0") & "  " & Format2(rStr.IntZiel, "#0")
            strText = strText & "  " & Format2(rStr.SRoh, "###0.0000")
            strText = strText & " " & Format2(rStr.DMet * 1000, "##0.00")
            If Not mPrj.Ausgl.Linie.IsSchiene Then
                strText = strText & " " & Format2(rStr.DZykl * 1000, "##0.00")
            Else
                strText = strText & "       "
            End If
            strText = strText & " " & Format2(rStr.DHorz * 1000, "##0.00")
            strText = strText & "  " & Format2(rStr.StreckeHorz, "###0.0000")
            strText = strText & "  " & Format2(rStr.StreckeAusgl, "###0.0000")
            SollStr = rStr.Sollstrecke
            strText = strText & "  " & Format2(SollStr, "###0.0000")
            DiffMax = rStr.SollMinusIst
            strText = strText & " " & Format2(DiffMax * 1000, "###0.0")
            strText = strText & " " & Format2(rStr.ResBeob * 1000, "###0.0")
            ' Marker rule: flag 3 adds " *", flag 2 adds nothing, and any other value adds " !!".
            ' The counters decide which legend lines appear.
            If rStr.KennBeobFehler = 3 Then
                AnzWarn1 += 1
                strText = strText & " *"
            ElseIf rStr.KennBeobFehler <> 2 Then
                AnzWarn2 += 1
                strText = strText & " !!"
            End If
            graph.DrawString(strText, rFont, rBrush, y, x)
            If First Then
                rStrLast = rStr
            End If
        Next
        ' The legend goes back to the left margin, four row heights below the last row.
        y = WAPPEN_SA_DECK1_MAXH
        x = x + mZH : x = x + mZH : x = x + mZH : x = x + mZH
        graph.DrawString("S gem  :  Strecke gemessen", rFont, rBrush, y, x)
        x = x + mZH
        graph.DrawString("met    :  meteorologische Korrektion", rFont, rBrush, y, x)
        If Not mPrj.Ausgl.Linie.IsSchiene Then
            x = x + mZH
            graph.DrawString("zykl   :  Korrektion aufgrund des zyklischen Phasenfehlers", rFont, rBrush, y, x)
        End If
        x = x + mZH
        graph.DrawString("hor    :  Neigungsreduktion", rFont, rBrush, y, x)
        x = x + mZH
        If Not mPrj.Ausgl.Linie.IsSchiene Then
            graph.DrawString("S red  :  S gem korrigiert um met, zykl und hor", rFont, rBrush, y, x)
        Else
            graph.DrawString("S red  :  S gem korrigiert um met und hor", rFont, rBrush, y, x)
        End If
        x = x + mZH
        If Not mPrj.Ausgl.Linie.IsSchiene Then
            graph.DrawString("S korr :  S red korrigiert um K10 und K20", rFont, rBrush, y, x)
        Else
            graph.DrawString("S korr :  S red korrigiert um K11, K12, K21 und K22", rFont, rBrush, y, x)
        End If
        x = x + mZH
        graph.DrawString("S soll :  Strecke bekannt", rFont, rBrush, y, x)
        x = x + mZH
        graph.DrawString("Diff   :  S soll - S red", rFont, rBrush, y, x)
        x = x + mZH
        graph.DrawString("Res    :  Residuum = Restfehler der ausgeglichenen Strecke", rFont, rBrush, y, x)
        ' The counters are local to the page, so a continuation page without markers omits these
        ' legend lines.
        If AnzWarn1 > 0 Then
            x = x + mZH
            graph.DrawString("*      :  Beobachtung vermutlich grob falsch", rFont, rBrush, y, x)
        End If
        If AnzWarn2 > 0 Then
            x = x + mZH
            graph.DrawString("!!     :  Beobachtung nicht auf grobe Fehler untersucht", rFont, rBrush, y, x)
        End If
        ' The shared index is reset once the last row is drawn, so the next table starts from its
        ' first row.
        If Not mIsFF Then mIdxFF = 0
    End Sub
    ''' <summary>
    ''' Writes the result table as text in one piece, with the zykl column present for both
    ''' baselines and rails.
    ''' </summary>
    Public Sub WriteProtToFile(ByVal Filename As String)
        Dim AnzFehlerBeob As Integer
        Dim AnzNichtGepr As Integer
        ' Any runtime error jumps to the label at the end, where the file is closed, so the
        ' method returns without raising it.
        On Error GoTo ErrorHandler
        Dim iFile As Integer
        Dim i As Integer
        Dim strLine As String
        Dim rStr As clsLANRERIAStrecke
        Dim rStrLast As clsLANRERIAStrecke
        Dim SollStr As Double
        Dim ResStr As Double
        Dim DiffMax As Double
        Dim First As Boolean = True

        iFile = FreeFile()

        ' Output mode replaces an existing file.
        FileOpen(iFile, Filename, OpenMode.Output, OpenAccess.Write, OpenShare.Default)

        PrintLine(iFile, "Berechnungsergebnisse")
        PrintLine(iFile, "                        Korrektionen")
        If Not mPrj.Ausgl.Linie.IsSchiene Then
            strLine = " Pfeiler "
        Else
            strLine = "Messpunkt"
        End If
        strLine = strLine & "   S gem     met   zykl   hor      S red      S korr     S soll   Diff    Res"

        PrintLine(iFile, strLine)
        strLine = "von nach     [m]     [mm]   [mm]   [mm]      [m]        [m]        [m]     [mm]   [mm]"
        PrintLine(iFile, strLine)
        ' The sorting rule is the same as on the printed page. A non-zero mIdxFF, left by an
        ' unfinished paged result table, makes the file start at that row with the sorted list
        ' already held.
        If mIdxFF = 0 Then
            If mMessung.HinRueck Then
                mMessSort = mMessung.GetSortedListHR
            Else
                mMessSort = mMessung.GetSortedList
            End If
        End If
        rStrLast = mMessSort.Item(0)
        For i = mIdxFF To mMessSort.Count - 1
            If mMessung.HinRueck Then
                If i Mod 2 = 0 Then
                    First = True
                Else
                    First = False
                End If
            End If
            rStr = mMessSort.Item(i)
            strLine = Format2(rStr.IntStand, " #0") & "  " & Format2(rStr.IntZiel, "#0")
            strLine = strLine & "  " & Format2(rStr.SRoh, "###0.0000")
            strLine = strLine & " " & Format2(rStr.DMet * 1000, "##0.00")
            strLine = strLine & " " & Format2(rStr.DZykl * 1000, "##0.00")
            strLine = strLine & " " & Format2(rStr.DHorz * 1000, "##0.00")
            strLine = strLine & "  " & Format2(rStr.StreckeHorz, "###0.0000")
            strLine = strLine & "  " & Format2(rStr.StreckeAusgl, "###0.0000")
            SollStr = rStr.Sollstrecke
            strLine = strLine & "  " & Format2(SollStr, "###0.0000")
            DiffMax = rStr.SollMinusIst
            strLine = strLine & " " & Format2(DiffMax * 1000, "###0.0")
            ResStr = rStr.ResBeob
            strLine = strLine & " " & Format2(ResStr * 1000, "###0.0")
            ' These counters decide which marker explanations are appended after the legend.
            If rStr.KennBeobFehler = 3 Then
                AnzFehlerBeob = AnzFehlerBeob + 1
                strLine = strLine & " *"
            ElseIf rStr.KennBeobFehler <> 2 Then
                AnzNichtGepr = AnzNichtGepr + 1
                strLine = strLine & " !!"
            End If
            PrintLine(iFile, strLine)
            If First Then
                rStrLast = rStr
            End If
        Next
        PrintLine(iFile, "S gem  :  Strecke gemessen")
        PrintLine(iFile, "met    :  meteorologische Korrektion")
        PrintLine(iFile, "zykl   :  Korrektion aufgrund des zyklischen Phasenfehlers")
        PrintLine(iFile, "hor    :  Neigungsreduktion")
        PrintLine(iFile, "S red  :  S gem korrigiert um met, zykl und hor")
        If Not mPrj.Ausgl.Linie.IsSchiene Then
            PrintLine(iFile, "S korr :  S red korrigiert um K10 und K20")
        Else
            PrintLine(iFile, "S korr :  S red korrigiert um K11, K12, K21 und K22")
        End If
        PrintLine(iFile, "S soll :  Strecke bekannt")
        PrintLine(iFile, "Diff   :  S soll - S red")
        PrintLine(iFile, "Res    :  Residuum = Restfehler der ausgeglichenen Strecke")

        If AnzFehlerBeob > 0 Then
            PrintLine(iFile, "*      :  Beobachtung vermutlich grob falsch")
        End If
        If AnzNichtGepr > 0 Then
            PrintLine(iFile, "!!     :  Beobachtung nicht auf grobe Fehler untersucht")
        End If
' Reached both after normal completion and after any runtime error. The file handle is closed
' either way.
ErrorHandler:
        FileClose(iFile)
    End Sub
    ''' <summary>
    ''' Draws the result summary: observation and unknown counts before and after the significance
    ''' test, the adjusted coefficients with their standard deviations, and the standard deviation
    ''' and largest differences in millimetres.
    ''' </summary>
    Private Sub WriteProtResultZus(ByRef graph As Graphics)
        Dim strText As String
        Dim x As Single, y As Single
        Dim rBrush As Brush = mBrush
        Dim rFont As Font = mFont
        Dim rK As clsKalKonst, rAusgl As clsLANRERIAAusgl, AnzU As Int32
        y = WAPPEN_SA_DECK1_MAXH : x = WAPPEN_SA_DECK1_MAXH
        Call WriteProtKopf(graph, x)
        x = x + mZH : x = x + mZH : x = x + mZH
        rAusgl = mPrj.Ausgl
        strText = "Ergebniszusammenstellung"
        graph.DrawString(strText, mFontStrich, rBrush, WAPPEN_SA_DECK1_MAXH, x)
        x = x + mZH : x = x + mZH : x = x + mZH : x = x + mZH
        strText = "Anzahl der Beobachtungen                        : " & Format2(mMessung.Count, "#0")
        graph.DrawString(strText, mFontHead1, rBrush, y + 12, x)
        x = x + mZH
        ' The same starting unknown counts as on the statistics page: 2 for baselines and 5 for
        ' rails.
        If Not rAusgl.Linie.IsSchiene Then
            AnzU = 2
        Else
            AnzU = 5
        End If
        strText = "Anzahl der Unbekannten vor dem Signifikanztest  :  " & AnzU.ToString
        graph.DrawString(strText, mFontHead1, rBrush, y + 12, x)
        x = x + mZH
        strText = "Redundanz                                       : " & Format2(mMessung.Count - AnzU, "#0")
        graph.DrawString(strText, mFontHead1, rBrush, y + 12, x)
        x = x + mZH
        strText = "Anzahl der Unbekannten nach dem Signifikanztest : " & Format2(mMessung.Count - rAusgl.NMinusU, "#0")
        graph.DrawString(strText, mFontHead1, rBrush, y + 12, x)
        x = x + mZH
        strText = "Redundanz                                       : " & Format2(rAusgl.NMinusU, "#0")
        graph.DrawString(strText, mFontHead1, rBrush, y + 12, x)
        x = x + mZH : x = x + mZH : x = x + mZH : x = x + mZH
        If Not rAusgl.Linie.IsSchiene Then
            strText = "Koeffizienten der Funktion der Additionskorrektion"
        Else
            strText = "Zyklische Korrektion"
        End If
        graph.DrawString(strText, mFont, rBrush, y, x)
        x = x + mZH : x = x + mZH
        If Not rAusgl.Linie.IsSchiene Then
            strText = "Nullpunktkorrektion                    k10  =   "
            rK = rAusgl.K10
            ' A missing or non-significant coefficient prints as 0.0 instead of its estimate.
            If rK IsNot Nothing Then
                If rK.IsSigN Then
                    strText = strText & Format2(rK.Wert * 1000, "##0.0") & " mm  +- " & Format2(rK.Sig * 1000, "#0.0")
                Else
                    strText = strText & "  0.0 mm"
                End If
            Else
                strText = strText & "  0.0 mm"
            End If
            graph.DrawString(strText, mFontHead1, rBrush, y + 12, x)
            x = x + mZH
            strText = "lineare Maßstabskorrektion             k20  =   "
            rK = rAusgl.K20
            If rK IsNot Nothing Then
                If rK.IsSigN Then
                    strText = strText & Format2(rK.Wert * 1000 * 1000, "##0.0") & " ppm +- " & Format2(rK.Sig * 1000 * 1000, "#0.0")
                Else
                    strText = strText & "  0.0 ppm"
                End If
            Else
                strText = strText & "  0.0 ppm"
            End If
            graph.DrawString(strText, mFontHead1, rBrush, y + 12, x)
        Else
            strText = "Strecke zum ersten Zielpunkt"
            graph.DrawString(strText, mFontHead1, rBrush, y + 12, x)
            ' The start distance prints on the same row as its label, 60 mm further right, in
            ' metres with four decimals.
            strText = "k00  =   "
            strText = strText & Format2(rAusgl.AbstandStart, "##0.0000") & " m"
            graph.DrawString(strText, mFontHead1, rBrush, y + 72, x)
            x = x + mZH : x = x + mZH
            strText = "Fourierkoeffizienten"
            graph.DrawString(strText, mFontHead1, rBrush, y + 12, x)

            rK = rAusgl.K11
            strText = "k11  =   "
            ' Each Fourier term prints its value and standard deviation in millimetres when
            ' significant, and otherwise 0.0 mm.
            If rK.IsSigN Then
                strText = strText & Format2(rK.Wert * 1000, "##0.0") & " mm  +- " & Format2(rK.Sig * 1000, "#0.0")
            Else
                strText = strText & "  0.0 mm"
            End If
            graph.DrawString(strText, mFontHead1, rBrush, y + 72, x)
            x = x + mZH
            rK = rAusgl.K12
            strText = "k12  =   "
            If rK.IsSigN Then
                strText = strText & Format2(rK.Wert * 1000, "##0.0") & " mm  +- " & Format2(rK.Sig * 1000, "#0.0")
            Else
                strText = strText & "  0.0 mm"
            End If
            graph.DrawString(strText, mFontHead1, rBrush, y + 72, x)
            x = x + mZH

            rK = rAusgl.K21
            strText = "k21  =   "
            If rK.IsSigN Then
                strText = strText & Format2(rK.Wert * 1000, "##0.0") & " mm  +- " & Format2(rK.Sig * 1000, "#0.0")
            Else
                strText = strText & "  0.0 mm"
            End If
            graph.DrawString(strText, mFontHead1, rBrush, y + 72, x)
            x = x + mZH
            rK = rAusgl.K22
            strText = "k22  =   "
            If rK.IsSigN Then
                strText = strText & Format2(rK.Wert * 1000, "##0.0") & " mm  +- " & Format2(rK.Sig * 1000, "#0.0")
            Else
                strText = strText & "  0.0 mm"
            End If
            graph.DrawString(strText, mFontHead1, rBrush, y + 72, x)
        End If


        x = x + mZH : x = x + mZH

        x = x + mZH
        strText = "Standardabweichung einer Beobachtung"
        graph.DrawString(strText, mFont, rBrush, y, x)
        x = x + mZH : x = x + mZH
        ' Both deviation and maximum values are stored in metres and printed in millimetres with
        ' one decimal.
        strText = "So = " & Format2(rAusgl.S0Beob * 1000, "#0.0") & " mm"
        graph.DrawString(strText, mFontHead1, rBrush, y + 12, x)
        x = x + mZH : x = x + mZH
        x = x + mZH
        strText = "Maximale Differenz zwischen Sollstrecke und korrigierter und reduzierter Strecke"
        graph.DrawString(strText, mFont, rBrush, y, x)
        x = x + mZH : x = x + mZH
        strText = "|DiffMax| = " & Format2(rAusgl.VMax1 * 1000, "#0.0") & " mm"
        graph.DrawString(strText, mFontHead1, rBrush, y + 12, x)
        x = x + mZH : x = x + mZH : x = x + mZH

        If Not mPrj.Ausgl.Linie.IsSchiene Then
            strText = "Maximale Differenz zwischen Sollstrecke und Strecke verbessert um K10 und K20"
        Else
            strText = "Maximale Differenz zwischen Sollstrecke und Strecke verbessert um die Fourierkoeffizienten"
        End If
        graph.DrawString(strText, mFont, rBrush, y, x)
        x = x + mZH : x = x + mZH
        strText = "|ResMax| = " & Format2(rAusgl.MaxRes * 1000, "#0.0") & " mm"
        graph.DrawString(strText, mFontHead1, rBrush, y + 12, x)
    End Sub
    ''' <summary>
    ''' Draws the correction chart: known minus reduced distance, in millimetres, against distance.
    ''' For baselines the fitted straight correction line is added. For rails the points are folded
    ''' into one scale period and the fitted cyclic curve is drawn. A legend follows.
    ''' </summary>
    Private Sub WriteProtGrafikKorr(ByRef graph As Graphics)
        Dim pen1 As Pen, pen4 As Pen
        Dim strFormat As StringFormat
        Dim Korr As Double, kcalZykl As Double
        Dim KorrStart As Single, KorrEnde As Single
        Dim NullLinieX As Double
        Dim pen3 As Pen, pen6 As Pen
        Dim g As GraphicsState
        Dim I As Integer
        Dim Schritt As Double, Abst As Double
        Dim yOben As Single, FakY As Single, xFaktor As Single, yFaktor As Single
        Dim distance As Double, Laenge As Double, ymax As Double, messP As Double, ymin As Double
        Dim rBrush As Brush, rBrushBlack As Brush, rBrushRed As Brush
        Dim pen2 As Pen
        Dim rFontLeg As Font
        Dim Penx As Pen
        Dim rStr As clsLANRERIAStrecke
        Dim sizF As SizeF
        Dim SubFirst As Double
        Dim str As String
        Dim x As Single, xpos As Single, x2pos As Single, yMitte As Single, y3 As Single
        Dim Zaehler As Double
        Dim Intervall As Single, y As Single, y0muster As Single, ypos As Single, xpos2 As Single, x3 As Single
        Dim X4 As Single, Y4 As Single
        Dim xAchse As Double
        Dim anz1 As Integer
        ' Any exception ends drawing silently, and the page keeps whatever was drawn up to that
        ' point.
        Try
            pen1 = New Pen(Color.Black, 0.2)
            pen2 = New Pen(Color.Red, 0.2)
            pen3 = New Pen(Color.LightGray, 0.2)
            pen4 = New Pen(Color.Brown, 0.2)
            pen6 = New Pen(Color.DarkGreen, 0.2)
            strFormat = New StringFormat
            ' Horizontal grid spacing in metres. Baselines use 100 m. For rails it depends on
            ' DblLo: 0.1 up to 1, 0.2 below 2, 0.5 from 2 to 3, and 1 above 3.
            If Not (mPrj.Ausgl.Linie.IsSchiene) Then
                Intervall = 100
            ElseIf mPrj.DblLo > 1 Then
                If mPrj.DblLo < 2 Then
                    Intervall = 0.2
                ElseIf mPrj.DblLo > 3 Then
                    Intervall = 1
                Else
                    Intervall = 0.5
                End If
            Else
                Intervall = 0.1
            End If

            Penx = pen1
            x = WAPPEN_SA_DECK1_MAXH
            y = WAPPEN_SA_DECK1_MAXH
            rFontLeg = mFontLeg
            rBrush = mBrush
            rBrushRed = Brushes.Red
            rBrushBlack = Brushes.Black
            ' The heading's last row comes back in y here. In this method x is the horizontal
            ' coordinate.
            Call WriteProtKopf(graph, y)

            y = y + mZH
            y = y + mZH
            y = y + mZH
            If Not mPrj.Ausgl.Linie.IsSchiene Then
                graph.DrawString("Graphische Darstellung der Nullpunkt- und Maßstabskorrektion", mFontStrich, rBrush, x, y)
            Else
                graph.DrawString("Graphische Darstellung des zyklischen Phasenfehlers", mFontStrich, rBrush, x, y)
            End If
            ' Ermittlung der y-Längen für die Korrekturwerte Achsbeschriftung
            mPrj.Ausgl.GetMinMaxDiff(ymin, ymax)

            ' yOben and FakY are the axis extents above and below zero, in millimetres, each
            ' padded by 0.25 mm. For example, ymax 0.0021 m and ymin -0.0013 m give 2.35 and 1.55.
            If ymax >= 0 Then
                yOben = CSng(Math.Abs(ymax * 1000) + 0.25)
            Else
                yOben = 0.25
            End If
            If ymin >= 0 Then
                FakY = 0.25
            Else
                FakY = CSng(Math.Abs(ymin * 1000) + 0.25)
            End If

            ' The horizontal axis spans the scale length for rails and the longest mean measured
            ' distance for baselines.
            If mEichlinie.IsSchiene Then
                Laenge = mPrj.Ausgl.Lo
            Else
                Laenge = mMessung.MaxMessMittel
            End If
            ' The vertical axis always spans 100 mm and the horizontal axis 150 mm. With the
            ' example extents, 3.9 mm of correction map to 100 mm, so xFaktor is about 25.64 page
            ' millimetres per correction millimetre.
            distance = yOben + FakY
            xFaktor = CSng(100 / distance)
            yFaktor = CSng(150 / Laenge)
            ' The top of the axis is fixed at 70 mm, so the zero line lies yOben * xFaktor below
            ' it. In the example that is about 130.3 mm, and the axis ends at 170 mm.
            x2pos = 70 + yOben * xFaktor ' Wegen der Beschriftung der Achse

            ypos = 35
            y0muster = CSng(ypos + Laenge * yFaktor)

            ' The zero line runs from 35 to 185 mm horizontally, with vertical axis segments going
            ' up and down from its left end.
            graph.DrawLine(Penx, ypos, x2pos, y0muster, x2pos) 'LängsNullLinie
            graph.DrawLine(Penx, ypos, x2pos, ypos, x2pos - yOben * xFaktor) 'y oben
            graph.DrawLine(Penx, ypos, x2pos, ypos, x2pos + FakY * xFaktor) 'y unten

            xpos = x2pos
            Zaehler = 0
            str = Zaehler.ToString
            sizF = graph.MeasureString(str, rFontLeg)
            y0muster = ypos - sizF.Width
            graph.DrawString(str, rFontLeg, rBrush, y0muster, xpos - sizF.Height / 2)
            ' Positive tick labels are placed every whole millimetre, right-aligned to the left of
            ' the axis, each with a light grey grid line across the plot, until the next tick
            ' would pass the top.
            Do
                Zaehler = Zaehler + 1
                xpos = CSng(x2pos - Zaehler * xFaktor)
                If xpos < x2pos - yOben * xFaktor Then Exit Do
                str = Zaehler.ToString
                sizF = graph.MeasureString(str, rFontLeg)
                y0muster = ypos - sizF.Width
                graph.DrawString(str, rFontLeg, rBrush, y0muster, xpos - sizF.Height / 2)
                y0muster = CSng(ypos + Laenge * yFaktor)
                graph.DrawLine(pen3, ypos, xpos, y0muster, xpos)
            Loop

            xpos = x2pos
            Zaehler = 0
            ' Negative ticks are treated the same way below zero and are labelled with a leading
            ' minus.
            Do
                Zaehler = Zaehler + 1
                xpos = CSng(x2pos + Zaehler * xFaktor)
                If xpos > x2pos + FakY * xFaktor Then Exit Do
                str = "-" & Zaehler.ToString
                sizF = graph.MeasureString(str, rFontLeg)
                y0muster = ypos - sizF.Width
                graph.DrawString(str, rFontLeg, rBrush, y0muster, xpos - sizF.Height / 2)
                y0muster = CSng(ypos + Laenge * yFaktor)
                graph.DrawLine(pen3, ypos, xpos, y0muster, xpos)
            Loop

            If Not (mPrj.Ausgl.Linie.IsSchiene) Then
                str = "Strecke [m]"
            Else
                str = "Feinmaßstab [m]"
            End If
            sizF = graph.MeasureString(str, mFontLegF)
            ' The axis title is centred under the plot, 7 mm below the bottom end of the vertical
            ' axis.
            y0muster = CSng(ypos + Laenge / 2 * yFaktor - sizF.Width / 2)
            xpos = x2pos + FakY * xFaktor + 7
            graph.DrawString(str, mFontLegF, rBrush, y0muster, xpos)
            ' Berechnung Breitengradeinteilung
            y0muster = ypos
            xAchse = 0
            ' Vertical grid lines and their labels are drawn every Intervall metres until past the
            ' axis length. A 600 m baseline gets lines at 100, 200 and so on, 25 mm apart.
            Do
                xAchse = xAchse + Intervall
                y0muster = CSng(ypos + xAchse * yFaktor)
                If y0muster > ypos + Laenge * yFaktor Then Exit Do
                'grau
                graph.DrawLine(pen3, y0muster, x2pos - yOben * xFaktor, y0muster, x2pos + FakY * xFaktor)
                str = Format2(xAchse, "#0.0")
                sizF = graph.MeasureString(str, rFontLeg)
                graph.DrawString(str, rFontLeg, rBrush, y0muster - sizF.Width / 2, x2pos + FakY * xFaktor)
            Loop

            ' The rotated axis label is wrapped in Save and Restore, so the translation and the
            ' 270-degree rotation do not affect later drawing. Its centre, x2pos minus (yOben -
            ' FakY)/2 * xFaktor, is the axis midpoint at 120 mm.
            g = graph.Save()
            xpos2 = ypos - 12
            yMitte = x2pos - (yOben - FakY) / 2 * xFaktor
            graph.TranslateTransform(xpos2, yMitte)
            graph.RotateTransform(270)
            str = "S soll - S red [mm]"
            sizF = graph.MeasureString(str, mFontLegF)
            graph.DrawString(str, mFontLegF, rBrush, -sizF.Width / 2, 0, strFormat)
            graph.Restore(g)

            ' Nullpunkt- und Maßstabskorrektion K10, K20
            If Not (mPrj.Ausgl.Linie.IsSchiene) Then
                ' The correction line is K10 plus K20 times distance, in millimetres. For example,
                ' 1.2 mm with 3 ppm over 600 m ends at 1.2 + 1.8 = 3.0 mm.
                KorrStart = CSng(mPrj.Ausgl.K10.WertReel * 1000)
                KorrEnde = CSng(KorrStart + mPrj.Ausgl.K20.WertReel * 1000 * Laenge)
                y0muster = CSng(ypos + Laenge * yFaktor)
                graph.DrawLine(pen2, ypos, x2pos - KorrStart * xFaktor, y0muster, x2pos - KorrEnde * xFaktor)
            End If

            rStr = mPrj.Messung.Item(0)

            ' Rail positions are folded into the scale period that contains the start distance. An
            ' AbstandStart of 2.35 with Lo 1.0 gives anz1 2 and SubFirst 2.0.
            If mPrj.Ausgl.Linie.IsSchiene Then
                anz1 = CInt(Math.Floor(mPrj.Ausgl.AbstandStart / mPrj.Ausgl.Lo))
                SubFirst = anz1 * mPrj.Ausgl.Lo
            End If

            For I = 0 To mPrj.Messung.Count - 1
                rStr = mPrj.Messung.Item(I)
                If Not (mPrj.Ausgl.Linie.IsSchiene) Then
                    Abst = rStr.MessMittel
                Else
                    messP = rStr.MessMittel
                    ' With SubFirst 2.0 and Lo 1.0, a mean of 2.6 maps to 0.6, a mean of 1.8 maps
                    ' to 2 + 1 - 1.8 = 1.2, and a mean of 3.4 maps to 0.4.
                    If messP < SubFirst Then
                        Abst = SubFirst + mPrj.Ausgl.Lo - rStr.MessMittel
                    ElseIf messP > (SubFirst + mPrj.Ausgl.Lo) Then
                        Abst = messP - (SubFirst + mPrj.Ausgl.Lo)
                    Else
                        Abst = rStr.MessMittel - SubFirst
                    End If
                End If
                ' Points plot the known-minus-measured difference in millimetres as 0.6 mm
                ' squares, labelled with station and target 0.6 mm to the right.
                Korr = rStr.SollMinusIst * 1000 ' Korrektion, da bekannt - Externer Bezug
                x3 = CSng(ypos + Abst * yFaktor)
                y3 = CSng(x2pos - Korr * xFaktor)
                DrawRecht(graph, x3, y3, RADIUSP, rBrush, Penx)
                ' Beschriftung zu den Punkten im Grafikbild
                graph.DrawString(rStr.Stand & "-" & rStr.Ziel, mFontPunkt, rBrush, x3 + 0.6, y3, strFormat)
            Next
            ' The cyclic curve is a polyline of steps of DblLo/100 from 0, sampled through
            ' GetKalZykl. It stops once the next position exceeds the adjusted Lo.
            If mPrj.Ausgl.Linie.IsSchiene Then
                xAchse = 0
                Schritt = mPrj.DblLo / 100
                kcalZykl = mPrj.Ausgl.GetKalZykl(xAchse)
                Korr = kcalZykl * 1000

                NullLinieX = xAchse
                x3 = CSng(ypos + NullLinieX * yFaktor)
                y3 = CSng(x2pos - Korr * xFaktor)
                xAchse = xAchse + Schritt
                kcalZykl = mPrj.Ausgl.GetKalZykl(xAchse)
                Korr = kcalZykl * 1000

                NullLinieX = xAchse
                X4 = CSng(ypos + NullLinieX * yFaktor)
                Y4 = CSng(x2pos - Korr * xFaktor)
                Do
                    graph.DrawLine(pen2, x3, y3, X4, Y4)
                    x3 = X4 : y3 = Y4
                    xAchse = xAchse + Schritt
                    kcalZykl = mPrj.Ausgl.GetKalZykl(xAchse)
                    Korr = kcalZykl * 1000

                    NullLinieX = xAchse
                    If NullLinieX > mPrj.Ausgl.Lo Then
                        Exit Do
                    End If
                    X4 = CSng(ypos + NullLinieX * yFaktor)
                    Y4 = CSng(x2pos - Korr * xFaktor)
                Loop

            End If

            ' ERLÄUTERUNG AUSGABE
            y = 240 : x = 35
            ' The legend block at (35, 240) uses 20 and 40 mm offsets to show samples of the
            ' correction line, the zero axis, a measurement square and the coloured residual and
            ' difference strokes with their labels.
            graph.DrawString("Erläuterung:", mFontPunkt, rBrushBlack, x, y, strFormat)
            y = y + 10
            X4 = x + WAPPEN_SA_DECK1_MAXB
            Y4 = y + 10
            graph.DrawLine(pen2, x, y, X4, Y4)
            graph.DrawString("Korrektion", mFontPunkt, rBrushRed, x + WAPPEN_SA_DECK1_MAXH + 1, y + 5 - 2, strFormat)
            Y4 = y + 25
            graph.DrawLine(pen4, x + WAPPEN_SA_DECK1_MAXH, y + 5, x + WAPPEN_SA_DECK1_MAXH, y + 15)
            graph.DrawLine(pen6, x + WAPPEN_SA_DECK1_MAXH, y + 15, x + WAPPEN_SA_DECK1_MAXH, Y4)
            graph.DrawLine(pen1, x, Y4, X4, Y4)
            graph.DrawString("Nullachse", mFontPunkt, rBrushBlack, x + WAPPEN_SA_DECK1_MAXB + 1, Y4 - 1, strFormat)

            DrawRecht(graph, x + WAPPEN_SA_DECK1_MAXH, y + 15, RADIUSP, rBrush, Penx)

            graph.DrawString("Messung", mFontPunkt, rBrushBlack, x + WAPPEN_SA_DECK1_MAXH + 1, y + 15 - 1, strFormat)
            str = "Residuum"
            rBrush = Brushes.Brown
            sizF = graph.MeasureString(str, mFontPunkt)
            graph.DrawString(str, mFontPunkt, rBrush, x + WAPPEN_SA_DECK1_MAXH - sizF.Width, y + 8, strFormat)
            str = "s soll - s red"
            rBrush = Brushes.Green
            sizF = graph.MeasureString(str, mFontPunkt)
            graph.DrawString(str, mFontPunkt, rBrush, x + WAPPEN_SA_DECK1_MAXH - sizF.Width, y + 19, strFormat)


        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' Draws the residual chart: each measurement's residual in millimetres against its mean
    ''' distance, on the same 150 by 100 mm axes as the correction chart, without a fitted line or
    ''' legend.
    ''' </summary>
    Private Sub WriteProtGrafikResiduen(ByRef graph As Graphics)
        Dim pen1 As Pen, pen4 As Pen
        Dim strFormat As StringFormat
        Dim Res As Double
        Dim pen3 As Pen, pen6 As Pen
        Dim g As GraphicsState
        Dim I As Integer
        Dim Abst As Double
        Dim yOben As Single, FakY As Single, xFaktor As Single, yFaktor As Single
        Dim distance As Double, Laenge As Double, ymax As Double, ymin As Double
        Dim rBrush As Brush, rBrushBlack As Brush, rBrushRed As Brush
        Dim pen2 As Pen
        Dim rFontLeg As Font
        Dim Penx As Pen
        Dim rStr As clsLANRERIAStrecke
        Dim sizF As SizeF
        Dim str As String
        Dim y As Single, xpos As Single, x2pos As Single, yMitte As Single
        Dim Zaehler As Double
        Dim x As Single, Intervall As Single, y0muster As Single, ypos As Single, xpos2 As Single
        Dim xAchse As Double
        Try
            pen1 = New Pen(Color.Black, 0.2)
            pen2 = New Pen(Color.Red, 0.2)
            pen3 = New Pen(Color.LightGray, 0.2)
            pen4 = New Pen(Color.Brown, 0.2)
            pen6 = New Pen(Color.DarkGreen, 0.2)
            strFormat = New StringFormat

            ' A fixed 100 m grid spacing, since distances are always on the baseline scale here.
            Intervall = 100

            Penx = pen1
            x = WAPPEN_SA_DECK1_MAXH
            y = WAPPEN_SA_DECK1_MAXH
            rFontLeg = mFontLeg
            rBrush = mBrush
            rBrushRed = Brushes.Red
            rBrushBlack = Brushes.Black
            Call WriteProtKopf(graph, y)

            y = y + mZH
            y = y + mZH
            y = y + mZH
            graph.DrawString("Graphische Darstellung der Residuen", mFontStrich, rBrush, x, y)

            ' Ermittlung der y-Längen für die Korrekturwerte Achsbeschriftung
            mPrj.Ausgl.GetMinMaxRes(ymin, ymax)

            ' The axis extents come from the smallest and largest residual, padded by 0.25 mm
            ' exactly as in the correction chart.
            If ymax >= 0 Then
                yOben = CSng(Math.Abs(ymax * 1000) + 0.25)
            Else
                yOben = 0.25
            End If
            If ymin >= 0 Then
                FakY = 0.25
            Else
                FakY = CSng(Math.Abs(ymin * 1000) + 0.25)
            End If

            ' The horizontal span is the longest mean measured distance, mapped to 150 mm.
            Laenge = mMessung.MaxMessMittel
            distance = yOben + FakY
            xFaktor = CSng(100 / distance)
            yFaktor = CSng(150 / Laenge)
            ' The top of the axis is again fixed at 70 mm, with zero lying yOben * xFaktor lower.
            x2pos = 70 + yOben * xFaktor ' Wegen der Beschriftung der Achse
            ypos = 35
            y0muster = CSng(ypos + Laenge * yFaktor)

            graph.DrawLine(Penx, ypos, x2pos, y0muster, x2pos) 'LängsNullLinie
            graph.DrawLine(Penx, ypos, x2pos, ypos, x2pos - yOben * xFaktor) 'y oben
            graph.DrawLine(Penx, ypos, x2pos, ypos, x2pos + FakY * xFaktor) 'y unten

            xpos = x2pos
            Zaehler = 0
            str = Zaehler.ToString
            sizF = graph.MeasureString(str, rFontLeg)
            y0muster = ypos - sizF.Width
            graph.DrawString(str, rFontLeg, rBrush, y0muster, xpos - sizF.Height / 2)
            Do
                Zaehler = Zaehler + 1
                xpos = CSng(x2pos - Zaehler * xFaktor)
                If xpos < x2pos - yOben * xFaktor Then Exit Do
                str = Zaehler.ToString
                sizF = graph.MeasureString(str, rFontLeg)
                y0muster = ypos - sizF.Width
                graph.DrawString(str, rFontLeg, rBrush, y0muster, xpos - sizF.Height / 2)
                y0muster = CSng(ypos + Laenge * yFaktor)
                graph.DrawLine(pen3, ypos, xpos, y0muster, xpos)
            Loop

            xpos = x2pos
            Zaehler = 0
            Do
                Zaehler = Zaehler + 1
                xpos = CSng(x2pos + Zaehler * xFaktor)
                If xpos > x2pos + FakY * xFaktor Then Exit Do
                str = "-" & Zaehler.ToString
                sizF = graph.MeasureString(str, rFontLeg)
                y0muster = ypos - sizF.Width
                graph.DrawString(str, rFontLeg, rBrush, y0muster, xpos - sizF.Height / 2)
                y0muster = CSng(ypos + Laenge * yFaktor)
                graph.DrawLine(pen3, ypos, xpos, y0muster, xpos)
            Loop

            str = "Strecke [m]"
            sizF = graph.MeasureString(str, mFontLegF)
            y0muster = CSng(ypos + Laenge / 2 * yFaktor - sizF.Width / 2)
            xpos = x2pos + FakY * xFaktor + 7
            graph.DrawString(str, mFontLegF, rBrush, y0muster, xpos)
            ' Berechnung Breitengradeinteilung
            y0muster = ypos
            xAchse = 0
            Do
                xAchse = xAchse + Intervall
                y0muster = CSng(ypos + xAchse * yFaktor)
                If y0muster > ypos + Laenge * yFaktor Then Exit Do
                'grau
                graph.DrawLine(pen3, y0muster, x2pos - yOben * xFaktor, y0muster, x2pos + FakY * xFaktor)
                str = Format2(xAchse, "#0.0")
                sizF = graph.MeasureString(str, rFontLeg)
                graph.DrawString(str, rFontLeg, rBrush, y0muster - sizF.Width / 2, x2pos + FakY * xFaktor)
            Loop

            g = graph.Save()
            xpos2 = ypos - 12
            yMitte = x2pos - (yOben - FakY) / 2 * xFaktor
            graph.TranslateTransform(xpos2, yMitte)
            graph.RotateTransform(270)

            str = "Residue [mm]"

            sizF = graph.MeasureString(str, mFontLegF)
            graph.DrawString(str, mFontLegF, rBrush, -sizF.Width / 2, 0, strFormat)
            graph.Restore(g)

            rStr = mPrj.Messung.Item(0)

            ' Each point sits at the measurement's mean distance. Its height is the residual times
            ' 1000, scaled by xFaktor.
            For I = 0 To mPrj.Messung.Count - 1
                rStr = mPrj.Messung.Item(I)
                Abst = rStr.MessMittel

                Res = rStr.ResBeob * 1000
                x = CSng(ypos + Abst * yFaktor)
                y = CSng(x2pos - Res * xFaktor)
                DrawRecht(graph, x, y, RADIUSP, rBrush, Penx)
                ' Beschriftung zu den Punkten im Grafikbild
                graph.DrawString(rStr.Stand & "-" & rStr.Ziel, mFontPunkt, rBrush, x + 0.6, y, strFormat)
            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Draws the baseline diagram at 250 mm: a 150 mm line with one circle per point, filled when
    ''' the point was measured. Rails show one filled circle per target relative to the first
    ''' target. A legend row follows.
    ''' </summary>
    Private Sub WriteProtEichlinie(ByRef graph As Graphics)
        Dim pen1 As Pen = New Pen(Color.Black, 0.2)
        Dim y As Single, x As Single
        Dim dr As Single
        Dim i As Integer
        Dim rBrush As Brush
        Dim rFont As Font
        Dim Faktor As Single
        Dim gesLaenge As Single
        Dim UsedPfeiler As Collections.SortedList
        Dim rpen As Pen
        Dim PfeilerUsed As Int32

        y = WAPPEN_SA_DECK1_MAXH
        x = 250

        rFont = mFont
        rBrush = mBrush
        rpen = pen1
        UsedPfeiler = mPrj.Messung.GetPfeilerUsed()
        ' For rails, the longest mean distance minus the adjusted start distance is used as the
        ' span. Baselines use their longest known distance.
        gesLaenge = CSng(mPrj.Messung.MaxMessMittel)
        If mEichlinie.IsSchiene Then
            gesLaenge = CSng(gesLaenge - mPrj.Ausgl.AbstandStart)
        Else
            gesLaenge = CSng(mEichlinie.GetLongestStrecke)
        End If
        ' Scales the span to 150 mm. A 600 m baseline gives 0.25 mm per metre.
        Faktor = 150 / gesLaenge
        graph.DrawLine(rpen, y, x, CSng(y + gesLaenge * Faktor), x)
        dr = 0
        ' Point 1 sits at the left end, and each further point at its known distance from point 1,
        ' labelled 2 mm left of centre and 4 mm below the line.
        If Not (mEichlinie.IsSchiene) Then
            graph.DrawString("1", rFont, rBrush, y, x + 4)
            ' The pillar number is looked up by key. A number without an entry yields Nothing,
            ' which converts to 0 and draws a hollow white circle.
            PfeilerUsed = CType(UsedPfeiler(1), Integer)
            DrawSignatur(graph, y, x, rBrush, rpen, PfeilerUsed)
            For i = 0 To mEichlinie.Strecken.Count - 1
                dr = CSng(mEichlinie.GetSollStreckeToFirst(i + 1))
                dr = dr * Faktor
                graph.DrawString((i + 2).ToString, rFont, rBrush, CSng(y + dr - 2), x + 4)
                PfeilerUsed = CType(UsedPfeiler(i + 2), Integer)
                DrawSignatur(graph, CSng(y + dr), x, rBrush, rpen, PfeilerUsed)
            Next i
        Else
            Dim rStr As clsLANRERIAStrecke
            rStr = mMessung.Item(0)
            Dim ZielP As Int32
            ' Positions are taken relative to the first measurement's target, so that target sits
            ' at the left end.
            ZielP = rStr.IntZiel
            Dim SollAnf As Double
            SollAnf = CDbl(mEichlinie.GetSollStreckeToFirst(ZielP))
            For i = 0 To mPrj.Messung.Count - 1
                rStr = mPrj.Messung.Item(i)
                dr = CSng(mEichlinie.GetSollStreckeToFirst(rStr.IntZiel) - SollAnf)
                dr = dr * Faktor
                ZielP = rStr.IntZiel
                graph.DrawString(ZielP.ToString, rFont, rBrush, CSng(y + dr - 2), x + 4)
                ' -1 is non-zero, so every rail target is drawn filled.
                PfeilerUsed = -1
                DrawSignatur(graph, CSng(y + dr), x, rBrush, rpen, PfeilerUsed)

            Next
        End If
        ' The legend goes 20 mm below the diagram. The hollow sample is shown only for baselines,
        ' 50 mm further right.
        x = x + WAPPEN_SA_DECK1_MAXH
        y = WAPPEN_SA_DECK1_MAXH
        DrawSignatur(graph, y, x, rBrush, rpen, 1)
        graph.DrawString("= angemessen", rFont, rBrush, y + 7, x - 2)
        If Not (mEichlinie.IsSchiene) Then
            y = WAPPEN_SA_DECK1_MAXH + 50
            DrawSignatur(graph, y, x, rBrush, rpen, 0)
            graph.DrawString("= nicht angemessen", rFont, rBrush, y + 7, x - 2)
        End If
    End Sub
    ''' <summary>
    ''' Draws a 2 mm circle centred on horizontal y1 and vertical x1. It is filled with pBrush when
    ''' PfeilerUsed is non-zero and with white otherwise, and it is always outlined with pPen.
    ''' </summary>
    Friend Sub DrawSignatur(ByRef graph As Graphics, ByVal y1 As Single, ByVal x1 As Single, ByRef pBrush As Brush, ByRef pPen As Pen, ByVal PfeilerUsed As Integer)
        Dim rect As RectangleF
        rect.X = y1 - 1
        rect.Y = x1 - 1
        rect.Width = 2
        rect.Height = 2
        If PfeilerUsed <> 0 Then
            graph.FillEllipse(pBrush, rect)
        Else
            graph.FillEllipse(Brushes.White, rect)
        End If
        graph.DrawEllipse(pPen, rect)
    End Sub
    ''' <summary>
    ''' Draws a filled and outlined circle of the given radius centred on horizontal y1 and vertical
    ''' x1.
    ''' </summary>
    Friend Sub DrawPunkt(ByRef graph As Graphics, ByVal y1 As Single, ByVal x1 As Single, ByVal radius As Single, ByRef pBrush As Brush, ByRef pPen As Pen)
        Dim rect As RectangleF
        rect.X = y1 - radius
        rect.Y = x1 - radius
        rect.Width = 2 * radius
        rect.Height = 2 * radius
        graph.FillEllipse(pBrush, rect)
        graph.DrawEllipse(pPen, rect)
    End Sub
    ''' <summary>
    ''' Draws a filled and outlined square of side 2 * radius centred on horizontal y1 and vertical
    ''' x1. RADIUSP gives a 0.6 mm square.
    ''' </summary>
    Friend Sub DrawRecht(ByRef graph As Graphics, ByVal y1 As Single, ByVal x1 As Single, ByVal radius As Single, ByRef pBrush As Brush, ByRef pPen As Pen)
        Dim rect As RectangleF
        rect.X = y1 - radius
        rect.Y = x1 - radius
        rect.Width = 2 * radius
        rect.Height = 2 * radius
        graph.FillRectangle(pBrush, rect)
        graph.DrawRectangle(pPen, rect.X, rect.Y, rect.Width, rect.Height)
    End Sub
    ''' <summary>
    ''' Builds the shared fonts and defaults. The tabular pages use a fixed-width face so that
    ''' space-padded columns line up.
    ''' </summary>
    Public Sub New()
        ' Sizes are in points converted to millimetres through PT_MM. For example, 9 pt comes to
        ' about 3.18 mm.
        mFontDeckHead2 = New Font("Arial", 16 * PT_MM, FontStyle.Bold, GraphicsUnit.World)
        mFontDeckHead0 = New Font("Arial", 12 * PT_MM, FontStyle.Bold, GraphicsUnit.World)
        mFontDeckHeadSA = New Font("Arial", 9 * PT_MM, FontStyle.Bold, GraphicsUnit.World)
        mFont = New Font("Courier New", 9 * PT_MM, FontStyle.Regular, GraphicsUnit.World)
        mFontHead2 = New Font("Courier New", 16 * PT_MM, FontStyle.Bold, GraphicsUnit.World)
        mFontHead0 = New Font("Courier New", 12 * PT_MM, FontStyle.Bold, GraphicsUnit.World)
        mFontHead1 = New Font("Courier New", 9 * PT_MM, FontStyle.Bold, GraphicsUnit.World)
        mFontStrich = New Font("Courier New", 9 * PT_MM, FontStyle.Underline, GraphicsUnit.World)
        mFontLeg = New Font("Courier New", 8 * PT_MM, FontStyle.Regular, GraphicsUnit.World)
        mFontLegF = New Font("Courier New", 8 * PT_MM, FontStyle.Bold, GraphicsUnit.World)
        mFontPunkt = New Font("Courier New", 6 * PT_MM, FontStyle.Regular, GraphicsUnit.World)
        mImgWappenDeck1 = Nothing
        mImgWappenDeck2 = Nothing
        mImgWappenZert = Nothing

        ' The shared brush and pen come from the system's Brushes and Pens, so the class never
        ' disposes them.
        mBrush = Brushes.Black
        mPen = Pens.Black
        ' The field is set directly, bypassing the property, so the working status stays 0.
        ' Protmodus must be assigned before WriteProtokoll, or the first page is the error page.
        mProtmodus = PROT_STANDARD
    End Sub

    ''' <summary>
    ''' Draws the institution name and department centred at the top in the large bold heading font.
    ''' </summary>
    Public Sub WriteTestPDF(ByRef graph As Graphics)
        Dim pen1 As Pen = New Pen(Color.Black, 0.2)
        Dim rBrush As Brush = mBrush
        Dim rFont As Font = mFontHead2
        Dim sizF As SizeF
        Dim strText As String
        Dim y As Single, xpos As Single
        Dim x As Single = 107

        y = WAPPEN_SA_DECK2_MAXH
        strText = mPrj.OptPrg.InstName
        sizF = graph.MeasureString(strText, rFont)
        xpos = x - sizF.Width / 2
        graph.DrawString(strText, rFont, rBrush, xpos, y)
        ' The two-line gap uses mZH, which is measured by WriteProtokoll, so that call must come
        ' first.
        y = y + mZH : y = y + mZH
        strText = mPrj.OptPrg.InstFb
        sizF = graph.MeasureString(strText, rFont)
        xpos = x - sizF.Width / 2
        graph.DrawString(strText, rFont, rBrush, xpos, y)

    End Sub
End Class
