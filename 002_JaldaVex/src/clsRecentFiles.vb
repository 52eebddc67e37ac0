'Klasse zum Bearbeiten/Merken der letzten geöffneten Dateien

''' <summary>
''' Klasse zur Verwaltung zuletzt geöffneter Dateien
''' </summary>
Public Class clsRecentFiles

    Public Const MAXRECENTFILES As Integer = 4

    Private mFiles As ArrayList

    'Return-Objects
    Public ReadOnly Property Files() As ArrayList
        Get
            ' Callers get the internal list itself. Only AddFile enforces the size limit and the
            ' no-duplicates rule.
            Return mFiles
        End Get
    End Property

    Public Sub Clear()
        mFiles.Clear()
    End Sub

    ''' <summary>
    ''' Neues File kommt in die Liste (an den Anfang vor dem letzten hin) und rutscht es muss runter
    ''' </summary>
    ''' <param name="Filename"></param>
    Public Sub AddFile(ByVal Filename As String)
        Dim pos As Integer = FindFile(Filename)
        If pos >= 0 Then
            mFiles.RemoveAt(pos)
        End If
        ' The duplicate is removed first, so re-adding a listed file never evicts another entry.
        ' Otherwise the oldest, last entry goes, and Count stays at most MAXRECENTFILES.
        If mFiles.Count = MAXRECENTFILES Then
            mFiles.RemoveAt(mFiles.Count - 1)
        End If
        mFiles.Insert(0, Filename) 'neuen Eintrag immer an den Anfang
    End Sub

    Public ReadOnly Property Count() As Long
        Get
            Return mFiles.Count()
        End Get
    End Property

    'gibt index von Filename zurück, -1 falls Datei nicht in Liste
    Private Function FindFile(ByVal Filename As String) As Integer
        Dim i As Integer
        Dim s As String
        For i = 0 To mFiles.Count - 1
            s = mFiles(i)
            If Filename = s Then
                Return i
            End If
        Next
        Return -1
    End Function

    Public Sub RemoveFile(ByVal Filename As String)
        Dim pos As Integer = FindFile(Filename)
        If pos >= 0 Then
            mFiles.RemoveAt(pos)
        End If
    End Sub

    Public Sub New()
        mFiles = New ArrayList
    End Sub

End Class
