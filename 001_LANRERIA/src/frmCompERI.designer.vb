<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompERI
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompERI))
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdDirZiel = New System.Windows.Forms.Button()
        Me.txtFolderZiel = New System.Windows.Forms.TextBox()
        Me.cmdDir = New System.Windows.Forms.Button()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.FolderDia = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdStart
        '
        Me.cmdStart.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStart.Location = New System.Drawing.Point(117, 242)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(120, 40)
        Me.cmdStart.TabIndex = 38
        Me.cmdStart.Text = "Start"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 173)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 13)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "Archivordner"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 110)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Quellordner"
        '
        'cmdDirZiel
        '
        Me.cmdDirZiel.Image = CType(resources.GetObject("cmdDirZiel.Image"), System.Drawing.Image)
        Me.cmdDirZiel.Location = New System.Drawing.Point(346, 189)
        Me.cmdDirZiel.Name = "cmdDirZiel"
        Me.cmdDirZiel.Size = New System.Drawing.Size(20, 20)
        Me.cmdDirZiel.TabIndex = 34
        '
        'txtFolderZiel
        '
        Me.txtFolderZiel.Location = New System.Drawing.Point(22, 189)
        Me.txtFolderZiel.Name = "txtFolderZiel"
        Me.txtFolderZiel.ReadOnly = True
        Me.txtFolderZiel.Size = New System.Drawing.Size(324, 20)
        Me.txtFolderZiel.TabIndex = 35
        '
        'cmdDir
        '
        Me.cmdDir.Image = CType(resources.GetObject("cmdDir.Image"), System.Drawing.Image)
        Me.cmdDir.Location = New System.Drawing.Point(346, 130)
        Me.cmdDir.Name = "cmdDir"
        Me.cmdDir.Size = New System.Drawing.Size(20, 20)
        Me.cmdDir.TabIndex = 32
        '
        'txtFolder
        '
        Me.txtFolder.Location = New System.Drawing.Point(22, 130)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.ReadOnly = True
        Me.txtFolder.Size = New System.Drawing.Size(324, 20)
        Me.txtFolder.TabIndex = 33
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(319, 13)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = "Testet, ob nicht anonymisierte ERI-Dateien bereits vorhanden sind"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(269, 13)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Anhand Messungsdatum, Gerätetyp und Gerätenummer"
        '
        'frmCompERI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(473, 297)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdDirZiel)
        Me.Controls.Add(Me.txtFolderZiel)
        Me.Controls.Add(Me.cmdDir)
        Me.Controls.Add(Me.txtFolder)
        Me.Name = "frmCompERI"
        Me.Text = "Vergleich von ERI-Dateien"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdDirZiel As System.Windows.Forms.Button
    Friend WithEvents txtFolderZiel As System.Windows.Forms.TextBox
    Friend WithEvents cmdDir As System.Windows.Forms.Button
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents FolderDia As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
