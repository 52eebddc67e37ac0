<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogo
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lbl_progname As System.Windows.Forms.Label
    Friend WithEvents lblProgBeschreibung As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents LblStrasse As System.Windows.Forms.Label
    Friend WithEvents LblPLZOrt As System.Windows.Forms.Label
    Friend WithEvents LblTelefon As System.Windows.Forms.Label
    Friend WithEvents LblEMail As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LblInstFB1 As System.Windows.Forms.Label
    Friend WithEvents LblInstname As System.Windows.Forms.Label
    Friend WithEvents chkBestaetigen As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblLizenzinfo As System.Windows.Forms.Label

    Friend WithEvents PicInstLogo As System.Windows.Forms.PictureBox


    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogo))
        Me.lbl_progname = New System.Windows.Forms.Label()
        Me.lblProgBeschreibung = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.LblStrasse = New System.Windows.Forms.Label()
        Me.LblPLZOrt = New System.Windows.Forms.Label()
        Me.LblTelefon = New System.Windows.Forms.Label()
        Me.LblEMail = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.chkBestaetigen = New System.Windows.Forms.CheckBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LblInstFB1 = New System.Windows.Forms.Label()
        Me.LblInstname = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblLizenzinfo = New System.Windows.Forms.Label()
        Me.PicInstLogo = New System.Windows.Forms.PictureBox()
        Me.LblLblEMail = New System.Windows.Forms.Label()
        Me.LblLblTelefon = New System.Windows.Forms.Label()
        Me.LblLblFax = New System.Windows.Forms.Label()
        Me.LblFax = New System.Windows.Forms.Label()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicInstLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_progname
        '
        Me.lbl_progname.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl_progname.Font = New System.Drawing.Font("Arial", 48.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_progname.Location = New System.Drawing.Point(65, 128)
        Me.lbl_progname.Name = "lbl_progname"
        Me.lbl_progname.Size = New System.Drawing.Size(336, 64)
        Me.lbl_progname.TabIndex = 1
        Me.lbl_progname.Text = "LANRERIA"
        Me.lbl_progname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProgBeschreibung
        '
        Me.lblProgBeschreibung.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgBeschreibung.Location = New System.Drawing.Point(120, 192)
        Me.lblProgBeschreibung.Name = "lblProgBeschreibung"
        Me.lblProgBeschreibung.Size = New System.Drawing.Size(232, 32)
        Me.lblProgBeschreibung.TabIndex = 2
        Me.lblProgBeschreibung.Text = "Erfassung von .... siehe Quelltext"
        Me.lblProgBeschreibung.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVersion
        '
        Me.lblVersion.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(184, 224)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(88, 24)
        Me.lblVersion.TabIndex = 3
        Me.lblVersion.Text = "Version xxx"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblStrasse
        '
        Me.LblStrasse.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblStrasse.Location = New System.Drawing.Point(8, 280)
        Me.LblStrasse.Name = "LblStrasse"
        Me.LblStrasse.Size = New System.Drawing.Size(216, 16)
        Me.LblStrasse.TabIndex = 4
        Me.LblStrasse.Text = "Musterstraße 1"
        '
        'LblPLZOrt
        '
        Me.LblPLZOrt.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPLZOrt.Location = New System.Drawing.Point(8, 296)
        Me.LblPLZOrt.Name = "LblPLZOrt"
        Me.LblPLZOrt.Size = New System.Drawing.Size(216, 16)
        Me.LblPLZOrt.TabIndex = 5
        Me.LblPLZOrt.Text = "12345 Musterstadt"
        '
        'LblTelefon
        '
        Me.LblTelefon.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTelefon.Location = New System.Drawing.Point(58, 312)
        Me.LblTelefon.Name = "LblTelefon"
        Me.LblTelefon.Size = New System.Drawing.Size(87, 16)
        Me.LblTelefon.TabIndex = 6
        Me.LblTelefon.Text = "0000-000-0000"
        '
        'LblEMail
        '
        Me.LblEMail.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEMail.Location = New System.Drawing.Point(56, 328)
        Me.LblEMail.Name = "LblEMail"
        Me.LblEMail.Size = New System.Drawing.Size(274, 16)
        Me.LblEMail.TabIndex = 7
        Me.LblEMail.Text = "kalibrierung@musterbehoerde.example"
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Location = New System.Drawing.Point(352, 280)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(88, 24)
        Me.cmdOK.TabIndex = 8
        Me.cmdOK.Text = "&OK"
        '
        'chkBestaetigen
        '
        Me.chkBestaetigen.Checked = True
        Me.chkBestaetigen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBestaetigen.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBestaetigen.Location = New System.Drawing.Point(352, 312)
        Me.chkBestaetigen.Name = "chkBestaetigen"
        Me.chkBestaetigen.Size = New System.Drawing.Size(104, 32)
        Me.chkBestaetigen.TabIndex = 9
        Me.chkBestaetigen.Text = "nicht mehr bestätigen"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(345, 2)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(95, 106)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 11
        Me.PictureBox2.TabStop = False
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(152, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(168, 24)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Betaversion"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label5.Visible = False
        '
        'LblInstFB1
        '
        Me.LblInstFB1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInstFB1.Location = New System.Drawing.Point(12, 128)
        Me.LblInstFB1.Name = "LblInstFB1"
        Me.LblInstFB1.Size = New System.Drawing.Size(184, 16)
        Me.LblInstFB1.TabIndex = 13
        Me.LblInstFB1.Text = "Musterabteilung"
        Me.LblInstFB1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblInstFB1.Visible = False
        '
        'LblInstname
        '
        Me.LblInstname.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInstname.Location = New System.Drawing.Point(105, 12)
        Me.LblInstname.Name = "LblInstname"
        Me.LblInstname.Size = New System.Drawing.Size(225, 96)
        Me.LblInstname.TabIndex = 14
        Me.LblInstname.Text = "Musterbehörde"
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'lblLizenzinfo
        '
        Me.lblLizenzinfo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLizenzinfo.Location = New System.Drawing.Point(120, 256)
        Me.lblLizenzinfo.Name = "lblLizenzinfo"
        Me.lblLizenzinfo.Size = New System.Drawing.Size(232, 16)
        Me.lblLizenzinfo.TabIndex = 15
        Me.lblLizenzinfo.Text = "Testversion"
        Me.lblLizenzinfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblLizenzinfo.Visible = False
        '
        'PicInstLogo
        '
        Me.PicInstLogo.Image = CType(resources.GetObject("PicInstLogo.Image"), System.Drawing.Image)
        Me.PicInstLogo.Location = New System.Drawing.Point(11, 12)
        Me.PicInstLogo.Name = "PicInstLogo"
        Me.PicInstLogo.Size = New System.Drawing.Size(88, 96)
        Me.PicInstLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicInstLogo.TabIndex = 16
        Me.PicInstLogo.TabStop = False
        '
        'LblLblEMail
        '
        Me.LblLblEMail.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLblEMail.Location = New System.Drawing.Point(8, 328)
        Me.LblLblEMail.Name = "LblLblEMail"
        Me.LblLblEMail.Size = New System.Drawing.Size(44, 16)
        Me.LblLblEMail.TabIndex = 17
        Me.LblLblEMail.Text = "e-mail:"
        '
        'LblLblTelefon
        '
        Me.LblLblTelefon.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLblTelefon.Location = New System.Drawing.Point(8, 312)
        Me.LblLblTelefon.Name = "LblLblTelefon"
        Me.LblLblTelefon.Size = New System.Drawing.Size(52, 16)
        Me.LblLblTelefon.TabIndex = 18
        Me.LblLblTelefon.Text = "Telefon:"
        '
        'LblLblFax
        '
        Me.LblLblFax.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLblFax.Location = New System.Drawing.Point(154, 312)
        Me.LblLblFax.Name = "LblLblFax"
        Me.LblLblFax.Size = New System.Drawing.Size(28, 16)
        Me.LblLblFax.TabIndex = 19
        Me.LblLblFax.Text = "Fax:"
        '
        'LblFax
        '
        Me.LblFax.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFax.Location = New System.Drawing.Point(184, 312)
        Me.LblFax.Name = "LblFax"
        Me.LblFax.Size = New System.Drawing.Size(87, 16)
        Me.LblFax.TabIndex = 20
        Me.LblFax.Text = "0000-000-0001"
        '
        'frmLogo
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(464, 358)
        Me.Controls.Add(Me.LblFax)
        Me.Controls.Add(Me.LblLblFax)
        Me.Controls.Add(Me.LblLblTelefon)
        Me.Controls.Add(Me.LblLblEMail)
        Me.Controls.Add(Me.PicInstLogo)
        Me.Controls.Add(Me.lblLizenzinfo)
        Me.Controls.Add(Me.LblInstname)
        Me.Controls.Add(Me.LblInstFB1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.chkBestaetigen)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.LblEMail)
        Me.Controls.Add(Me.LblTelefon)
        Me.Controls.Add(Me.LblPLZOrt)
        Me.Controls.Add(Me.LblStrasse)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblProgBeschreibung)
        Me.Controls.Add(Me.lbl_progname)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmLogo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Programminformation"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicInstLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LblLblEMail As System.Windows.Forms.Label
    Friend WithEvents LblLblTelefon As System.Windows.Forms.Label
    Friend WithEvents LblLblFax As System.Windows.Forms.Label
    Friend WithEvents LblFax As System.Windows.Forms.Label
End Class
