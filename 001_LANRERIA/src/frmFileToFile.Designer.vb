<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFileToFile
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFileToFile))
        Me.cmdBreak = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblFileIn = New System.Windows.Forms.Label()
        Me.txtFileIn = New System.Windows.Forms.TextBox()
        Me.txtFileOut = New System.Windows.Forms.TextBox()
        Me.lblFileOut = New System.Windows.Forms.Label()
        Me.cmdFileIn = New System.Windows.Forms.Button()
        Me.cmdFileOut = New System.Windows.Forms.Button()
        Me.FileDiaOpen = New System.Windows.Forms.OpenFileDialog()
        Me.FileDiaSave = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'cmdBreak
        '
        Me.cmdBreak.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdBreak.Location = New System.Drawing.Point(173, 124)
        Me.cmdBreak.Name = "cmdBreak"
        Me.cmdBreak.Size = New System.Drawing.Size(93, 32)
        Me.cmdBreak.TabIndex = 24
        Me.cmdBreak.Text = "Abbruch"
        Me.cmdBreak.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(46, 124)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(93, 32)
        Me.cmdOK.TabIndex = 23
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblFileIn
        '
        Me.lblFileIn.AutoSize = True
        Me.lblFileIn.Location = New System.Drawing.Point(16, 8)
        Me.lblFileIn.Name = "lblFileIn"
        Me.lblFileIn.Size = New System.Drawing.Size(69, 13)
        Me.lblFileIn.TabIndex = 19
        Me.lblFileIn.Text = "Eingabedatei"
        '
        'txtFileIn
        '
        Me.txtFileIn.Location = New System.Drawing.Point(15, 25)
        Me.txtFileIn.Name = "txtFileIn"
        Me.txtFileIn.Size = New System.Drawing.Size(259, 20)
        Me.txtFileIn.TabIndex = 17
        '
        'txtFileOut
        '
        Me.txtFileOut.Location = New System.Drawing.Point(15, 75)
        Me.txtFileOut.Name = "txtFileOut"
        Me.txtFileOut.Size = New System.Drawing.Size(259, 20)
        Me.txtFileOut.TabIndex = 18
        '
        'lblFileOut
        '
        Me.lblFileOut.AutoSize = True
        Me.lblFileOut.Location = New System.Drawing.Point(16, 58)
        Me.lblFileOut.Name = "lblFileOut"
        Me.lblFileOut.Size = New System.Drawing.Size(72, 13)
        Me.lblFileOut.TabIndex = 20
        Me.lblFileOut.Text = "Ausgabedatei"
        '
        'cmdFileIn
        '
        Me.cmdFileIn.Image = CType(resources.GetObject("cmdFileIn.Image"), System.Drawing.Image)
        Me.cmdFileIn.Location = New System.Drawing.Point(274, 25)
        Me.cmdFileIn.Name = "cmdFileIn"
        Me.cmdFileIn.Size = New System.Drawing.Size(25, 20)
        Me.cmdFileIn.TabIndex = 21
        Me.cmdFileIn.UseCompatibleTextRendering = True
        Me.cmdFileIn.UseVisualStyleBackColor = True
        '
        'cmdFileOut
        '
        Me.cmdFileOut.Image = CType(resources.GetObject("cmdFileOut.Image"), System.Drawing.Image)
        Me.cmdFileOut.Location = New System.Drawing.Point(274, 74)
        Me.cmdFileOut.Name = "cmdFileOut"
        Me.cmdFileOut.Size = New System.Drawing.Size(25, 20)
        Me.cmdFileOut.TabIndex = 22
        Me.cmdFileOut.UseCompatibleTextRendering = True
        Me.cmdFileOut.UseVisualStyleBackColor = True
        '
        'FileDiaOpen
        '
        Me.FileDiaOpen.FileName = "Datei auswählen"
        '
        'frmFileToFile
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdBreak
        Me.ClientSize = New System.Drawing.Size(313, 181)
        Me.Controls.Add(Me.cmdBreak)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblFileIn)
        Me.Controls.Add(Me.txtFileIn)
        Me.Controls.Add(Me.txtFileOut)
        Me.Controls.Add(Me.lblFileOut)
        Me.Controls.Add(Me.cmdFileIn)
        Me.Controls.Add(Me.cmdFileOut)
        Me.Name = "frmFileToFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdBreak As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents txtFileIn As System.Windows.Forms.TextBox
    Friend WithEvents txtFileOut As System.Windows.Forms.TextBox
    Friend WithEvents cmdFileIn As System.Windows.Forms.Button
    Friend WithEvents cmdFileOut As System.Windows.Forms.Button
    Friend WithEvents FileDiaOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FileDiaSave As System.Windows.Forms.SaveFileDialog
    Public WithEvents lblFileIn As System.Windows.Forms.Label
    Public WithEvents lblFileOut As System.Windows.Forms.Label
End Class
