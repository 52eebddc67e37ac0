' Holds the program's options, operator details and list of open projects, and loads them from INI
' files through the Windows profile API. LoadOptions reads the main file named by Filename and
' checks its version. It then reads the general keys and calls LoadOptUser for the logo flag, the
' maximum measurement count, the evaluator and the recent-file list. LoadVerwDaten reads operator
' details and calibration lines from an administration file, decoding it to a temporary file first
' when IsCodedData is set; LoadLogo and LoadWappen load images. SaveOptions writes keys back, and
' several setters raise Changed until the next successful load or save.
Imports System.Drawing
Imports System.IO

''' <summary>
''' Klasse mit Programmoptionen, welche ini-Datei-gesteuert laufen
''' </summary>
Public Class clsOptPrg

    ' Konstanten für Version und Sektionen der Initialisierungsdatei(en)
    ' bei Fehlen oder Veralten einer Initialisierungsdatei wird ein Fehler erzeugt
    Private Const VERSION_ERICHINI As String = "20090519"
    ''' <summary>
    ''' Compared as a string against the Version key of the operator section in
    ''' ReadInfosInstFromIniFile, so an older text value makes that method keep all operator
    ''' defaults.
    ''' </summary>
    Private Const VERSION_ERICHBETREIBER As String = "20150224"
    Private Const SEKT_ERICHBETREIBER As String = "ERICHBETREIBER"
    ' Konstanten, die in anderen Modulen verwendet werden
    Public Const KENNLAND_SACHENANHALT As String = "ST"

    ''' <summary>
    ''' Calibration lines: filled from the administration file by LoadVerwDaten, and extended by a
    ''' test line when the main file sets AddTestStrecke to 1.
    ''' </summary>
    Private mEichlinien As New clsLANRERIALinien 'Linien
    Private mAuswerter As String
    Private mAfgName As String
    Private mAfgVorname As String
    Private mAfgInstitution As String
    Private mBeobachter As String
    Private mLogoBestaetigen As Boolean
    Private mDirMess As String
    ''' <summary>
    ''' Path of the main INI file. LoadOptions reads it, SaveOptions writes it, and LoadOptUser and
    ''' SaveUserOptions use it when not in multi-user mode.
    ''' </summary>
    Private mFilename As String
    ''' <summary>
    ''' Path of the per-user INI file. LoadOptUser and SaveUserOptions use it instead of mFilename
    ''' when multi-user mode is active.
    ''' </summary>
    Private mFilenameUser As String
    ''' <summary>
    ''' Entries are appended by LoadOptUser in key order 1, 2, 3 …; SaveUserOptions writes them back
    ''' under the same numbering.
    ''' </summary>
    Private mRecentFiles As New clsRecentFiles
    ''' <summary>
    ''' Set by SetChanged when a tracked setter receives a different value. It is cleared only at
    ''' the end of a complete LoadOptions run and after SaveOptionsAs.
    ''' </summary>
    Private mChanged As Boolean

    Private mFileAktPrj As String
    Private mAktPrj As clsLANRERIAProjekt
    ''' <summary>
    ''' Holds clsLANRERIAProjekt objects. mAktPrj normally points at one of them, or is Nothing
    ''' after every project is closed.
    ''' </summary>
    Private mProjekte As New ArrayList
    ''' <summary>
    ''' Counts calls to AddProjekt. Closing projects does not lower it, so it can exceed
    ''' mProjekte.Count.
    ''' </summary>
    Private mAnzAdminProjekte As Integer
    Private mAnzMaxMess As Integer
    ''' <summary>
    ''' Selects the per-user file in LoadOptions and SaveUserOptions.
    ''' </summary>
    Private mMultiUser As Boolean

    Private mPrintProfil As String
    Private mNant As Long
    Private mProtmodus As Long

    ' Variablen für Projektdaten, welche verändert werden dürfen
    Private mInstName As String = "Musterbehörde Beispielstadt"
    ''' <summary>
    ''' The mInst defaults stay in use until ReadInfosInstFromIniFile reads an operator section of
    ''' sufficient version. Each key missing from that section keeps the value held at that moment.
    ''' </summary>
    Private mInstFb As String = "Vermessungsamt Muster"
    Private mInstFb2 As String = "Abteilung 12"
    Private mInstTel As String = "01234 567 890"
    Private mInstFax As String = "01234 567 891"
    Private mInstEMail As String = "kalibrierung@musterbehoerde.example"
    Private mInstLandKurz As String = "NRW"
    Private mInstLandKenn As String = "NW"
    Private mInstStrasse As String = "Musterstraße 1"
    Private mInstOrt As String = "12345 Beispielstadt"
    Private mInstLogo As Image = Nothing

    ''' <summary>
    ''' Coat-of-arms file names, relative to the directory passed to LoadWappen.
    ''' ReadInfosInstFromIniFile can replace them.
    ''' </summary>
    Private mFileWappenDeck1 As String = "Wappen.png"
    ''' <summary>
    ''' An empty name makes LoadWappen skip this image, so ImgWappenDeck2 stays Nothing unless the
    ''' administration file names a file.
    ''' </summary>
    Private mFileWappenDeck2 As String = ""
    Private mFileWappenZert As String = "Wappen.png"
    ''' <summary>
    ''' Filled by LoadWappen through LoadImg. Each is Nothing when its file is missing or fails to
    ''' load.
    ''' </summary>
    Private mImgWappenDeck1 As Image = Nothing
    Private mImgWappenDeck2 As Image = Nothing
    Private mImgWappenZert As Image = Nothing

    ' Flag für verschlüsselte Verwaltungsdatei
    Private mIsCodedData As Boolean = False

    ' Flag für Archivierung LANRERIA-Projekte
    Private mIsArchiv As Boolean = True


    ''' <summary>
    ''' When True, LoadVerwDaten and LoadLogo run the file through clsFileCoder before reading it.
    ''' It must therefore be set before those calls.
    ''' </summary>
    Public Property IsCodedData As Boolean
        Get
            Return mIsCodedData
        End Get
        Set(value As Boolean)
            mIsCodedData = value
        End Set
    End Property

    ''' <summary>
    ''' Eichstelle
    ''' </summary>
    Public Property InstName() As String
        Get
            Return mInstName
        End Get
        Set(ByVal Value As String)
            mInstName = Value
        End Set
    End Property

    Public Property InstFb2() As String
        Get
            Return mInstFb2
        End Get
        Set(ByVal Value As String)
            mInstFb2 = Value
        End Set
    End Property

    Public Property InstFb() As String
        Get
            Return mInstFb
        End Get
        Set(ByVal Value As String)
            mInstFb = Value
        End Set
    End Property

    Public Property InstTel() As String
        Get
            Return mInstTel
        End Get
        Set(ByVal Value As String)
            mInstTel = Value
        End Set
    End Property

    Public Property InstFax() As String
        Get
            Return mInstFax
        End Get
        Set(ByVal Value As String)
            mInstFax = Value
        End Set
    End Property

    Public Property InstEMail() As String
        Get
            Return mInstEMail
        End Get
        Set(ByVal Value As String)
            mInstEMail = Value
        End Set
    End Property

    Public Property InstLandKurz() As String
        Get
            Return mInstLandKurz
        End Get
        Set(ByVal Value As String)
            mInstLandKurz = Value
        End Set
    End Property

    Public Property InstLandKenn() As String
        Get
            Return mInstLandKenn
        End Get
        Set(ByVal Value As String)
            mInstLandKenn = Value
        End Set
    End Property

    Public Property InstStrasse() As String
        Get
            Return mInstStrasse
        End Get
        Set(ByVal Value As String)
            mInstStrasse = Value
        End Set
    End Property

    Public Property InstOrt() As String
        Get
            Return mInstOrt
        End Get
        Set(ByVal Value As String)
            mInstOrt = Value
        End Set
    End Property

    Public Property InstLogo() As Image
        Get
            Return mInstLogo
        End Get
        Set(ByVal Value As Image)
            mInstLogo = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only from outside. Only LoadWappen assigns it.
    ''' </summary>
    Public ReadOnly Property ImgWappenDeck1() As Image
        Get
            Return mImgWappenDeck1
        End Get
    End Property


    Public ReadOnly Property ImgWappenDeck2() As Image
        Get
            Return mImgWappenDeck2
        End Get
    End Property


    Public ReadOnly Property ImgWappenZert() As Image
        Get
            Return mImgWappenZert
        End Get
    End Property

    ''' <summary>
    ''' Aufzeichnungsoptionen für Protokoll
    ''' </summary>
    Public Property Protmodus() As Long
        Get
            Return mProtmodus
        End Get
        Set(ByVal Value As Long)
            mProtmodus = Value
        End Set
    End Property

    ''' <summary>
    ''' Filterungsparameter an den Rohmessdaten
    ''' </summary>
    Public ReadOnly Property Nant() As Long
        Get
            ' Set to 2 in the constructor and not read from or written to any INI file here.
            Return mNant
        End Get
    End Property

    ''' <summary>
    ''' Name des Druckprofils
    ''' </summary>
    Public Property PrintProfil() As String
        Get
            Return mPrintProfil
        End Get
        Set(ByVal Value As String)
            mPrintProfil = Value
        End Set
    End Property

    ''' <summary>
    ''' Maximale Anzahl der Messungen
    ''' </summary>
    ''' <remarks>muss zwischen 3 und 6 liegen</remarks>
    Public Property AnzMaxMess() As Integer
        Get
            Return mAnzMaxMess
        End Get
        Set(ByVal Value As Integer)
            ' No range check here. Only LoadOptUser rejects values outside 3 to 6, and only when
            ' reading them from a file.
            mAnzMaxMess = Value
        End Set
    End Property

    ''' <summary>
    ''' Anzahl der hinzugefügten Projekte
    ''' </summary>
    Public ReadOnly Property AnzAdminProjekte() As Integer
        Get
            ' Grows by one per AddProjekt call and never shrinks. It is not the number of
            ' currently open projects.
            Return mAnzAdminProjekte
        End Get
    End Property

    ''' <summary>
    ''' Collection der offenen Projekte
    ''' </summary>
    Public ReadOnly Property Projekte() As ArrayList
        Get
            Projekte = mProjekte
        End Get
    End Property

    ''' <summary>
    ''' Referenz auf aktuelles LANRERIA-Projekt
    ''' </summary>
    Public Property AktPrj() As clsLANRERIAProjekt
        Get
            AktPrj = mAktPrj
        End Get
        Set(ByVal Value As clsLANRERIAProjekt)
            mAktPrj = Value
        End Set
    End Property

    ''' <summary>
    ''' Pfad des aktuellen Projektes
    ''' </summary>
    Public ReadOnly Property FileAktPrj() As String
        Get
            FileAktPrj = mFileAktPrj
        End Get
    End Property

    ''' <summary>
    ''' Zeigt an, ob in der aktuellen Sitzung was geändert und nicht wieder gespeichert wurde
    ''' </summary>
    Public ReadOnly Property Changed() As Boolean
        Get
            ' True after a SetChanged-tracked setter received a new value and no save or full load
            ' followed.
            Return mChanged
        End Get
    End Property

    ''' <summary>
    ''' Liste der zuletzt geöffneten Dateien
    ''' </summary>
    Public ReadOnly Property RecentFiles() As clsRecentFiles
        Get
            Return mRecentFiles
        End Get
    End Property

    ''' <summary>
    ''' Logo bestätigen
    ''' </summary>
    Public Property LogoBestaetigen() As Boolean
        Get
            Return mLogoBestaetigen
        End Get
        Set(ByVal Value As Boolean)
            ' SetChanged must run before the assignment because it compares the old field value
            ' with the new one. After the assignment both would match, and the change would go
            ' unflagged.
            SetChanged(mLogoBestaetigen, Value)
            mLogoBestaetigen = Value
        End Set
    End Property

    ''' <summary>
    ''' Standardverzeichnis für Messdaten
    ''' </summary>
    Public Property DirMess() As String
        Get
            Return mDirMess
        End Get
        Set(ByVal Value As String)
            SetChanged(mDirMess, Value)
            mDirMess = Value
        End Set
    End Property

    Public Property Filename() As String
        Get
            ' Unlike DirMess or Auswerter, this setter does not call SetChanged, so changing the
            ' file name leaves Changed untouched.
            Return mFilename
        End Get
        Set(ByVal Value As String)
            mFilename = Value
        End Set
    End Property

    Public Property FilenameUser() As String
        Get
            Return mFilenameUser
        End Get
        Set(ByVal Value As String)
            mFilenameUser = Value
        End Set
    End Property

    ''' <summary>
    ''' Standardauswerter für Protokoll
    ''' </summary>
    Public Property Auswerter() As String
        Get
            Return mAuswerter
        End Get
        Set(ByVal Value As String)
            SetChanged(mAuswerter, Value)
            mAuswerter = Value
        End Set
    End Property


    ''' <summary>
    ''' Standardauftraggeber - Nachname
    ''' </summary>
    Public Property AfgName() As String
        Get
            Return mAfgName
        End Get
        Set(ByVal Value As String)
            SetChanged(mAfgName, Value)
            mAfgName = Value
        End Set
    End Property

    ''' <summary>
    ''' Standardauftraggeber - Vorname
    ''' </summary>
    Public Property AfgVorname() As String
        Get
            Return mAfgVorname
        End Get
        Set(ByVal Value As String)
            SetChanged(mAfgVorname, Value)
            mAfgVorname = Value
        End Set
    End Property

    ''' <summary>
    ''' Standardauftraggeber - Institution
    ''' </summary>
    Public Property AfgInstitution() As String
        Get
            Return mAfgInstitution
        End Get
        Set(ByVal Value As String)
            SetChanged(mAfgInstitution, Value)
            mAfgInstitution = Value
        End Set
    End Property

    ''' <summary>
    ''' Standardbeobachter für Protokoll
    ''' </summary>
    Public Property Beobachter() As String
        Get
            Return mBeobachter
        End Get
        Set(ByVal Value As String)
            SetChanged(mBeobachter, Value)
            mBeobachter = Value
        End Set
    End Property

    ''' <summary>
    ''' Kalibrierstrecken
    ''' </summary>
    Public ReadOnly Property KalStrecken() As clsLANRERIALinien
        Get
            ' Returns the same instance that LoadVerwDaten and LoadOptions fill, so callers see
            ' lines added later.
            Return mEichlinien
        End Get
    End Property

    Public ReadOnly Property IsArchiv() As Boolean
        Get
            ' True by default. LoadOptions sets it from the Archivieren key, where only the exact
            ' text "1" gives True.
            Return mIsArchiv
        End Get
    End Property

    ' Konstruktor der Klasse
    Public Sub New()
        ' Standardeinstellungen
        mProtmodus = clsProtokoll.PROT_STANDARD
        ' 6 is the upper end of the 3–6 range that LoadOptUser accepts. It serves as the default
        ' when the AnzMaxMess key is missing.
        mAnzMaxMess = 6
        mNant = 2
    End Sub


    ''' <summary>
    ''' Reads the user-specific keys from the main file (MultiUser False) or the per-user file
    ''' (MultiUser True). Each read passes the current field value as the default, so missing keys
    ''' keep it. It returns Nothing on success, or when the per-user file is missing. It returns a
    ''' clsErrCol with messages on a missing or old version or an out-of-range AnzMaxMess; in those
    ''' cases the keys after the failing step are not read.
    ''' </summary>
    Public Function LoadOptUser(ByVal MultiUser As Boolean) As clsErrCol

        Dim Ret As New clsErrCol
        Dim CntFile As Integer
        Dim res As Long
        Dim key As String
        Dim Path As String
        Dim Value As String = ""
        Dim Version As String
        ' MAX_PATH characters matches the size passed to every read. Longer values come back cut off.
        Dim Buffer As String = New String(CChar(vbNullChar), MAX_PATH)

        key = "LANRERIA"
        ' Only the file choice depends on MultiUser here; the keys read are the same for both
        ' files.
        If Not MultiUser Then
            Path = Me.mFilename
        Else
            Path = Me.mFilenameUser
        End If
        ' The existence and version checks run only for the per-user file. The main file is
        ' checked earlier by LoadOptions.
        If MultiUser Then
            ' User aus Standardversion
            If Not File.Exists(Path) Then
                ' Fehlt die Datei, so werden die Defaultwerte in den Variablen übernommen
                Exit Function
            End If

            ' Check Version
            res = GetPrivateProfileString(key, "Version", Value, Buffer, MAX_PATH, Path)
            ' GetPrivateProfileString returns the number of characters copied. With an empty
            ' default, 0 means the Version key is missing or empty.
            If res = 0 Then
                Ret.AddString("Versionskennung nicht in Initialisierungsdatei gefunden")
                Ret.AddString("Überprüfen Sie die Initialisierungsdatei " & Path)
                Return Ret
            End If
            Version = Left$(Buffer, CInt(res))
            ' String comparison, not numeric: the text read must sort at or after VERSION_ERICHINI
            ' character by character.
            If Version < VERSION_ERICHINI Then
                Ret.AddString("Version der Initialisierungsdatei veraltet")
                Return Ret
            End If
        End If

        ' LogoBestaetigen auslesen
        If mLogoBestaetigen Then Value = "1" Else Value = "0"
        ' The current flag is passed as the default, so a missing key leaves mLogoBestaetigen as
        ' it was.
        res = GetPrivateProfileString(key, "LogoBestaetigen", Value, Buffer, MAX_PATH, Path)
        Value = Left$(Buffer, CInt(res))
        ' Only the exact text "0" clears the flag. Any other value, such as "yes" or "2", sets it
        ' to True.
        If Value = "0" Then
            mLogoBestaetigen = False
        Else
            mLogoBestaetigen = True
        End If

        ' AnzMaxMess
        Value = mAnzMaxMess.ToString
        res = GetPrivateProfileString(key, "AnzMaxMess", Value, Buffer, MAX_PATH, Path)
        ' CInt throws on non-numeric text, for example "six". Through LoadOptions that ends in its
        ' catch block.
        mAnzMaxMess = CInt(Left$(Buffer, CInt(res)))
        ' Example: a stored 7 fails the check and returns the error. The field then already holds
        ' 7, and Auswerter and the recent files are not read.
        If mAnzMaxMess < 3 Or mAnzMaxMess > 6 Then
            Ret.AddString("Ungültiger Eintrag zum Schlüssel AnzMaxMess")
            Ret.AddString("Überprüfen Sie die Initialisierungsdatei " & Path)
            Return Ret
        End If

        ' Auswerter
        Value = mAuswerter
        res = GetPrivateProfileString(key, "Auswerter", Value, Buffer, MAX_PATH, Path)
        mAuswerter = Left$(Buffer, CInt(res))

        ' Zuletzt bearbeitete Dateien
        key = "RecentFiles"
        ' Empty default, so a missing numbered key yields length 0 and ends the loop below.
        Value = ""
        ' Reads keys "1", "2", … up to MAXRECENTFILES, the numbering SaveUserOptions writes.
        For CntFile = 1 To clsRecentFiles.MAXRECENTFILES
            res = GetPrivateProfileString(key, CntFile.ToString, Value, Buffer, MAX_PATH, Path)

            ' Stops at the first gap. With keys 1, 2 and 4 present, only the first two files are
            ' added.
            If res <= 0 Then Exit For
            ' Appends without clearing, so entries already in the list remain ahead of the newly
            ' read ones.
            Me.mRecentFiles.Files.Add(Left$(Buffer, CInt(res)))
        Next

        ' A Nothing result tells callers such as LoadOptions that there is nothing to merge.
        If Ret.Count = 0 Then Ret = Nothing
        Return Ret

    End Function

    ''' <summary>
    ''' Liest Optionen mit allgemeiner Bedeutung aus Initialisierungsdatei(en)
    ''' </summary>
    Public Function LoadOptions() As clsErrCol

        ' Messages are gathered in Ret, and each early problem leaves the Try block through Exit
        ' Try. Fields already read keep their new values; later fields keep their previous ones.
        ' mChanged is cleared only when the whole sequence completes.
        Dim Ret As New clsErrCol
        Dim res As Long
        Dim Ret1 As clsErrCol
        Dim Pfad As String
        Dim Entries As New ArrayList
        Dim key As String
        Dim Value As String = ""
        Dim Version As String
        Dim Buffer As String = New String(CChar(vbNullChar), MAX_PATH)

        Pfad = mFilename
        Try
            ' Check, ob Datei vorhanden ist
            If Not File.Exists(Pfad) Then
                Ret.AddString("Initialisierungsdatei " & Pfad & " nicht gefunden")
                Ret.AddString("Es werden die Grundeinstellungen von Vermessungsamt Muster verwendet")
                ' ErrCode 2 marks a missing file, the same code used by LoadVerwDaten, LoadLogo,
                ' LoadImg and ReadInfosInstFromIniFile.
                Ret.ErrCode = 2
                Exit Try
            End If
            ' Check Version
            key = "LANRERIA"
            res = GetPrivateProfileString(key, "Version", Value, Buffer, MAX_PATH, Pfad)
            ' Without a Version key, no other option is read and all fields keep their current
            ' values.
            If res = 0 Then
                Ret.AddString("Versionskennung nicht in Initialisierungsdatei gefunden")
                Ret.AddString("Überprüfen Sie die Initialisierungsdatei " & Pfad)
                Exit Try
            End If
            Version = Left$(Buffer, CInt(res))
            If Version < VERSION_ERICHINI Then
                Ret.AddString("Version der Initialisierungsdatei veraltet")
                Exit Try
            End If


            ' Lesen der LANRERIA-Ini-Datei
            ' Anzeigen der Testlinie
            Value = "0"
            res = GetPrivateProfileString(key, "AddTestStrecke", Value, Buffer, MAX_PATH, Pfad)
            Value = Left$(Buffer, CInt(res))
            ' Only the exact text "1" adds the test line. Repeated LoadOptions calls would call
            ' AddTestLinie again each time.
            If Value = "1" Then Me.mEichlinien.AddTestLinie()

            ' User
            Value = ""
            res = GetPrivateProfileString(key, "User", Value, Buffer, MAX_PATH, Pfad)
            Value = Left$(Buffer, CInt(res))

            key = "LANRERIA"

            ' Messdaten
            Value = Me.mDirMess
            ' Each value below uses the field's current content as the default. Missing keys
            ' therefore leave the field unchanged instead of blanking it.
            res = GetPrivateProfileString(key, "DirMess", Value, Buffer, MAX_PATH, Pfad)
            Me.mDirMess = Left$(Buffer, CInt(res))

            ' Sonstige Daten
            Value = Me.mAfgName
            res = GetPrivateProfileString(key, "AfgName", Value, Buffer, MAX_PATH, Pfad)
            Me.mAfgName = Left$(Buffer, CInt(res))

            Value = Me.mAfgVorname
            res = GetPrivateProfileString(key, "AfgVorname", Value, Buffer, MAX_PATH, Pfad)
            Me.mAfgVorname = Left$(Buffer, CInt(res))

            Value = Me.mAfgInstitution
            res = GetPrivateProfileString(key, "AfgInstitution", Value, Buffer, MAX_PATH, Pfad)
            Me.mAfgInstitution = Left$(Buffer, CInt(res))

            Value = Me.mBeobachter
            res = GetPrivateProfileString(key, "Beobachter", Value, Buffer, MAX_PATH, Pfad)
            Me.mBeobachter = Left$(Buffer, CInt(res))

            Value = Me.mPrintProfil
            res = GetPrivateProfileString(key, "Druckprofil", Value, Buffer, MAX_PATH, Pfad)
            Me.mPrintProfil = Left$(Buffer, CInt(res))

            Value = CStr(mProtmodus)
            res = GetPrivateProfileString(key, "Protokoll", Value, Buffer, MAX_PATH, Pfad)
            ' CLng throws on non-numeric text. That exception lands in the catch block below with
            ' ERRCOL_ERROR.
            Me.mProtmodus = CLng(Left$(Buffer, CInt(res)))

            If mIsArchiv Then Value = "1" Else Value = "0"
            res = GetPrivateProfileString(key, "Archivieren", Value, Buffer, MAX_PATH, Pfad)
            ' Only the exact text "1" enables archiving; "0", "yes" or an empty value disable it.
            If Left$(Buffer, CInt(res)) = "1" Then
                mIsArchiv = True
            Else
                mIsArchiv = False
            End If

            ' The main file's user keys are read first. In multi-user mode the per-user file is
            ' read afterwards, so its values override the main file's.
            Ret1 = LoadOptUser(False)
            If mMultiUser Then
                Ret1 = LoadOptUser(True)
            End If
            ' Ret1 holds the result of the last LoadOptUser call made above.
            If Ret1 IsNot Nothing Then Ret.AddCol(Ret1)

            ' Nicht gespeichert
            mChanged = False

        Catch ex As Exception
            ' ERRCOL_ERROR marks an unexpected exception, including a CInt or CLng failure on a malformed
            ' numeric entry in either file.
            Ret.ErrCode = clsErrCol.ERRCOL_ERROR
            Ret.AddString("Allgemeiner Fehler: " & Err.Description)
        End Try

        ' Ret keeps its messages and ErrCode and gets a name that includes the file path. The
        ' caller receives Nothing only when no message was recorded.
        If Ret.Count = 0 Then Ret = Nothing Else Ret.Name = "Fehler beim Lesen der Initialisierungsdatei: " & Pfad
        LoadOptions = Ret
    End Function
    ''' <summary>
    ''' Liest alle Projektdaten aus der Verwaltungsdatei ein, d.h. Daten:
    ''' - Personaldaten
    ''' - Standardlinien
    ''' </summary>
    ''' <param name="FileVerwDaten">Dateiname mit vollem Pfad</param>
    ''' <returns>Fehlermeldungen der Rückgabecollection</returns>
    Public Function LoadVerwDaten(ByVal FileVerwDaten As String) As clsErrCol
        ' Reads operator details first, then calibration lines, and collects the messages of both
        ' into Ret. When the file is missing, neither reader runs and ErrCode is 2.
        Dim Ret As New clsErrCol
        Dim Ret1 As clsErrCol

        ' The existence check comes first, so for a coded file nothing is decoded when the source
        ' does not exist.
        If Not File.Exists(FileVerwDaten) Then
            Ret.AddString("Datei " & FileVerwDaten & " nicht gefunden")
            Ret.ErrCode = 2

        ElseIf mIsCodedData Then
            ' Verschlüsselte Datei temporär entschlüsseln
            Dim TempFile As String = ""
            Dim Code(4) As Byte

            ' Schlüssel (Platzhalter)
            Code(0) = 0 : Code(1) = 0 : Code(2) = 0 : Code(3) = 0 : Code(4) = 0
            ' The decoded content is written to a fixed name in the system temp directory. Both
            ' readers below read from that name before it is deleted.
            TempFile = Path.GetTempPath() & "\LanreriaVerwDaten.INI"
            clsFileCoder.CodiereFile(FileVerwDaten, TempFile, Code)

            ' Both reads use the decoded copy. The original coded file is never passed to the INI
            ' readers.
            Ret1 = ReadInfosInstFromIniFile(TempFile)
            If Ret1 IsNot Nothing Then Ret.AddCol(Ret1)
            Ret1 = mEichlinien.ReadFromIniFile(TempFile)
            If Ret1 IsNot Nothing Then Ret.AddCol(Ret1)
            File.Delete(TempFile)

        ElseIf FileVerwDaten <> "" Then

            ' Plain file: the same two readers run directly on the given path.
            Ret1 = ReadInfosInstFromIniFile(FileVerwDaten)
            If Ret1 IsNot Nothing Then Ret.AddCol(Ret1)
            Ret1 = mEichlinien.ReadFromIniFile(FileVerwDaten)
            If Ret1 IsNot Nothing Then Ret.AddCol(Ret1)

        End If

        If Ret.Count = 0 Then Ret = Nothing Else Ret.Name = "Fehler beim Lesen der Datei: " & FileVerwDaten
        LoadVerwDaten = Ret

    End Function
    ''' <summary>
    ''' Liest das Logo der überwachenden Behörde
    ''' </summary>
    ''' <param name="FileLogo">Dateiname mit vollem Pfad</param>
    ''' <returns>Fehlermeldungen der Rückgabecollection</returns>
    Public Function LoadLogo(ByVal FileLogo As String) As clsErrCol

        ' Sets mInstLogo from the given file, decoding it in memory first when IsCodedData is set.
        ' Load errors are turned into messages rather than thrown. On failure mInstLogo keeps its
        ' previous image.
        Dim Ret As New clsErrCol

        If Not File.Exists(FileLogo) Then
            Ret.AddString("Datei " & FileLogo & " nicht gefunden")
            Ret.ErrCode = 2

        ElseIf mIsCodedData Then

            ' Verschlüsselte Datei entschlüsseln
            Dim TempFile As String = ""
            Dim ByteCode() As Byte
            Dim ByteField() As Byte


            ReDim ByteCode(4)
            ' Schlüssel (Platzhalter)
            ByteCode(0) = 0 : ByteCode(1) = 0 : ByteCode(2) = 0 : ByteCode(3) = 0 : ByteCode(4) = 0
            ByteField = Nothing
            TempFile = Path.GetTempPath() & "\LanreriaVerw2Daten.Ini"
            Try
                ' Decodes the file into ByteField in memory. Unlike LoadVerwDaten, no decoded copy
                ' is written to disk.
                clsFileCoder.CodiereFileToBytefield(FileLogo, ByteCode, ByteField)
                Dim sm As New MemoryStream(ByteField)
                ' Image.FromStream needs its stream to stay open for the image's lifetime, so sm
                ' is not disposed here.
                mInstLogo = Image.FromStream(sm)

            Catch ex As Exception
                Ret.AddString(ex.Message)
            End Try
            File.Delete(TempFile)

        ElseIf FileLogo <> "" Then

            Try
                ' Read whole into a stream that stays open for the image, as for a coded file.
                mInstLogo = Image.FromStream(New MemoryStream(File.ReadAllBytes(FileLogo)))
            Catch ex As Exception
                Ret.AddString(ex.Message)
            End Try

        End If

        If Ret.Count = 0 Then Ret = Nothing Else Ret.Name = "Fehler beim Lesen der Datei: " & FileLogo
        LoadLogo = Ret
    End Function

    ''' <summary>
    ''' Lädt die Wappen, deren Namen in mFileWappenDeck1/2 und mFileWappenZert
    ''' aus dem aktuellen Verzeichnis des Programms
    ''' </summary>
    ''' <returns>evtl. entstandene Fehler in einer Collection</returns>
    Public Function LoadWappen() As clsErrCol

        ' Uses the directory of the executing assembly, so the coat-of-arms files must lie next to
        ' the program file.
        Dim PfadProgramm As String
        PfadProgramm = Reflection.Assembly.GetExecutingAssembly.Location
        PfadProgramm = Path.GetDirectoryName(PfadProgramm)
        Return LoadWappen(PfadProgramm)

    End Function

    ''' <summary>
    ''' Lädt die Wappen, deren Namen in mFileWappenDeck1/2 und mFileWappenZert
    ''' aus dem angegebenen Verzeichnis
    ''' </summary>
    ''' <param name="rDir">Verzeichnis, in dem die Wappen stehen</param>
    ''' <returns>evtl. entstandene Fehler in einer Collection</returns>
    Public Function LoadWappen(ByVal rDir As String) As clsErrCol

        Dim Ret As New clsErrCol
        Dim Ret1 As clsErrCol

        ' Empty names are skipped without calling LoadImg. The matching image field then keeps
        ' whatever it held before.
        If mFileWappenDeck1 <> "" Then
            Ret1 = LoadImg(rDir & "\" & mFileWappenDeck1, mImgWappenDeck1)
            If Ret1 IsNot Nothing Then Ret.Add(Ret1)
        End If
        If mFileWappenDeck2 <> "" Then
            Ret1 = LoadImg(rDir & "\" & mFileWappenDeck2, mImgWappenDeck2)
            If Ret1 IsNot Nothing Then Ret.Add(Ret1)
        End If
        If mFileWappenZert <> "" Then
            Ret1 = LoadImg(rDir & "\" & mFileWappenZert, mImgWappenZert)
            If Ret1 IsNot Nothing Then Ret.Add(Ret1)
        End If

        If Ret.Count = 0 Then Ret = Nothing Else Ret.Name = "Fehler beim Laden der Wappen"
        LoadWappen = Ret

    End Function

    ''' <summary>
    ''' Allgemeine Funktion zum Laden einer Bilddatei
    ''' </summary>
    ''' <param name="FileImg">Dateiname mit vollem Pfad</param>
    ''' <param name="rImg">Referenz auf das zu ladende Bild</param>
    ''' <returns>evtl. aufgetretene Fehler in Collection</returns>
    Private Function LoadImg(ByVal FileImg As String,
                             ByRef rImg As Image) As clsErrCol

        ' Returns Nothing on success or an empty name. Otherwise it returns a named collection
        ' with ErrCode 2 for a missing file, or with the exception message when the image format
        ' cannot be read.
        Dim Ret As New clsErrCol

        ' Default-Belegung
        rImg = Nothing

        ' Exit Function here returns Nothing, the default return value, so an empty name counts as
        ' success.
        If FileImg = "" Then Exit Function

        If Not File.Exists(FileImg) Then
            Ret.AddString("Datei " & FileImg & " nicht gefunden")
            Ret.ErrCode = 2
        ElseIf FileImg <> "" Then
            Try
                rImg = Image.FromStream(New MemoryStream(File.ReadAllBytes(FileImg)))
            Catch ex As Exception
                Ret.AddString(ex.Message)
            End Try
        End If

        If Ret.Count = 0 Then Ret = Nothing Else Ret.Name = "Fehler beim Lesen der Datei: " & FileImg
        LoadImg = Ret

    End Function

    ''' <summary>
    ''' Exportiert die Optionen in die aktuelle Datei
    ''' </summary>
    ''' <returns>Fehlercode</returns>
    Public Function SaveOptions() As Long
        ' Writes to the main file. The user part then goes to the main or per-user file, as
        ' SaveUserOptions decides.
        Return SaveOptionsAs(mFilename)
    End Function


    ''' <summary>
    ''' Writes the keys that LoadOptUser reads, choosing the file by mMultiUser.
    ''' </summary>
    Private Function SaveUserOptions() As Long

        Dim CntFile As Integer
        Dim res As Long
        Dim Path As String
        Dim entry As String
        Dim key As String
        Dim Value As String

        ' The file choice mirrors LoadOptUser, so saved user keys are read back from the same
        ' file.
        If mMultiUser Then
            Path = mFilenameUser
        Else
            Path = mFilename
        End If
        ' User-spezifischer Teil
        key = "LANRERIA"
        ' The Version key is written here as well, so a per-user file created by this save passes
        ' LoadOptUser's version check.
        res = WritePrivateProfileString(key, "Version", VERSION_ERICHINI, Path)
        If mLogoBestaetigen = False Then Value = "0" Else Value = "1"
        res = WritePrivateProfileString(key, "LogoBestaetigen", Value, Path)
        entry = "AnzMaxMess"
        Value = mAnzMaxMess.ToString
        res = WritePrivateProfileString(key, entry, Value, Path)
        entry = "Auswerter"
        res = WritePrivateProfileString(key, entry, Me.mAuswerter, Path)

        ' Zuletzt bearbeitete Dateien
        key = "RecentFiles"
        entry = Nothing : Value = Nothing
        ' With a null key name, WritePrivateProfileString deletes the whole section. Stale
        ' numbered entries from a longer earlier list are thereby removed before the rewrite.
        res = WritePrivateProfileString(key, entry, Value, Path)
        If Me.mRecentFiles.Count > 0 Then
            ' List index 0 is stored under key "1", and so on. Example: three files give keys 1, 2
            ' and 3, and LoadOptUser stops at the missing key 4.
            For CntFile = 0 To mRecentFiles.Count - 1
                Value = (CntFile + 1).ToString
                entry = CStr(Me.mRecentFiles.Files.Item(CntFile))
                res = WritePrivateProfileString(key, Value, entry, Path)
            Next
        End If

    End Function


    ''' <summary>
    ''' Exportiert die Optionen in die Datei mit gegebenem Pfad
    ''' </summary>
    ''' <returns>Fehlercode</returns>
    Private Function SaveOptionsAs(ByVal Pfad As String) As Long

        ' Returns 0 when all steps run, because the return value is never set on that path. It
        ' returns -1 when a run-time error jumps to NoFile.
        Dim res As Long
        Dim key As String
        Dim Value As String

        ' Any run-time error in the writes below skips the rest, including SaveUserOptions and the
        ' reset of mChanged.
        On Error GoTo NoFile

        ' Messdaten
        key = "LANRERIA"
        Value = "Version"
        res = WritePrivateProfileString(key, Value, VERSION_ERICHINI, Pfad)
        Value = "DirMess"
        res = WritePrivateProfileString(key, Value, Me.mDirMess, Pfad)
        Value = "AfgName"
        res = WritePrivateProfileString(key, Value, mAfgName, Pfad)
        Value = "AfgVorname"
        res = WritePrivateProfileString(key, Value, mAfgVorname, Pfad)
        Value = "AfgInstitution"
        res = WritePrivateProfileString(key, Value, mAfgInstitution, Pfad)
        Value = "Beobachter"
        res = WritePrivateProfileString(key, Value, mBeobachter, Pfad)
        Value = "Druckprofil"
        res = WritePrivateProfileString(key, Value, mPrintProfil, Pfad)
        Value = "Protokoll"
        res = WritePrivateProfileString(key, Value, CStr(mProtmodus), Pfad)

        ' Runs after the general keys. When mMultiUser is set, its output goes to mFilenameUser
        ' rather than to Pfad.
        SaveUserOptions()
        mChanged = False
        Exit Function

