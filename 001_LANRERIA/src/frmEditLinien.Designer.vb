Partial Class frmEditLinien
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents mTree As System.Windows.Forms.TreeView
    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditLinien))
        Me.mTree = New System.Windows.Forms.TreeView
        Me.SuspendLayout()
        '
        'mTree
        '
        Me.mTree.Location = New System.Drawing.Point(0, 0)
        Me.mTree.Name = "mTree"
        Me.mTree.Size = New System.Drawing.Size(240, 360)
        Me.mTree.TabIndex = 67
        '
        'frmEditLinien
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(240, 366)
        Me.Controls.Add(Me.mTree)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmEditLinien"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Kalibriereinrichtungen"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
