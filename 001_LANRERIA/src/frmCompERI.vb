' Checks a source folder of ERI files against an archive folder and reports, per file, whether its
' anonymised counterpart is already archived. Both folder buttons share one FolderDia and store
' the choice in mFolder or mFolderZiel. The start button passes both folders to VergleicheERI and
' shows the clsErrCol it returns through ShowErrCol2. VergleicheERI gets its inputs from
' GetFilenamesFromDir and GetDirStreckeFromDir, and both return Nothing rather than an empty list.
Imports System.IO
Public Class frmCompERI
    ''' <summary>
    ''' These defaults hold until a folder button is pressed. Cancelling the dialog sets the field
    ''' to an empty string, which VergleicheERI then reports as a folder not found.
    ''' </summary>
    Dim mFolder As String = "C:\ERI-Dateien"
    Dim mFolderZiel As String = "C:\ArchivLANRERIA"

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cmdDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDir.Click
        If FolderDia.ShowDialog() = Windows.Forms.DialogResult.OK Then
            mFolder = FolderDia.SelectedPath
        Else
            mFolder = ""
        End If
        Me.txtFolder.Text = mFolder
    End Sub

    Private Sub cmdDirZiel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDirZiel.Click
        If FolderDia.ShowDialog() = Windows.Forms.DialogResult.OK Then
            mFolderZiel = FolderDia.SelectedPath
        Else
            mFolderZiel = ""
        End If
        Me.txtFolderZiel.Text = mFolderZiel
    End Sub

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        ShowErrCol2(VergleicheERI(mFolder, mFolderZiel))
    End Sub

    ''' <summary>
    ''' Looks for each not anonymised ERI file of Quelle in the archive: under the archive's
    ''' sub-folder of its calibration line (first two characters), by the name that
    ''' CreateAnonymusFilename gives after MakeAnonym. One line per file.
    ''' </summary>
    Public Function VergleicheERI(ByVal Quelle As String, ByVal Archiv As String) As clsErrCol
        Dim Ergebnis As New clsErrCol
        Dim Dateien As SortedList
        Dim Strecken As SortedList
        Dim Prj As clsLANRERIAProjekt
        Dim Name As String
        Dim NameArchiv As String

        Ergebnis.Name = "Vergleich der ERI-Dateien in " & Quelle & " mit dem Archiv " & Archiv
        If Not Directory.Exists(Quelle) Or Not Directory.Exists(Archiv) Then
            Ergebnis.AddString("Quellordner oder Archivordner nicht gefunden")
            Return Ergebnis
        End If
        Dateien = GetFilenamesFromDir(Quelle, SUFFIX_ERI)
        If Dateien Is Nothing Then
            Ergebnis.AddString("Keine ERI-Dateien im Quellordner")
            Return Ergebnis
        End If
        ' This is Nothing when the archive has no sub-folder whose name has two or more
        ' characters, and every readable file is then reported as not in the archive.
        Strecken = GetDirStreckeFromDir(Archiv)
        For Each Name In Dateien.Keys
            Prj = New clsLANRERIAProjekt
            Prj.OptPrg = gOptPrg
            Try
                Prj.OpenProjekt(Path.Combine(Quelle, Name))
                ' Files that are already anonymous are passed over and get no line in the result.
                If Prj.IsAnonym Then Continue For
                Prj.MakeAnonym()
                NameArchiv = Prj.CreateAnonymusFilename()
            Catch
                Ergebnis.AddString(Name & ": nicht lesbar")
                Continue For
            End Try
            ' For example, NameArchiv "AB0815.eri" gives the key "AB"; if Strecken maps "AB" to
            ' "AB Nord", the file looked for is Archiv\AB Nord\AB0815.eri. AndAlso skips the
            ' lookup once Strecken is Nothing or lacks the key.
            If Strecken IsNot Nothing AndAlso Strecken.ContainsKey(NameArchiv.Substring(0, 2)) AndAlso
               File.Exists(Path.Combine(Archiv, Strecken(NameArchiv.Substring(0, 2)), NameArchiv)) Then
                Ergebnis.AddString(Name & ": im Archiv vorhanden als " & NameArchiv)
            Else
                Ergebnis.AddString(Name & ": nicht im Archiv")
            End If
        Next
        Return Ergebnis
    End Function


    ''' <summary>
    ''' Maps the first two characters of each direct sub-folder of Verzeichnis to that folder's full
    ''' name. GetFileSystemInfos runs before the Try, so a missing folder throws to the caller.
    ''' </summary>
    Public Function GetDirStreckeFromDir(ByVal Verzeichnis As String) As SortedList
        Dim ListeDirs As New SortedList
        Dim ext As DirectoryInfo = New DirectoryInfo(Verzeichnis)
        Dim SubDir As System.IO.FileSystemInfo
        Dim files As System.IO.FileSystemInfo() = ext.GetFileSystemInfos()

        Try
            For Each SubDir In files
                If (SubDir.Attributes And FileAttributes.Directory) = FileAttributes.Directory Then
                    If SubDir.Name.Length >= 2 Then
                        ' Keyed by the first two characters; of folders with a repeated prefix
                        ' the first one found is kept, and the scan goes on.
                        If Not ListeDirs.ContainsKey(SubDir.Name.Substring(0, 2)) Then ListeDirs.Add(SubDir.Name.Substring(0, 2), SubDir.Name)
                    End If
                End If
            Next
        Catch
        End Try

        ' An empty result becomes Nothing, which callers test instead of Count.
        If ListeDirs.Count = 0 Then ListeDirs = Nothing
        Return ListeDirs
    End Function
    ''' <summary>
    ''' Lists, as both key and value, the names of files directly in Verzeichnis whose extension
    ''' matches Suffix. Sub-folders are not searched.
    ''' </summary>
    Public Function GetFilenamesFromDir(ByVal Verzeichnis As String, ByVal Suffix As String) As SortedList
        Dim ListeFiles As New SortedList
        Dim ext As DirectoryInfo = New DirectoryInfo(Verzeichnis)
        Dim Fil As System.IO.FileSystemInfo
        Dim files As System.IO.FileSystemInfo() = ext.GetFileSystemInfos()

        For Each Fil In files
            If (Fil.Attributes And FileAttributes.Directory) = FileAttributes.Directory Then
            Else
                ' Extension includes the dot and compares without regard to case, so Suffix
                ' ".eri" also finds "a.ERI".
                If UCase(Fil.Extension) = UCase(Suffix) Then
                    ListeFiles.Add(Fil.Name, Fil.Name)
                End If
            End If
        Next

        If ListeFiles.Count = 0 Then ListeFiles = Nothing
        Return ListeFiles
    End Function

End Class