NoFile:
        ' Reached only through the On Error jump. mChanged then stays as it was, so unsaved
        ' changes remain flagged.
        SaveOptionsAs = -1

    End Function

    Private Sub SetChanged(ByVal obj1 As Object,
                           ByVal obj2 As Object)

        ' Compares the two values as Objects with <> using late binding. It only ever sets
        ' mChanged; a value set back to its original does not clear it.
        If obj1 <> obj2 Then mChanged = True
    End Sub

    Public Sub AddProjekt(ByVal rPrj As clsLANRERIAProjekt)
        ' The added project also becomes the current one.
        mAnzAdminProjekte = mAnzAdminProjekte + 1
        mProjekte.Add(rPrj)
        mAktPrj = rPrj
    End Sub

    Public Sub CloseAllProjekte()

        ' Clears the list and the current project but not mAnzAdminProjekte.
        mProjekte.Clear()
        mAktPrj = Nothing
    End Sub

    Public Sub ClosePrjByRef(ByVal rPrj As clsLANRERIAProjekt)

        ' A Nothing argument leaves the list and the current project untouched.
        If rPrj Is Nothing Then Exit Sub
        mProjekte.Remove(rPrj)
        If mProjekte.Count > 0 Then
            ' The current project changes only when the closed one was current. The last remaining
            ' project in the list then takes its place.
            If rPrj Is mAktPrj Then mAktPrj = CType(mProjekte(mProjekte.Count - 1), clsLANRERIAProjekt)
        Else
            mAktPrj = Nothing
        End If
        rPrj = Nothing
    End Sub

    Public Function GetVersionKalibriDLL() As String
        Dim sVersion As String

        ' sVersion is presized to 16 characters to match the length passed to kalvers, and it is
        ' returned as it stands after the call.
        sVersion = "                "
        kalvers(sVersion, 16)
        Return sVersion
    End Function


    ''' <summary>
    ''' Liest die InstInfos aus einer bestimmten Datei
    ''' </summary>
    ''' <param name="Pfad">Zugriffspfad zur Verwaltungsdatei</param>
    ''' <returns>evtl. entstandene Fehler in einer Collection</returns>
    Public Function ReadInfosInstFromIniFile(ByVal Pfad As String) As clsErrCol

        ' Reads the operator section of the given file. All reads use the current field values as
        ' defaults, so only keys present in the file change a field. Problems are recorded as
        ' messages and do not stop the caller, which goes on to read the calibration lines.
        Dim Ret As New clsErrCol
        Dim res As Integer
        Dim key As String
        Dim Value As String = ""
        Dim Version As String
        Dim Buffer As String = New String(CChar(vbNullChar), MAX_PATH)

        If Not File.Exists(Pfad) Then
            Ret.AddString("Initialisierungsdatei " & Pfad & " nicht gefunden")
            Ret.ErrCode = 2
        Else
            ' Betreiber
            key = SEKT_ERICHBETREIBER
            ' Empty default: a result of 0 means the Version key is missing or empty, and none of
            ' the operator fields are read.
            res = GetPrivateProfileString(key, "Version", Value, Buffer, MAX_PATH, Pfad)
            If res = 0 Then
                Ret.AddString("Versionskennung zu Betreiberinfos nicht in Datei gefunden")
                Ret.AddString("Überprüfen Sie die Datei " & Pfad)
            Else
                Version = Left$(Buffer, CInt(res))
                ' String comparison with VERSION_ERICHBETREIBER. An older version keeps all
                ' operator defaults and records one message.
                If Version < VERSION_ERICHBETREIBER Then
                    Ret.AddString("Version zu Betreiberinfos veraltet")
                Else
                    ' Each key below copies the current field value into Value as the default,
                    ' then takes the first res characters of the buffer as the new value.
                    Value = Me.mInstName
                    res = GetPrivateProfileString(key, "InstName", Value, Buffer, MAX_PATH, Pfad)
                    Me.mInstName = Left$(Buffer, CInt(res))

                    Value = Me.mInstFb
                    res = GetPrivateProfileString(key, "InstFb", Value, Buffer, MAX_PATH, Pfad)
                    Me.mInstFb = Left$(Buffer, CInt(res))

                    Value = Me.mInstFb2
                    res = GetPrivateProfileString(key, "InstFb2", Value, Buffer, MAX_PATH, Pfad)
                    Me.mInstFb2 = Left$(Buffer, CInt(res))

                    Value = Me.mInstTel
                    res = GetPrivateProfileString(key, "InstTel", Value, Buffer, MAX_PATH, Pfad)
                    Me.mInstTel = Left$(Buffer, CInt(res))

                    Value = Me.mInstFax
                    res = GetPrivateProfileString(key, "InstFax", Value, Buffer, MAX_PATH, Pfad)
                    Me.mInstFax = Left$(Buffer, CInt(res))

                    Value = Me.mInstEMail
                    res = GetPrivateProfileString(key, "InstEMail", Value, Buffer, MAX_PATH, Pfad)
                    Me.mInstEMail = Left$(Buffer, CInt(res))

                    Value = Me.mInstLandKurz
                    res = GetPrivateProfileString(key, "InstLandKurz", Value, Buffer, MAX_PATH, Pfad)
                    Me.mInstLandKurz = Left$(Buffer, CInt(res))

                    Value = Me.mInstLandKenn
                    res = GetPrivateProfileString(key, "InstLandKenn", Value, Buffer, MAX_PATH, Pfad)
                    Me.mInstLandKenn = Left$(Buffer, CInt(res))

                    Value = Me.mInstStrasse
                    res = GetPrivateProfileString(key, "InstStrasse", Value, Buffer, MAX_PATH, Pfad)
                    Me.mInstStrasse = Left$(Buffer, CInt(res))

                    Value = Me.mInstOrt
                    res = GetPrivateProfileString(key, "InstOrt", Value, Buffer, MAX_PATH, Pfad)
                    Me.mInstOrt = Left$(Buffer, CInt(res))

                    ' These coat-of-arms names are used by LoadWappen. Names from the file
                    ' therefore take effect only when LoadWappen runs after this method.
                    Value = Me.mFileWappenDeck1
                    res = GetPrivateProfileString(key, "FileWappenDeck1", Value, Buffer, MAX_PATH, Pfad)
                    Me.mFileWappenDeck1 = Left$(Buffer, CInt(res))

                    Value = Me.mFileWappenDeck2
                    res = GetPrivateProfileString(key, "FileWappenDeck2", Value, Buffer, MAX_PATH, Pfad)
                    Me.mFileWappenDeck2 = Left$(Buffer, CInt(res))

                    Value = Me.mFileWappenZert
                    res = GetPrivateProfileString(key, "FileWappenZert", Value, Buffer, MAX_PATH, Pfad)
                    Me.mFileWappenZert = Left$(Buffer, CInt(res))
                End If
            End If
        End If

        ' Returns Nothing when no message was recorded; otherwise the collection is named after
        ' the file path.
        If Ret.Count > 0 Then Ret.Name = "Fehler beim Lesen der Datei " & Pfad Else Ret = Nothing

        Return Ret

    End Function


End Class
