' Shows a text file in RTBox. The caller sets Filename and then calls ShowFile, which reads the
' file line by line through VB file-number I/O. The Layout handler keeps the box filling the
' client area.
Option Strict Off
Option Explicit On

Public Class frmShowFile

    Private mFilename As String
    Private mInfo As String


    Public Property Filename() As String
        Get
            Filename = mFilename
        End Get
        Set(ByVal Value As String)
            mFilename = Value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub ShowFile()

        Dim DateiNummer As Integer
        DateiNummer = FreeFile()

        FileOpen(DateiNummer, mFilename, OpenMode.Input, OpenAccess.Read)
        While Not EOF(DateiNummer)
            Dim Zeile As String = LineInput(DateiNummer)
            ' Each line gets a newline appended, so the text ends with one. RTBox is never
            ' cleared, so a second call appends the file again.
            RTBox.Text &= Zeile & vbNewLine
        End While
        FileClose(DateiNummer)

    End Sub

    Private Sub frmShowFile_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles MyBase.Layout
        RTBox.Width = Me.ClientSize.Width
        RTBox.Height = Me.ClientSize.Height
    End Sub

    Private Sub frmShowFile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
