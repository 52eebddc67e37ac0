Partial Class frmEditMessungen
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents DataGridMess As System.Windows.Forms.DataGridView
    Friend WithEvents txtKommentar As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents FileDiaOpen As System.Windows.Forms.OpenFileDialog

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtWetter As System.Windows.Forms.TextBox
    Friend WithEvents txtReflektor As System.Windows.Forms.TextBox
    Friend WithEvents txtBeobachter As System.Windows.Forms.TextBox
    Friend WithEvents txtNrInstr As System.Windows.Forms.TextBox
    Friend WithEvents txtTypInstr As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblWetter As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cbLinien As System.Windows.Forms.ComboBox
    Friend WithEvents grpHoehen As System.Windows.Forms.GroupBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents txtLo As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtLambda As System.Windows.Forms.TextBox
    Friend WithEvents Lable14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents tmDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtNo As System.Windows.Forms.TextBox
    Friend WithEvents chkReduz As System.Windows.Forms.CheckBox
    Friend WithEvents chkMetkor As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtDHoeheInstr As System.Windows.Forms.TextBox
    Friend WithEvents txtAfgName As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDHoeheRef As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtSchiene As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtK11 As System.Windows.Forms.TextBox
    Friend WithEvents txtK12 As System.Windows.Forms.TextBox
    Friend WithEvents txtK21 As System.Windows.Forms.TextBox
    Friend WithEvents txtK22 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtNameFreq As System.Windows.Forms.TextBox
    Friend WithEvents txtDatumSchiene As System.Windows.Forms.TextBox
    Friend WithEvents txtDatumFreq As System.Windows.Forms.TextBox
    Friend WithEvents txtAuswerter As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtKf As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
    'Sie kann mit dem Windows Form-Designer modifiziert werden.  
    'Verwenden Sie nicht den Code-Editor zur Bearbeitung.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditMessungen))
        Me.txtWetter = New System.Windows.Forms.TextBox
        Me.txtReflektor = New System.Windows.Forms.TextBox
        Me.txtBeobachter = New System.Windows.Forms.TextBox
        Me.txtNrInstr = New System.Windows.Forms.TextBox
        Me.txtTypInstr = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblWetter = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cbLinien = New System.Windows.Forms.ComboBox
        Me.grpHoehen = New System.Windows.Forms.GroupBox
        Me.txtLo = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtLambda = New System.Windows.Forms.TextBox
        Me.Lable14 = New System.Windows.Forms.Label
        Me.txtNo = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.chkReduz = New System.Windows.Forms.CheckBox
        Me.chkMetkor = New System.Windows.Forms.CheckBox
        Me.tmDate = New System.Windows.Forms.DateTimePicker
        Me.txtDHoeheInstr = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtAfgName = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txtKommentar = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtKf = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtAuswerter = New System.Windows.Forms.TextBox
        Me.txtDatumFreq = New System.Windows.Forms.TextBox
        Me.txtDatumSchiene = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtK22 = New System.Windows.Forms.TextBox
        Me.txtK21 = New System.Windows.Forms.TextBox
        Me.txtK12 = New System.Windows.Forms.TextBox
        Me.txtK11 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtNameFreq = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtSchiene = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtDHoeheRef = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.DataGridMess = New System.Windows.Forms.DataGridView
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.cmdImport = New System.Windows.Forms.Button
        Me.FileDiaOpen = New System.Windows.Forms.OpenFileDialog
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DataGridMess, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtWetter
        '
        Me.txtWetter.Location = New System.Drawing.Point(368, 429)
        Me.txtWetter.MaxLength = 30
        Me.txtWetter.Name = "txtWetter"
        Me.txtWetter.Size = New System.Drawing.Size(109, 20)
        Me.txtWetter.TabIndex = 25
        '
        'txtReflektor
        '
        Me.txtReflektor.Location = New System.Drawing.Point(365, 127)
        Me.txtReflektor.MaxLength = 30
        Me.txtReflektor.Name = "txtReflektor"
        Me.txtReflektor.Size = New System.Drawing.Size(148, 20)
        Me.txtReflektor.TabIndex = 8
        '
        'txtBeobachter
        '
        Me.txtBeobachter.Location = New System.Drawing.Point(200, 88)
        Me.txtBeobachter.MaxLength = 20
        Me.txtBeobachter.Name = "txtBeobachter"
        Me.txtBeobachter.Size = New System.Drawing.Size(148, 20)
        Me.txtBeobachter.TabIndex = 4
        '
        'txtNrInstr
        '
        Me.txtNrInstr.Location = New System.Drawing.Point(197, 127)
        Me.txtNrInstr.MaxLength = 20
        Me.txtNrInstr.Name = "txtNrInstr"
        Me.txtNrInstr.Size = New System.Drawing.Size(148, 20)
        Me.txtNrInstr.TabIndex = 7
        '
        'txtTypInstr
        '
        Me.txtTypInstr.Location = New System.Drawing.Point(8, 127)
        Me.txtTypInstr.MaxLength = 30
        Me.txtTypInstr.Name = "txtTypInstr"
        Me.txtTypInstr.Size = New System.Drawing.Size(172, 20)
        Me.txtTypInstr.TabIndex = 6
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(408, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 16)
        Me.Label9.TabIndex = 83
        Me.Label9.Text = "Datum der Messung"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblWetter
        '
        Me.lblWetter.Location = New System.Drawing.Point(368, 413)
        Me.lblWetter.Name = "lblWetter"
        Me.lblWetter.Size = New System.Drawing.Size(109, 16)
        Me.lblWetter.TabIndex = 81
        Me.lblWetter.Text = "Temp. Schiene [C°]"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(365, 111)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 16)
        Me.Label5.TabIndex = 79
        Me.Label5.Text = "Reflektorbezeichnung"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 16)
        Me.Label6.TabIndex = 77
        Me.Label6.Text = "Kalibrieranlage"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(200, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 16)
        Me.Label2.TabIndex = 75
        Me.Label2.Text = "Beobachter"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(197, 111)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 16)
        Me.Label1.TabIndex = 71
        Me.Label1.Text = "Instrumentennummer"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 16)
        Me.Label3.TabIndex = 69
        Me.Label3.Text = "Instrumententyp"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 7)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 17)
        Me.Label11.TabIndex = 88
        Me.Label11.Text = "Messungsdaten"
        '
        'cmdSave
        '
        Me.cmdSave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdSave.Location = New System.Drawing.Point(203, 12)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(112, 32)
        Me.cmdSave.TabIndex = 20
        Me.cmdSave.Text = "Speichern"
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdClose.Location = New System.Drawing.Point(360, 12)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(112, 32)
        Me.cmdClose.TabIndex = 21
        Me.cmdClose.Text = "Verfahren schließen"
        '
        'cbLinien
        '
        Me.cbLinien.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLinien.Location = New System.Drawing.Point(8, 40)
        Me.cbLinien.MaxLength = 24
        Me.cbLinien.Name = "cbLinien"
        Me.cbLinien.Size = New System.Drawing.Size(152, 21)
        Me.cbLinien.TabIndex = 1
        '
        'grpHoehen
        '
        Me.grpHoehen.Location = New System.Drawing.Point(8, 455)
        Me.grpHoehen.Name = "grpHoehen"
        Me.grpHoehen.Size = New System.Drawing.Size(504, 93)
        Me.grpHoehen.TabIndex = 26
        Me.grpHoehen.TabStop = False
        Me.grpHoehen.Text = "gem. Dreifußhöhen [m]"
        '
        'txtLo
        '
        Me.txtLo.Location = New System.Drawing.Point(8, 166)
        Me.txtLo.MaxLength = 5
        Me.txtLo.Name = "txtLo"
        Me.txtLo.Size = New System.Drawing.Size(40, 20)
        Me.txtLo.TabIndex = 9
        Me.txtLo.Text = "12.45"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 150)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(136, 16)
        Me.Label12.TabIndex = 105
        Me.Label12.Text = "Gerätefeinmaßstab lo [m]"
        '
        'txtLambda
        '
        Me.txtLambda.Location = New System.Drawing.Point(200, 166)
        Me.txtLambda.MaxLength = 6
        Me.txtLambda.Name = "txtLambda"
        Me.txtLambda.Size = New System.Drawing.Size(48, 20)
        Me.txtLambda.TabIndex = 10
        Me.txtLambda.Text = "1234.6"
        '
        'Lable14
        '
        Me.Lable14.Location = New System.Drawing.Point(200, 150)
        Me.Lable14.Name = "Lable14"
        Me.Lable14.Size = New System.Drawing.Size(128, 16)
        Me.Lable14.TabIndex = 107
        Me.Lable14.Text = "Trägerwellenlänge [µm]"
        '
        'txtNo
        '
        Me.txtNo.Location = New System.Drawing.Point(368, 166)
        Me.txtNo.MaxLength = 6
        Me.txtNo.Name = "txtNo"
        Me.txtNo.Size = New System.Drawing.Size(48, 20)
        Me.txtNo.TabIndex = 11
        Me.txtNo.Text = "123.56"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(368, 150)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(144, 16)
        Me.Label13.TabIndex = 109
        Me.Label13.Text = "Bezugsbrechungszahl no"
        '
        'chkReduz
        '
        Me.chkReduz.Location = New System.Drawing.Point(8, 381)
        Me.chkReduz.Name = "chkReduz"
        Me.chkReduz.Size = New System.Drawing.Size(128, 24)
        Me.chkReduz.TabIndex = 21
        Me.chkReduz.Text = "Horizontalstrecken"
        '
        'chkMetkor
        '
        Me.chkMetkor.Location = New System.Drawing.Point(176, 381)
        Me.chkMetkor.Name = "chkMetkor"
        Me.chkMetkor.Size = New System.Drawing.Size(256, 24)
        Me.chkMetkor.TabIndex = 22
        Me.chkMetkor.Text = "Meteorologische Korrektion wurde angebracht"
        '
        'tmDate
        '
        Me.tmDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.tmDate.Location = New System.Drawing.Point(440, 40)
        Me.tmDate.Name = "tmDate"
        Me.tmDate.Size = New System.Drawing.Size(80, 20)
        Me.tmDate.TabIndex = 2
        '
        'txtDHoeheInstr
        '
        Me.txtDHoeheInstr.Location = New System.Drawing.Point(8, 429)
        Me.txtDHoeheInstr.MaxLength = 5
        Me.txtDHoeheInstr.Name = "txtDHoeheInstr"
        Me.txtDHoeheInstr.Size = New System.Drawing.Size(109, 20)
        Me.txtDHoeheInstr.TabIndex = 23
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 413)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(136, 16)
        Me.Label14.TabIndex = 115
        Me.Label14.Text = "Gerätehöhe ü. Dreifuß [m]"
        '
        'txtAfgName
        '
        Me.txtAfgName.Location = New System.Drawing.Point(8, 88)
        Me.txtAfgName.MaxLength = 30
        Me.txtAfgName.Name = "txtAfgName"
        Me.txtAfgName.Size = New System.Drawing.Size(172, 20)
        Me.txtAfgName.TabIndex = 3
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(8, 72)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(192, 16)
        Me.Label17.TabIndex = 117
        Me.Label17.Text = "Vermessungsstelle"
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.txtKommentar)
        Me.Panel1.Controls.Add(Me.Label27)
        Me.Panel1.Controls.Add(Me.Label26)
        Me.Panel1.Controls.Add(Me.Label24)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.txtKf)
        Me.Panel1.Controls.Add(Me.Label25)
        Me.Panel1.Controls.Add(Me.txtAuswerter)
        Me.Panel1.Controls.Add(Me.txtDatumFreq)
        Me.Panel1.Controls.Add(Me.txtDatumSchiene)
        Me.Panel1.Controls.Add(Me.Label21)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.txtK22)
        Me.Panel1.Controls.Add(Me.txtK21)
        Me.Panel1.Controls.Add(Me.txtK12)
        Me.Panel1.Controls.Add(Me.txtK11)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.txtNameFreq)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.txtSchiene)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.txtDHoeheRef)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.cbLinien)
        Me.Panel1.Controls.Add(Me.txtLo)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.txtLambda)
        Me.Panel1.Controls.Add(Me.Lable14)
        Me.Panel1.Controls.Add(Me.txtNo)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.chkReduz)
        Me.Panel1.Controls.Add(Me.chkMetkor)
        Me.Panel1.Controls.Add(Me.tmDate)
        Me.Panel1.Controls.Add(Me.txtDHoeheInstr)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.txtAfgName)
        Me.Panel1.Controls.Add(Me.txtWetter)
        Me.Panel1.Controls.Add(Me.txtReflektor)
        Me.Panel1.Controls.Add(Me.txtBeobachter)
        Me.Panel1.Controls.Add(Me.txtNrInstr)
        Me.Panel1.Controls.Add(Me.txtTypInstr)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.lblWetter)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.grpHoehen)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(528, 558)
        Me.Panel1.TabIndex = 122
        '
        'txtKommentar
        '
        Me.txtKommentar.Location = New System.Drawing.Point(8, 207)
        Me.txtKommentar.MaxLength = 80
        Me.txtKommentar.Name = "txtKommentar"
        Me.txtKommentar.Size = New System.Drawing.Size(504, 20)
        Me.txtKommentar.TabIndex = 153
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(8, 189)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(448, 16)
        Me.Label27.TabIndex = 154
        Me.Label27.Text = "Kommentar"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(8, 365)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(152, 16)
        Me.Label26.TabIndex = 152
        Me.Label26.Text = "Beobachtungsdaten"
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(8, 249)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(400, 16)
        Me.Label24.TabIndex = 151
        Me.Label24.Text = "Ergebnisse der Frequenzmessung bzw. der Mess-Schienenmessung"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(8, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(112, 16)
        Me.Label23.TabIndex = 150
        Me.Label23.Text = "Allgemeine Daten"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(304, 273)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(152, 16)
        Me.Label22.TabIndex = 149
        Me.Label22.Text = "Frequenzkorrektion kf [ppm]"
        '
        'txtKf
        '
        Me.txtKf.Location = New System.Drawing.Point(304, 289)
        Me.txtKf.MaxLength = 5
        Me.txtKf.Name = "txtKf"
        Me.txtKf.Size = New System.Drawing.Size(40, 20)
        Me.txtKf.TabIndex = 14
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(368, 72)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(75, 16)
        Me.Label25.TabIndex = 147
        Me.Label25.Text = "Auswerter"
        '
        'txtAuswerter
        '
        Me.txtAuswerter.Location = New System.Drawing.Point(368, 88)
        Me.txtAuswerter.MaxLength = 20
        Me.txtAuswerter.Name = "txtAuswerter"
        Me.txtAuswerter.Size = New System.Drawing.Size(148, 20)
        Me.txtAuswerter.TabIndex = 5
        '
        'txtDatumFreq
        '
        Me.txtDatumFreq.Location = New System.Drawing.Point(200, 289)
        Me.txtDatumFreq.MaxLength = 10
        Me.txtDatumFreq.Name = "txtDatumFreq"
        Me.txtDatumFreq.Size = New System.Drawing.Size(88, 20)
        Me.txtDatumFreq.TabIndex = 13
        '
        'txtDatumSchiene
        '
        Me.txtDatumSchiene.Location = New System.Drawing.Point(200, 329)
        Me.txtDatumSchiene.MaxLength = 10
        Me.txtDatumSchiene.Name = "txtDatumSchiene"
        Me.txtDatumSchiene.Size = New System.Drawing.Size(88, 20)
        Me.txtDatumSchiene.TabIndex = 16
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(472, 313)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(52, 16)
        Me.Label21.TabIndex = 137
        Me.Label21.Text = "K22 [mm]"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(416, 313)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(24, 16)
        Me.Label20.TabIndex = 136
        Me.Label20.Text = "K21"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(360, 313)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(24, 16)
        Me.Label19.TabIndex = 135
        Me.Label19.Text = "K12"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(304, 313)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(56, 16)
        Me.Label18.TabIndex = 134
        Me.Label18.Text = "K11"
        '
        'txtK22
        '
        Me.txtK22.Location = New System.Drawing.Point(472, 329)
        Me.txtK22.MaxLength = 4
        Me.txtK22.Name = "txtK22"
        Me.txtK22.Size = New System.Drawing.Size(40, 20)
        Me.txtK22.TabIndex = 20
        '
        'txtK21
        '
        Me.txtK21.Location = New System.Drawing.Point(416, 329)
        Me.txtK21.MaxLength = 4
        Me.txtK21.Name = "txtK21"
        Me.txtK21.Size = New System.Drawing.Size(40, 20)
        Me.txtK21.TabIndex = 19
        '
        'txtK12
        '
        Me.txtK12.Location = New System.Drawing.Point(360, 329)
        Me.txtK12.MaxLength = 4
        Me.txtK12.Name = "txtK12"
        Me.txtK12.Size = New System.Drawing.Size(40, 20)
        Me.txtK12.TabIndex = 18
        '
        'txtK11
        '
        Me.txtK11.Location = New System.Drawing.Point(304, 329)
        Me.txtK11.MaxLength = 4
        Me.txtK11.Name = "txtK11"
        Me.txtK11.Size = New System.Drawing.Size(40, 20)
        Me.txtK11.TabIndex = 17
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(200, 273)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(80, 16)
        Me.Label16.TabIndex = 128
        Me.Label16.Text = "gemessen am:"
        '
        'txtNameFreq
        '
        Me.txtNameFreq.Location = New System.Drawing.Point(8, 289)
        Me.txtNameFreq.MaxLength = 20
        Me.txtNameFreq.Name = "txtNameFreq"
        Me.txtNameFreq.Size = New System.Drawing.Size(152, 20)
        Me.txtNameFreq.TabIndex = 12
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 273)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(112, 16)
        Me.Label15.TabIndex = 125
        Me.Label15.Text = "Frequenzmeßplatz"
        '
        'txtSchiene
        '
        Me.txtSchiene.Location = New System.Drawing.Point(8, 329)
        Me.txtSchiene.MaxLength = 20
        Me.txtSchiene.Name = "txtSchiene"
        Me.txtSchiene.Size = New System.Drawing.Size(152, 20)
        Me.txtSchiene.TabIndex = 15
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(200, 313)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 16)
        Me.Label10.TabIndex = 123
        Me.Label10.Text = "gemessen am:"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 313)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 16)
        Me.Label7.TabIndex = 121
        Me.Label7.Text = "Mess-Schiene"
        '
        'txtDHoeheRef
        '
        Me.txtDHoeheRef.Location = New System.Drawing.Point(176, 429)
        Me.txtDHoeheRef.MaxLength = 5
        Me.txtDHoeheRef.Name = "txtDHoeheRef"
        Me.txtDHoeheRef.Size = New System.Drawing.Size(109, 20)
        Me.txtDHoeheRef.TabIndex = 24
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(176, 413)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(149, 16)
        Me.Label4.TabIndex = 119
        Me.Label4.Text = "Reflektorhöhe ü. Dreifuß [m]"
        '
        'Splitter1
        '
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 558)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(528, 10)
        Me.Splitter1.TabIndex = 123
        Me.Splitter1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.DataGridMess)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 568)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(528, 234)
        Me.Panel2.TabIndex = 124
        '
        'DataGridMess
        '
        Me.DataGridMess.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridMess.Location = New System.Drawing.Point(8, 27)
        Me.DataGridMess.MultiSelect = False
        Me.DataGridMess.Name = "DataGridMess"
        Me.DataGridMess.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridMess.Size = New System.Drawing.Size(504, 128)
        Me.DataGridMess.TabIndex = 127
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.cmdImport)
        Me.Panel3.Controls.Add(Me.cmdSave)
        Me.Panel3.Controls.Add(Me.cmdClose)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 161)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(528, 73)
        Me.Panel3.TabIndex = 125
        '
        'cmdImport
        '
        Me.cmdImport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdImport.Location = New System.Drawing.Point(48, 12)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(112, 32)
        Me.cmdImport.TabIndex = 22
        Me.cmdImport.Text = "Import"
        '
        'frmEditMessungen
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(528, 802)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditMessungen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.DataGridMess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
