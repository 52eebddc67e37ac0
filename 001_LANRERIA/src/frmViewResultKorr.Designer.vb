<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmViewResultKorr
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

    Friend WithEvents viewStrecken As System.Windows.Forms.ListView
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.viewStrecken = New System.Windows.Forms.ListView
        Me.SuspendLayout()
        '
        'viewStrecken
        '
        Me.viewStrecken.Location = New System.Drawing.Point(0, 8)
        Me.viewStrecken.Name = "viewStrecken"
        Me.viewStrecken.Size = New System.Drawing.Size(856, 512)
        Me.viewStrecken.TabIndex = 32
        '
        'frmViewResultKorr
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(864, 534)
        Me.Controls.Add(Me.viewStrecken)
        Me.Name = "frmViewResultKorr"
        Me.Text = "Korrektionen"
        Me.ResumeLayout(False)

    End Sub

End Class
