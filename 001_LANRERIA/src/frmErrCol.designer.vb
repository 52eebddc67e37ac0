<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmErrCol
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mTree As System.Windows.Forms.TreeView
    Friend WithEvents FileDiaSave As System.Windows.Forms.SaveFileDialog
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmErrCol))
        Me.mTree = New System.Windows.Forms.TreeView
        Me.FileDiaSave = New System.Windows.Forms.SaveFileDialog
        Me.SuspendLayout()
        '
        'mTree
        '
        Me.mTree.ImageIndex = -1
        Me.mTree.Location = New System.Drawing.Point(8, 16)
        Me.mTree.Name = "mTree"
        Me.mTree.SelectedImageIndex = -1
        Me.mTree.Size = New System.Drawing.Size(304, 464)
        Me.mTree.TabIndex = 1
        '
        'frmErrCol
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(328, 494)
        Me.Controls.Add(Me.mTree)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmErrCol"
        Me.Text = "frmErrCol"
        Me.ResumeLayout(False)

    End Sub

End Class
