Partial Class frmCtrlCreatePDF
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

    Friend WithEvents PrintDia As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PrintPrevDia As System.Windows.Forms.PrintPreviewDialog
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCtrlCreatePDF))
        Me.PrintDia = New System.Windows.Forms.PrintDialog
        Me.PrintDoc = New System.Drawing.Printing.PrintDocument
        Me.Label1 = New System.Windows.Forms.Label
        Me.PrintPrevDia = New System.Windows.Forms.PrintPreviewDialog
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(64, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "PDF-Datei wird erzeugt"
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
        'frmCtrlCreatePDF
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCtrlCreatePDF"
        Me.Text = "LANRERIA - Erstellung PDF-Datei"
        Me.ResumeLayout(False)

    End Sub

End Class
