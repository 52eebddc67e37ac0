''' <summary>
''' A dialog that asks for an input and an output file path. The caller sets the labels, suffixes,
''' starting paths and HideCmd before showing it, and Load copies them into the controls. The browse
''' buttons and typing both fill the text boxes, and any change to the input box rewrites the output
''' box from the input's folder and base name. Only an OK close that passes validation writes the
''' boxes back to FileIn and FileOut, which the caller reads afterwards.
''' </summary>
Public Class frmFileToFile
#Region "Properties"
    Private mFileIn As String
    Private mFileOut As String
    Private mSuffixFileIn As String
    Private mSuffixFileOut As String
    ''' <summary>
    ''' Read only in Load, so it must be set before the form is shown; the same holds for the label
    ''' and path properties.
    ''' </summary>
    Private mHideCmd As Boolean = False
    Private mBezFileIn As String = "Eingabedatei"
    Private mBezFileOut As String = "Ausgabedatei"

    Public Property HideCmd As Boolean
        Get
            Return mHideCmd
        End Get
        Set(value As Boolean)
            mHideCmd = value
        End Set
    End Property
    Public Property SuffixFileIn As String
        Get
            Return mSuffixFileIn
        End Get
        Set(ByVal value As String)
            mSuffixFileIn = value
        End Set
    End Property
    Public Property FileIn As String
        Get
            Return mFileIn
        End Get
        Set(ByVal value As String)
            mFileIn = value
        End Set
    End Property
    Public Property FileOut As String
        Get
            Return mFileOut
        End Get
        Set(ByVal value As String)
            mFileOut = value
        End Set
    End Property
    Public Property SuffixFileOut As String
        Get
            Return mSuffixFileOut
        End Get
        Set(ByVal value As String)
            mSuffixFileOut = value
        End Set
    End Property
    Public Property BezFileIn As String
        Get
            Return mBezFileIn
        End Get
        Set(ByVal value As String)
            mBezFileIn = value
        End Set
    End Property
    Public Property BezFileOut As String
        Get
            Return mBezFileOut
        End Get
        Set(ByVal value As String)
            mBezFileOut = value
        End Set
    End Property
#End Region
    Private Sub cmdFileIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFileIn.Click
        'Eingabedatei auwählen
        FileDiaOpen.Filter = "Eingabedateien (" & mSuffixFileIn & ")|*" & mSuffixFileIn & "|Alle Dateien (*.*)|*.*"
        ' Pre-fills the dialog's name box with just the suffix, for example ".txt".
        FileDiaOpen.FileName = mSuffixFileIn
        FileDiaOpen.Title = "Eingabedatei auswählen"
        If FileDiaOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' An OK with an empty name leaves the text box as it was.
            If FileDiaOpen.FileName <> "" Then
                ' Setting the input box fires txtFileIn_TextChanged, so the output box is
                ' overwritten as well.
                txtFileIn.Text = FileDiaOpen.FileName
            End If
        End If
    End Sub

    Private Sub cmdFileOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFileOut.Click
        'Ausgabedatei auswählen
        FileDiaSave.Filter = "Ausgabedateien (" & SuffixFileOut & ")|*" & mSuffixFileOut & "|Alle Dateien (*.*)|*.*"
        FileDiaSave.FileName = mSuffixFileOut
        FileDiaSave.Title = "Ausgabedatei auswählen"
        If FileDiaSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If FileDiaSave.FileName <> "" Then
                txtFileOut.Text = FileDiaSave.FileName
            End If
        End If
    End Sub

    Private Sub frmFileToFile_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Checks run only for an OK result; any other close skips them and leaves FileIn and
        ' FileOut unchanged.
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            'Checks
            If txtFileIn.Text = "" Then
                MsgBox("Name der Eingabedatei fehlt")
                ' Cancelling the close keeps the form open so the user can correct the entry.
                e.Cancel = True
                Return
            End If
            If txtFileOut.Text = "" Then
                MsgBox("Name der Ausgabedatei fehlt")
                e.Cancel = True
                Return
            End If
            ' Compares the raw text, not resolved paths.
            If txtFileIn.Text = txtFileOut.Text Then
                MsgBox("Ein- und Ausgabedatei sind identisch")
                e.Cancel = True
                Return
            End If
            ' Fields are updated only after all three checks pass.
            mFileIn = txtFileIn.Text
            mFileOut = txtFileOut.Text
        End If
    End Sub
    Private Sub frmFileToFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        lblFileIn.Text = mBezFileIn
        lblFileOut.Text = mBezFileOut
        ' This assignment can fire TextChanged and derive an output name, so the output box must
        ' be filled after it for a caller-supplied FileOut to win.
        txtFileIn.Text = mFileIn
        txtFileOut.Text = mFileOut
        If mHideCmd Then
            cmdFileIn.Visible = Not mHideCmd
            cmdFileOut.Visible = Not mHideCmd
        End If
    End Sub

    Public Sub New()
        ' Defaults set before InitializeComponent; callers override them through the properties
        ' before the form loads.
        mSuffixFileIn = ".txt"
        mSuffixFileOut = ".txt"
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
    End Sub

    Private Sub txtFileIn_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtFileIn.TextChanged
        ' A blank or whitespace-only input leaves the output box untouched.
        If txtFileIn.Text.Trim() = "" Then Exit Sub
        Dim LFile As String = System.IO.Path.GetFileNameWithoutExtension(txtFileIn.Text)
        Dim Dir As String = System.IO.Path.GetDirectoryName(txtFileIn.Text)
        ' Example: input "C:\data\in.csv" with suffix ".txt" gives "C:\data\in.txt", and a bare
        ' "in.csv" gives "in.txt". Any typed output name is replaced whenever the input changes.
        If Dir <> "" Then Dir = Dir & System.IO.Path.DirectorySeparatorChar
        txtFileOut.Text = Dir & LFile & mSuffixFileOut
    End Sub
End Class
