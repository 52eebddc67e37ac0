<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditOptPrg
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditOptPrg))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabMessung = New System.Windows.Forms.TabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtBeobachter = New System.Windows.Forms.TextBox
        Me.txtAfgName = New System.Windows.Forms.TextBox
        Me.TabDir = New System.Windows.Forms.TabPage
        Me.cmdDirMess = New System.Windows.Forms.Button
        Me.txtDirMess = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.TabAuswertung = New System.Windows.Forms.TabPage
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtAuswerter = New System.Windows.Forms.TextBox
        Me.TabSonstiges = New System.Windows.Forms.TabPage
        Me.panDrucker = New System.Windows.Forms.Panel
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtProtokoll = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cbAnzMess = New System.Windows.Forms.ComboBox
        Me.cmdBreak = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.FileDiaOpen = New System.Windows.Forms.OpenFileDialog
        Me.FolderDia = New System.Windows.Forms.FolderBrowserDialog
        Me.PrintDia = New System.Windows.Forms.PrintDialog
        Me.PrintDoc = New System.Drawing.Printing.PrintDocument
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabMessung.SuspendLayout()
        Me.TabDir.SuspendLayout()
        Me.TabAuswertung.SuspendLayout()
        Me.TabSonstiges.SuspendLayout()
        Me.panDrucker.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabMessung)
        Me.TabControl1.Controls.Add(Me.TabDir)
        Me.TabControl1.Controls.Add(Me.TabAuswertung)
        Me.TabControl1.Controls.Add(Me.TabSonstiges)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(369, 185)
        Me.TabControl1.TabIndex = 0
        '
        'TabMessung
        '
        Me.TabMessung.Controls.Add(Me.Label3)
        Me.TabMessung.Controls.Add(Me.Label4)
        Me.TabMessung.Controls.Add(Me.txtBeobachter)
        Me.TabMessung.Controls.Add(Me.txtAfgName)
        Me.TabMessung.Location = New System.Drawing.Point(4, 22)
        Me.TabMessung.Name = "TabMessung"
        Me.TabMessung.Size = New System.Drawing.Size(361, 159)
        Me.TabMessung.TabIndex = 1
        Me.TabMessung.Text = "Messung"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 16)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Beobachter"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(32, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(216, 16)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Vermessungsstelle"
        '
        'txtBeobachter
        '
        Me.txtBeobachter.Location = New System.Drawing.Point(32, 96)
        Me.txtBeobachter.Name = "txtBeobachter"
        Me.txtBeobachter.Size = New System.Drawing.Size(248, 20)
        Me.txtBeobachter.TabIndex = 7
        '
        'txtAfgName
        '
        Me.txtAfgName.Location = New System.Drawing.Point(32, 48)
        Me.txtAfgName.Name = "txtAfgName"
        Me.txtAfgName.Size = New System.Drawing.Size(248, 20)
        Me.txtAfgName.TabIndex = 6
        '
        'TabDir
        '
        Me.TabDir.Controls.Add(Me.cmdDirMess)
        Me.TabDir.Controls.Add(Me.txtDirMess)
        Me.TabDir.Controls.Add(Me.Label6)
        Me.TabDir.Controls.Add(Me.Label11)
        Me.TabDir.Controls.Add(Me.Label12)
        Me.TabDir.Controls.Add(Me.Label13)
        Me.TabDir.Location = New System.Drawing.Point(4, 22)
        Me.TabDir.Name = "TabDir"
        Me.TabDir.Size = New System.Drawing.Size(361, 159)
        Me.TabDir.TabIndex = 3
        Me.TabDir.Text = "Dateien/Verzeichnisse"
        '
        'cmdDirMess
        '
        Me.cmdDirMess.Image = CType(resources.GetObject("cmdDirMess.Image"), System.Drawing.Image)
        Me.cmdDirMess.Location = New System.Drawing.Point(331, 72)
        Me.cmdDirMess.Name = "cmdDirMess"
        Me.cmdDirMess.Size = New System.Drawing.Size(20, 20)
        Me.cmdDirMess.TabIndex = 40
        '
        'txtDirMess
        '
        Me.txtDirMess.Location = New System.Drawing.Point(24, 72)
        Me.txtDirMess.Name = "txtDirMess"
        Me.txtDirMess.ReadOnly = True
        Me.txtDirMess.Size = New System.Drawing.Size(307, 20)
        Me.txtDirMess.TabIndex = 39
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(24, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(152, 16)
        Me.Label6.TabIndex = 38
        Me.Label6.Text = "für Messdateien"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(24, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(104, 16)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Verzeichnisse"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(-46, -23)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(152, 23)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "ZIP-Programm"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(-46, -55)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(112, 36)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "Programmdateien"
        '
        'TabAuswertung
        '
        Me.TabAuswertung.Controls.Add(Me.Label2)
        Me.TabAuswertung.Controls.Add(Me.txtAuswerter)
        Me.TabAuswertung.Location = New System.Drawing.Point(4, 22)
        Me.TabAuswertung.Name = "TabAuswertung"
        Me.TabAuswertung.Size = New System.Drawing.Size(361, 159)
        Me.TabAuswertung.TabIndex = 0
        Me.TabAuswertung.Text = "Auswertung"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(59, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Auswerter"
        '
        'txtAuswerter
        '
        Me.txtAuswerter.Location = New System.Drawing.Point(59, 48)
        Me.txtAuswerter.Name = "txtAuswerter"
        Me.txtAuswerter.Size = New System.Drawing.Size(248, 20)
        Me.txtAuswerter.TabIndex = 3
        '
        'TabSonstiges
        '
        Me.TabSonstiges.Controls.Add(Me.panDrucker)
        Me.TabSonstiges.Controls.Add(Me.Label7)
        Me.TabSonstiges.Controls.Add(Me.cbAnzMess)
        Me.TabSonstiges.Location = New System.Drawing.Point(4, 22)
        Me.TabSonstiges.Name = "TabSonstiges"
        Me.TabSonstiges.Size = New System.Drawing.Size(361, 159)
        Me.TabSonstiges.TabIndex = 2
        Me.TabSonstiges.Text = "Sonstiges"
        '
        'panDrucker
        '
        Me.panDrucker.Controls.Add(Me.Label17)
        Me.panDrucker.Controls.Add(Me.txtProtokoll)
        Me.panDrucker.Location = New System.Drawing.Point(38, 61)
        Me.panDrucker.Name = "panDrucker"
        Me.panDrucker.Size = New System.Drawing.Size(267, 47)
        Me.panDrucker.TabIndex = 28
        Me.panDrucker.Visible = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(53, 13)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(168, 16)
        Me.Label17.TabIndex = 29
        Me.Label17.Text = "Protokollumfang"
        '
        'txtProtokoll
        '
        Me.txtProtokoll.Location = New System.Drawing.Point(13, 13)
        Me.txtProtokoll.Name = "txtProtokoll"
        Me.txtProtokoll.Size = New System.Drawing.Size(32, 20)
        Me.txtProtokoll.TabIndex = 28
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(48, 34)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(168, 16)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Anzahl Messungen pro Strecke"
        '
        'cbAnzMess
        '
        Me.cbAnzMess.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAnzMess.Items.AddRange(New Object() {"3", "4", "5", "6"})
        Me.cbAnzMess.Location = New System.Drawing.Point(224, 34)
        Me.cbAnzMess.Name = "cbAnzMess"
        Me.cbAnzMess.Size = New System.Drawing.Size(48, 21)
        Me.cbAnzMess.TabIndex = 20
        '
        'cmdBreak
        '
        Me.cmdBreak.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdBreak.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBreak.Location = New System.Drawing.Point(216, 219)
        Me.cmdBreak.Name = "cmdBreak"
        Me.cmdBreak.Size = New System.Drawing.Size(104, 32)
        Me.cmdBreak.TabIndex = 9
        Me.cmdBreak.Text = "Abbruch"
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Location = New System.Drawing.Point(72, 219)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(104, 32)
        Me.cmdOK.TabIndex = 8
        Me.cmdOK.Text = "OK"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 271)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(314, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Achtung! Änderungen haben nur Auswirkung auf neue Verfahren"
        '
        'frmEditOptPrg
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(385, 293)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdBreak)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmEditOptPrg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Grundeinstellungen"
        Me.TabControl1.ResumeLayout(False)
        Me.TabMessung.ResumeLayout(False)
        Me.TabMessung.PerformLayout()
        Me.TabDir.ResumeLayout(False)
        Me.TabDir.PerformLayout()
        Me.TabAuswertung.ResumeLayout(False)
        Me.TabAuswertung.PerformLayout()
        Me.TabSonstiges.ResumeLayout(False)
        Me.panDrucker.ResumeLayout(False)
        Me.panDrucker.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdBreak As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents txtAuswerter As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabAuswertung As System.Windows.Forms.TabPage
    Friend WithEvents TabMessung As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtBeobachter As System.Windows.Forms.TextBox
    Friend WithEvents TabSonstiges As System.Windows.Forms.TabPage
    Friend WithEvents txtAfgName As System.Windows.Forms.TextBox
    Friend WithEvents TabDir As System.Windows.Forms.TabPage
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmdDirMess As System.Windows.Forms.Button
    Friend WithEvents txtDirMess As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents FileDiaOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderDia As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents cbAnzMess As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PrintDia As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtProtokoll As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents panDrucker As System.Windows.Forms.Panel
End Class
