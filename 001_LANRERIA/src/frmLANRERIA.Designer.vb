<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLANRERIA
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenWork As System.Windows.Forms.MenuItem
    Friend WithEvents MenMessdaten As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenFrage As System.Windows.Forms.MenuItem
    Friend WithEvents MenPrjSave As System.Windows.Forms.MenuItem
    Friend WithEvents MenPrjClose As System.Windows.Forms.MenuItem
    Friend WithEvents MenPrjOpen As System.Windows.Forms.MenuItem
    Friend WithEvents FileDiaOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FileDiaSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenGrundeinstellungen As System.Windows.Forms.MenuItem
    Friend WithEvents MenExtras As System.Windows.Forms.MenuItem
    Friend WithEvents MenPrjNeu As System.Windows.Forms.MenuItem
    Friend WithEvents MenPrjSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents MenHilfe As System.Windows.Forms.MenuItem
    Friend WithEvents MenPrgInfo As System.Windows.Forms.MenuItem
    Friend WithEvents MenPrj As System.Windows.Forms.MenuItem
    Friend WithEvents ImgLst As System.Windows.Forms.ImageList
    Friend WithEvents TB As System.Windows.Forms.ToolBar
    Friend WithEvents TbOpen As System.Windows.Forms.ToolBarButton
    Friend WithEvents TbHelp As System.Windows.Forms.ToolBarButton
    Friend WithEvents TbExit As System.Windows.Forms.ToolBarButton
    Friend WithEvents TbNew As System.Windows.Forms.ToolBarButton
    Friend WithEvents TbLinien As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenLinien As System.Windows.Forms.MenuItem
    Friend WithEvents MenViewPrj As System.Windows.Forms.MenuItem
    Friend WithEvents MenView As System.Windows.Forms.MenuItem
    Friend WithEvents TbSave As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenCloseAllPrj As System.Windows.Forms.MenuItem
    Friend WithEvents PrintDia As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPrevDia As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents MenChoosePrj As System.Windows.Forms.MenuItem
    Friend WithEvents MenVersion As System.Windows.Forms.MenuItem
    Friend WithEvents MenDeleteRecentFiles As System.Windows.Forms.MenuItem
    Friend WithEvents MenAuswertung As System.Windows.Forms.MenuItem
    Friend WithEvents MenProtokoll As System.Windows.Forms.MenuItem
    Friend WithEvents MenProtokollPDF As System.Windows.Forms.MenuItem
    Friend WithEvents MenCompERI As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLANRERIA))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenPrj = New System.Windows.Forms.MenuItem()
        Me.MenChoosePrj = New System.Windows.Forms.MenuItem()
        Me.MenPrjNeu = New System.Windows.Forms.MenuItem()
        Me.MenPrjOpen = New System.Windows.Forms.MenuItem()
        Me.MenPrjSave = New System.Windows.Forms.MenuItem()
        Me.MenPrjSaveAs = New System.Windows.Forms.MenuItem()
        Me.MenPrjClose = New System.Windows.Forms.MenuItem()
        Me.MenCloseAllPrj = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenWork = New System.Windows.Forms.MenuItem()
        Me.MenMessdaten = New System.Windows.Forms.MenuItem()
        Me.MenAuswertung = New System.Windows.Forms.MenuItem()
        Me.MenProtokoll = New System.Windows.Forms.MenuItem()
        Me.MenProtokollPDF = New System.Windows.Forms.MenuItem()
        Me.MenView = New System.Windows.Forms.MenuItem()
        Me.MenViewPrj = New System.Windows.Forms.MenuItem()
        Me.MenExtras = New System.Windows.Forms.MenuItem()
        Me.MenGrundeinstellungen = New System.Windows.Forms.MenuItem()
        Me.MenLinien = New System.Windows.Forms.MenuItem()
        Me.MenDeleteRecentFiles = New System.Windows.Forms.MenuItem()
        Me.MenCompERI = New System.Windows.Forms.MenuItem()
        Me.MenFrage = New System.Windows.Forms.MenuItem()
        Me.MenPrgInfo = New System.Windows.Forms.MenuItem()
        Me.MenHilfe = New System.Windows.Forms.MenuItem()
        Me.MenVersion = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.FileDiaOpen = New System.Windows.Forms.OpenFileDialog()
        Me.FileDiaSave = New System.Windows.Forms.SaveFileDialog()
        Me.ImgLst = New System.Windows.Forms.ImageList(Me.components)
        Me.TB = New System.Windows.Forms.ToolBar()
        Me.TbNew = New System.Windows.Forms.ToolBarButton()
        Me.TbOpen = New System.Windows.Forms.ToolBarButton()
        Me.TbSave = New System.Windows.Forms.ToolBarButton()
        Me.TbLinien = New System.Windows.Forms.ToolBarButton()
        Me.TbHelp = New System.Windows.Forms.ToolBarButton()
        Me.TbExit = New System.Windows.Forms.ToolBarButton()
        Me.PrintDia = New System.Windows.Forms.PrintDialog()
        Me.PrintDoc = New System.Drawing.Printing.PrintDocument()
        Me.PrintPrevDia = New System.Windows.Forms.PrintPreviewDialog()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenPrj, Me.MenWork, Me.MenView, Me.MenExtras, Me.MenFrage, Me.MenuItem5})
        '
        'MenPrj
        '
        Me.MenPrj.Index = 0
        Me.MenPrj.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenChoosePrj, Me.MenPrjNeu, Me.MenPrjOpen, Me.MenPrjSave, Me.MenPrjSaveAs, Me.MenPrjClose, Me.MenCloseAllPrj, Me.MenuItem2})
        Me.MenPrj.Text = "Verfahren"
        '
        'MenChoosePrj
        '
        Me.MenChoosePrj.Index = 0
        Me.MenChoosePrj.Text = "Auswählen"
        Me.MenChoosePrj.Visible = False
        '
        'MenPrjNeu
        '
        Me.MenPrjNeu.Index = 1
        Me.MenPrjNeu.Text = "Neu"
        '
        'MenPrjOpen
        '
        Me.MenPrjOpen.Index = 2
        Me.MenPrjOpen.Text = "Öffnen"
        '
        'MenPrjSave
        '
        Me.MenPrjSave.Index = 3
        Me.MenPrjSave.Text = "Speichern"
        '
        'MenPrjSaveAs
        '
        Me.MenPrjSaveAs.Index = 4
        Me.MenPrjSaveAs.Text = "Speichern unter"
        '
        'MenPrjClose
        '
        Me.MenPrjClose.Index = 5
        Me.MenPrjClose.Text = "Schließen"
        '
        'MenCloseAllPrj
        '
        Me.MenCloseAllPrj.Index = 6
        Me.MenCloseAllPrj.Text = "Alle Schließen"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 7
        Me.MenuItem2.Text = "-"
        '
        'MenWork
        '
        Me.MenWork.Index = 1
        Me.MenWork.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenMessdaten, Me.MenAuswertung, Me.MenProtokoll, Me.MenProtokollPDF})
        Me.MenWork.Text = "Bearbeiten"
        '
        'MenMessdaten
        '
        Me.MenMessdaten.Index = 0
        Me.MenMessdaten.Text = "Messdaten"
        '
        'MenAuswertung
        '
        Me.MenAuswertung.Index = 1
        Me.MenAuswertung.Text = "Auswertung"
        '
        'MenProtokoll
        '
        Me.MenProtokoll.Index = 2
        Me.MenProtokoll.Text = "Protokoll"
        '
        'MenProtokollPDF
        '
        Me.MenProtokollPDF.Index = 3
        Me.MenProtokollPDF.Text = "Protokoll als PDF"
        '
        'MenView
        '
        Me.MenView.Index = 2
        Me.MenView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenViewPrj})
        Me.MenView.Text = "Ansicht"
        Me.MenView.Visible = False
        '
        'MenViewPrj
        '
        Me.MenViewPrj.Index = 0
        Me.MenViewPrj.Text = "Verfahrensdatei"
        '
        'MenExtras
        '
        Me.MenExtras.Index = 3
        Me.MenExtras.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenGrundeinstellungen, Me.MenLinien, Me.MenDeleteRecentFiles, Me.MenCompERI})
        Me.MenExtras.Text = "Extras"
        '
        'MenGrundeinstellungen
        '
        Me.MenGrundeinstellungen.Index = 0
        Me.MenGrundeinstellungen.Text = "Grundeinstellungen"
        '
        'MenLinien
        '
        Me.MenLinien.Index = 1
        Me.MenLinien.Text = "Kalibriereinrichtungen"
        '
        'MenDeleteRecentFiles
        '
        Me.MenDeleteRecentFiles.Index = 2
        Me.MenDeleteRecentFiles.Text = "Recent File Liste löschen"
        '
        'MenCompERI
        '
        Me.MenCompERI.Index = 3
        Me.MenCompERI.Text = "Vergleich von ERI-Dateien"
        '
        'MenFrage
        '
        Me.MenFrage.Index = 4
        Me.MenFrage.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenPrgInfo, Me.MenHilfe, Me.MenVersion})
        Me.MenFrage.Text = "?"
        '
        'MenPrgInfo
        '
        Me.MenPrgInfo.Index = 0
        Me.MenPrgInfo.Text = "Programminfo"
        '
        'MenHilfe
        '
        Me.MenHilfe.Index = 1
        Me.MenHilfe.Text = "Programmdokumentation"
        '
        'MenVersion
        '
        Me.MenVersion.Index = 2
        Me.MenVersion.Text = "Versionsinformationen"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 5
        Me.MenuItem5.Text = ""
        '
        'ImgLst
        '
        Me.ImgLst.ImageStream = CType(resources.GetObject("ImgLst.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLst.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLst.Images.SetKeyName(0, "")
        Me.ImgLst.Images.SetKeyName(1, "")
        Me.ImgLst.Images.SetKeyName(2, "")
        Me.ImgLst.Images.SetKeyName(3, "")
        Me.ImgLst.Images.SetKeyName(4, "")
        Me.ImgLst.Images.SetKeyName(5, "")
        '
        'TB
        '
        Me.TB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TB.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TbNew, Me.TbOpen, Me.TbSave, Me.TbLinien, Me.TbHelp, Me.TbExit})
        Me.TB.ButtonSize = New System.Drawing.Size(23, 22)
        Me.TB.CausesValidation = False
        Me.TB.DropDownArrows = True
        Me.TB.ImageList = Me.ImgLst
        Me.TB.Location = New System.Drawing.Point(0, 0)
        Me.TB.Name = "TB"
        Me.TB.ShowToolTips = True
        Me.TB.Size = New System.Drawing.Size(528, 29)
        Me.TB.TabIndex = 3
        '
        'TbNew
        '
        Me.TbNew.ImageIndex = 0
        Me.TbNew.Name = "TbNew"
        Me.TbNew.ToolTipText = "Neues Verfahren anlegen"
        '
        'TbOpen
        '
        Me.TbOpen.ImageIndex = 1
        Me.TbOpen.Name = "TbOpen"
        Me.TbOpen.ToolTipText = "Verfahren öffnen"
        '
        'TbSave
        '
        Me.TbSave.ImageIndex = 2
        Me.TbSave.Name = "TbSave"
        Me.TbSave.ToolTipText = "Verfahren speichern"
        '
        'TbLinien
        '
        Me.TbLinien.ImageIndex = 3
        Me.TbLinien.Name = "TbLinien"
        Me.TbLinien.ToolTipText = "Kalibriereinrichtungen anzeigen"
        '
        'TbHelp
        '
        Me.TbHelp.ImageIndex = 4
        Me.TbHelp.Name = "TbHelp"
        Me.TbHelp.ToolTipText = "Hilfe anzeigen"
        '
        'TbExit
        '
        Me.TbExit.ImageIndex = 5
        Me.TbExit.Name = "TbExit"
        Me.TbExit.ToolTipText = "Programm beenden"
        '
        'PrintPrevDia
        '
        Me.PrintPrevDia.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPrevDia.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPrevDia.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPrevDia.Enabled = True
        Me.PrintPrevDia.Icon = CType(resources.GetObject("PrintPrevDia.Icon"), System.Drawing.Icon)
        Me.PrintPrevDia.Name = "PrintPrevDia"
        Me.PrintPrevDia.Visible = False
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = -1
        Me.MenuItem3.Text = "TestProtBmp"
        '
        'frmLANRERIA
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(528, 526)
        Me.Controls.Add(Me.TB)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.MainMenu1
        Me.Name = "frmLANRERIA"
        Me.Text = "Lanreria"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
