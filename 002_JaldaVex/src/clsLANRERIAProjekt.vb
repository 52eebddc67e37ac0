''' <summary>
''' Holds one calibration project for an instrument's distance measurements: header data,
''' meteorological and scale inputs kept as strings, tripod heights in mDHoehen3 and the measured
''' distances in mMessung. OpenProjekt and SaveAs map these fields to keys of an INI-style file
''' through the Win32 profile-string functions. ReadFromAED parses an older fixed-column text format
''' into the same fields. CheckData validates everything against the calibration line it looks up in
''' OptPrg.KalStrecken, collecting messages in a clsErrCol and flag bits in mErrCode.
''' StartVorverarbeitung and StarteAuswertung then run the corrections in a fixed order and attach
''' nominal distances, and StarteAuswertung also hands the measurements to a clsLANRERIAAusgl
''' adjustment. OptPrg must be set before CheckData or either run, since all three dereference it.
''' </summary>
Public Class clsLANRERIAProjekt
#Region "API-Deklarationen"
    ''' <summary>
    ''' Size of the character buffer OpenProjekt fills for GetPrivateProfileString, so a value read
    ''' from the project file can hold at most this many characters minus the terminating null.
    ''' </summary>
    Public Const MAX_PATH As Integer = 260
#End Region
    ''' <summary>
    ''' Section names of the project file: one for the general header keys, one for tripod heights
    ''' keyed 1..n, and one for measurement records keyed 1..n.
    ''' </summary>
    Private Const SEKT_LANRERIA As String = "LANRERIA"
    Private Const SEKT_DHOEHEN As String = "DHOEHEN"
    Private Const SEKT_STRECKEN As String = "MESSUNGEN"

    ''' <summary>
    ''' Version tags compared as eight-character strings. SaveAs always writes VERSION_20101027.
    ''' OpenProjekt uses VERSION_20090825 to pick the older record layout, in which token 8 holds
    ''' the reflector height.
    ''' </summary>
    Private Const VERSION_20101027 As String = "20101027"
    Private Const VERSION_20100310 As String = "20100310"
    Private Const VERSION_20090825 As String = "20090825"


    'für anonymisierung des Instrumentennamens in Datei
    'wenn x = y XOR c, dann auch: y= x XOR c
    Private Const CODE_ANONYM As Long = 309

    ''' <summary>
    ''' Letters including umlauts and ß, digits, underscore and blank make up ZEICHEN_ERLAUBT.
    ''' CheckData rejects an Auswerter name containing any other character, e.g. the hyphen in
    ''' 'Team-2'.
    ''' </summary>
    Private Const ZEICHEN_KLEINBUCHSTABEN As String = "abcdefghijklmnopqrstuvwxyzäöüß"
    Private Const ZEICHEN_GROSSBUCHSTABEN As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZÄÖÜ"
    Private Const ZEICHEN_SONSTIGE_ERLAUBT As String = "_0123456789 "
    Private Const ZEICHEN_ERLAUBT As String = ZEICHEN_KLEINBUCHSTABEN & ZEICHEN_GROSSBUCHSTABEN & ZEICHEN_SONSTIGE_ERLAUBT

    ''' <summary>
    ''' alle Sonderzeichen zusätzl. Komma
    ''' </summary>
    Private Const SONDERZEICHEN_INCLKOMMA2 As String = ".%\/:*?<>|,"""

    Private Const VERSION_ERICHPRJ As String = "20101027"

#Region "Eigenschaften"

    ''' <summary>
    ''' Maximum lengths applied by CutWerte after a clean check. MAXL_INSTRNR also caps the
    ''' anonymised instrument number, and MAXL_GRHOEHE also caps every tripod height.
    ''' </summary>
    Public Const MAXL_STELLE As Integer = 30
    Public Const MAXL_BEOBACHTER As Integer = 20
    Public Const MAXL_AUSWERTER As Integer = 20
    Public Const MAXL_INSTRTYP As Integer = 30
    Public Const MAXL_INSTRNR As Integer = 20
    Public Const MAXL_LO As Integer = 6
    Public Const MAXL_LAMBDA As Integer = 6
    Public Const MAXL_NO As Integer = 6
    Public Const MAXL_REFL As Integer = 30
    Public Const MAXL_DATUM As Integer = 10
    Public Const MAXL_WETTER As Integer = 30
    Public Const MAXL_GRHOEHE As Integer = 5
    Public Const MAXL_ANLAGE As Integer = 20

    Public Const MAXL_FOURIER As Integer = 4
    Public Const MAXL_KF As Integer = 5

    Public Const MAXL_KOMMENTAR As Integer = 80

#End Region

#Region "Fehlercodes"
    ''' <summary>
    ''' Bit flags OR-ed into mErrCode by CheckData, one per input field, so several faults combine:
    ''' a missing instrument type and number give &amp;H8 Or &amp;H10 = &amp;H18.
    ''' </summary>
    Private Const ERR_STELLE As Integer = &H1
    Private Const ERR_BEOBACHTER As Integer = &H2
    Private Const ERR_AUSWERTER As Integer = &H4
    Private Const ERR_INSTRTYP As Integer = &H8
    Private Const ERR_INSTRNR As Integer = &H10
    Private Const ERR_LO As Integer = &H20
    Private Const ERR_LAMBDA As Integer = &H40
    Private Const ERR_NO As Integer = &H80
    Private Const ERR_KF As Integer = &H100
    Private Const ERR_WETTER As Integer = &H200
    Private Const ERR_DATUMMESS As Integer = &H1000
    Private Const ERR_GHOEHE As Integer = &H4000
    Private Const ERR_RHOEHE As Integer = &H8000
    Private Const ERR_ANLAGE As Integer = &H10000
    Private Const ERR_FOURIER11 As Integer = &H20000
    Private Const ERR_FOURIER12 As Integer = &H40000
    Private Const ERR_FOURIER21 As Integer = &H80000
    Private Const ERR_FOURIER22 As Integer = &H100000
    Private Const ERR_DATUMSCHIENE As Integer = &H800000
    Private Const ERR_DATUMFREQ As Integer = &H1000000

    ''' <summary>
    ''' Summary bits for problems anywhere in the measurement list or in the tripod heights.
    ''' </summary>
    Private Const ERR_MESSUNG As Integer = &H10000000
    Private Const ERR_DHOEHEN As Integer = &H20000000

    ''' <summary>
    ''' Not a project bit: CheckData stores this value in the ErrCode of the individual
    ''' tripod-height entry that failed.
    ''' </summary>
    Private Const ERR_DHOEHE As Integer = 1
#End Region


    Private mConn As System.Data.OleDb.OleDbConnection
    Private mTypInstr As String
    Private mNrInstr As String

    ''' <summary>
    ''' Key of the calibration line in OptPrg.KalStrecken. Keys from clsLANRERIALinie.MINKEYSCHIENE
    ''' upward denote a rail.
    ''' </summary>
    Private mKeyEichlinie As Integer


    Private mNameSchiene As String
    Private mNameFreq As String
    Private mNrAuftrag As Integer
    Private mReflektor As String
    Private mAuswerter As String
    Private mAfgName As String
    Private mBeobachter As String
    Private mWetter As String

    Private mDatum As String

    Private mDatumSchiene As String

    Private mDatumFreq As String


    ''' <summary>
    ''' Numeric inputs are kept as the strings the user typed. The Dbl* properties convert them with
    ''' PToK when a number is needed, so empty or malformed text survives until CheckData reports
    ''' it.
    ''' </summary>
    Private mBezugsbrechungszahl As String
    Private mLo As String
    Private mLambda As String

    ''' <summary>
    ''' Both flags are stored inverted in the file: the key value 0 means True and any other number
    ''' means False.
    ''' </summary>
    Private mIsMetKor As Boolean
    Private mIsReduz As Boolean

    Private mDHoeheInstr As String
    Private mDHoeheRef As String
    ''' <summary>
    ''' Tripod heights, one entry per point. CheckData and the horizontal reduction address the
    ''' entry for point n as index n - 1.
    ''' </summary>
    Private mDHoehen3 As New clsERICHDHoehen

    Private mMessung As New clsLANRERIAStrecken

    ''' <summary>
    ''' Path of the project file. OpenProjekt, SaveAs and ReadFromAED set it, and Save writes back
    ''' to it; the Filename property shares this storage.
    ''' </summary>
    Public mFilename As String
    Private mFileZeugnis, mFileAnschreiben As String
    ''' <summary>
    ''' Dirty flag raised by SetChanged in most setters. The Changed property also folds in the
    ''' state of mMessung.
    ''' </summary>
    Private mChanged As Boolean
    Private mDruckErw As Boolean
    Private mNewProjekt As Boolean

    Private mKf As String
    Private mK11 As String
    Private mK12 As String
    Private mK21 As String
    Private mK22 As String

    'eine Referenz:
    Private mAktEichlinie As clsLANRERIALinie
    Private mOptPrg As clsOptPrg
    Private mAusgl As clsLANRERIAAusgl

    ''' <summary>
    ''' Raised by SetCalcWithKoeff as soon as any one Fourier coefficient has text, and nothing in
    ''' this class lowers it again. It switches on the coefficient and scale checks in CheckData.
    ''' </summary>
    Private mToCalcWithKoeff As Boolean

    ''' <summary>
    ''' Fehlercode zum gesamten Projekt bzgl. noch zu ergänzender Angaben, die für die Auswertung nötig sind.
    ''' </summary>
    Private mErrCode As Integer

#Region "Eigenschften"
    Private mOnline As Boolean
    Private mKommentar As String

    ''' <summary>
    ''' Set by MakeAnonym or read from the Anonym key. While it is True, SaveAs writes Anonym=1.
    ''' </summary>
    Private mIsAnonym As Boolean = False

    ''' <summary>
    ''' When True, CheckData accepts an empty Auswerter, but a name that is present is still checked
    ''' for forbidden characters.
    ''' </summary>
    Private mAuswerterNotExpected As Boolean = False
#End Region

#Region "zu aufnehmende Eigenschaften"

    Public Property AuswerterNotExpected() As Boolean
        Set(ByVal Value As Boolean)
            mAuswerterNotExpected = Value
        End Set
        Get
            Return mAuswerterNotExpected

        End Get
    End Property


    Public ReadOnly Property IsAnonym() As Boolean
        Get
            Return mIsAnonym
        End Get
    End Property
    Public Property Kommentar() As String
        Set(ByVal Value As String)
            mKommentar = Value
        End Set
        Get
            Return mKommentar
        End Get
    End Property
    Public Property IsOnline() As Boolean
        Set(ByVal Value As Boolean)
            mOnline = Value
        End Set
        Get
            Return mOnline
        End Get
    End Property
    Public ReadOnly Property IsSchiene() As Boolean
        Get
            ' Keys from MINKEYSCHIENE up are rails. Below it the getter falls through and returns
            ' False.
            If mKeyEichlinie >= clsLANRERIALinie.MINKEYSCHIENE Then Return True
        End Get
    End Property
    Public Property ErrCode() As Integer
        Set(ByVal Value As Integer)
            mErrCode = Value
        End Set
        Get
            Return mErrCode
        End Get
    End Property
    ''' <summary>
    ''' Nothing until StarteAuswertung or StarteMultiAuswertung creates a new clsLANRERIAAusgl. Each
    ''' run replaces the object, so this always reflects the latest run.
    ''' </summary>
    Public ReadOnly Property Ausgl() As clsLANRERIAAusgl
        Get
            Return mAusgl
        End Get
    End Property
    Public Property NameSchiene() As String
        Set(ByVal Value As String)
            mNameSchiene = Value
        End Set
        Get
            Return mNameSchiene
        End Get
    End Property

    Public Property NameFreq() As String
        Set(ByVal Value As String)
            mNameFreq = Value
        End Set
        Get
            Return mNameFreq
        End Get
    End Property


    ''' <summary>
    ''' überprüft, ob für irgendeinen vorhandenen Fourier-Koeffizienten eine Angabe vorliegt
    ''' </summary>
    Private Sub SetCalcWithKoeff()
        ' Any non-blank coefficient is enough to set the flag, whereas IsZyklPhase needs all four
        ' before the cyclic correction runs. So if only K11 is given on a calibration line,
        ' CheckData reports K12, K21 and K22 as missing.
        If Trim(mK11) <> "" Or Trim(mK12) <> "" Or Trim(mK21) <> "" Or Trim(mK22) <> "" Then
            mToCalcWithKoeff = True
        End If
    End Sub

    ''' <summary>
    ''' The setters of Kf, K11 to K22, Reflektor, Kommentar, NameSchiene, NameFreq and Filename
    ''' store their value without calling SetChanged, so editing only these fields does not mark the
    ''' project as changed.
    ''' </summary>
    Public Property Kf() As String
        Set(ByVal Value As String)
            mKf = Value
        End Set
        Get
            Return mKf
        End Get
    End Property

    Public Property K11() As String
        Set(ByVal Value As String)
            ' The K setters route through SetCalcWithKoeff. OpenProjekt assigns through these
            ' properties rather than the fields, so loading a file also raises the coefficient
            ' flag.
            mK11 = Value
            SetCalcWithKoeff()
        End Set
        Get
            Return mK11
        End Get
    End Property

    Public Property K12() As String
        Set(ByVal Value As String)
            mK12 = Value
            SetCalcWithKoeff()
        End Set
        Get
            Return mK12
        End Get
    End Property

    Public Property K21() As String
        Set(ByVal Value As String)
            mK21 = Value
            SetCalcWithKoeff()
        End Set
        Get
            Return mK21
        End Get
    End Property

    Public Property K22() As String
        Set(ByVal Value As String)
            mK22 = Value
            SetCalcWithKoeff()
        End Set
        Get
            Return mK22
        End Get
    End Property

    ''' <summary>
    ''' Source of the calibration lines via KalStrecken. CheckData, StartVorverarbeitung and
    ''' StarteAuswertung dereference it, so it must be set first.
    ''' </summary>
    Public Property OptPrg() As clsOptPrg
        Set(ByVal Value As clsOptPrg)
            mOptPrg = Value
        End Set
        Get
            Return mOptPrg
        End Get
    End Property


    ''' <summary>
    ''' Set by StarteAuswertung, StartVorverarbeitung or AttachEichlinie; it is Nothing before any
    ''' of these runs.
    ''' </summary>
    Public ReadOnly Property AktEichlinie() As clsLANRERIALinie
        Get
            Return mAktEichlinie
        End Get
    End Property
    ''' <summary>
    ''' DblK11 to DblK22 convert through PToK without the empty check that DblLo has. CheckData
    ''' converts them only after confirming the text is non-empty and numeric, and the runs only
    ''' when IsZyklPhase holds.
    ''' </summary>
    Public ReadOnly Property DblK11() As Double
        Get
            Return PToK(mK11)
        End Get
    End Property
    Public ReadOnly Property DblK12() As Double
        Get
            Return PToK(mK12)
        End Get
    End Property
    Public ReadOnly Property DblK21() As Double
        Get
            Return PToK(mK21)
        End Get
    End Property
    Public ReadOnly Property DblK22() As Double
        Get
            Return PToK(mK22)
        End Get
    End Property

    ''' <summary>
    ''' evtl. aktualisierten Maßstabsfaktor (Laufzeitwert !) liefern, 
    ''' der durch Verrechnung des Fourierpolynoms bei dlltag erzeugt wurde
    ''' </summary>
    Public ReadOnly Property DblLo() As Double
        Get
            ' An empty scale string yields 0 without calling PToK. CheckData rejects a value <= 0
            ' only on a rail or when Fourier coefficients were entered.
            If mLo = "" Then
                Return 0
            Else
                Return PToK(mLo)
            End If
        End Get
    End Property

    Public ReadOnly Property DblBezugsbrechungszahl() As Double
        Get
            Return PToK(mBezugsbrechungszahl)
        End Get
    End Property
    Public ReadOnly Property DblKf() As Double
        Get
            Return PToK(mKf)
        End Get
    End Property
    Public ReadOnly Property DblLambda() As Double
        Get
            Return PToK(mLambda)
        End Get
    End Property

    Public ReadOnly Property IsNewProjekt() As Boolean
        Get
            Return mNewProjekt
        End Get
    End Property
    Public Property NrAuftrag() As Integer
        Set(ByVal Value As Integer)
            ' SetChanged runs before the assignment because it compares the old field value with
            ' the new one.
            SetChanged(mNrAuftrag, Value)
            mNrAuftrag = Value
        End Set
        Get
            Return mNrAuftrag
        End Get
    End Property

    Public ReadOnly Property Messbereich() As String
        Get
            Dim blnNumSiene As Boolean
            Dim strMessbereich As String

            ' Dereferences AktEichlinie, so one of the runs or AttachEichlinie must have set it. A
            ' calibration line prints the range as rounded whole numbers, e.g. means 12.4 and
            ' 345.6 give '12-346'. A rail prints one decimal with a blank after the dash.
            blnNumSiene = Not AktEichlinie.IsSchiene
            If blnNumSiene Then
                strMessbereich = Math.Round(mMessung.MinMessMittel()).ToString & "-" & Math.Round(mMessung.MaxMessMittel).ToString
            Else
                strMessbereich = Format2(mMessung.MinMessMittel, "#0.0") & "- " & Format2(mMessung.MaxMessMittel, "#0.0")
            End If
            Messbereich = strMessbereich
        End Get
    End Property

    Public Property DruckErw() As Boolean
        Get
            DruckErw = mDruckErw
        End Get
        Set(ByVal Value As Boolean)
            mDruckErw = Value
        End Set
    End Property

    Public ReadOnly Property Messung() As clsLANRERIAStrecken
        Get
            Return mMessung
        End Get
    End Property

    Public Property Auswerter() As String
        Set(ByVal Value As String)
            SetChanged(mAuswerter, Value)
            mAuswerter = Value
        End Set
        Get
            Return mAuswerter
        End Get
    End Property

    Public Property IsMetkor() As Boolean
        Get
            IsMetkor = mIsMetKor
        End Get
        Set(ByVal Value As Boolean)
            SetChanged(mIsMetKor, Value)
            mIsMetKor = Value
        End Set
    End Property
    Public Property IsReduz() As Boolean
        Get
            IsReduz = mIsReduz
        End Get
        Set(ByVal Value As Boolean)
            SetChanged(mIsReduz, Value)
            mIsReduz = Value
        End Set
    End Property

    Public Property Changed() As Boolean

        Get
            ' Reading Changed latches mChanged to True whenever the measurement list reports a
            ' change, so a later clean mMessung does not clear it; only the setter resets both.
            Dim isChanged As Boolean
            isChanged = mMessung.IsChanged

            If isChanged Then mChanged = True
            Return mChanged
        End Get
        Set(ByVal Value As Boolean)
            ' The value is passed on to mMessung, so Changed = False after a load or save clears
            ' the project and all its measurements together.
            mChanged = Value
            mMessung.SetChanged(Value)
        End Set
    End Property

    ''' <summary>
    ''' Compares the boxed old and new values late-bound. Any difference raises mChanged, while
    ''' equality leaves it as it was, so a setter never clears the flag.
    ''' </summary>
    Private Sub SetChanged(ByVal obj1 As Object, ByVal obj2 As Object)
        If obj1 <> obj2 Then
            mChanged = True
        End If
    End Sub
    Public Property KeyEichlinie() As Integer
        Set(ByVal Value As Integer)
            SetChanged(mKeyEichlinie, Value)
            mKeyEichlinie = Value
        End Set
        Get
            Return mKeyEichlinie
        End Get
    End Property
    Public Property Filename() As String
        Set(ByVal Value As String)
            mFilename = Value
        End Set
        Get
            Filename = mFilename
        End Get
    End Property

    Public ReadOnly Property FileZeugnis() As String
        Get
            Return mFileZeugnis
        End Get
    End Property
    Public ReadOnly Property FileAnschreiben() As String
        Get
            Return mFileAnschreiben
        End Get
    End Property

    Public Property TypInstr() As String
        Set(ByVal Value As String)
            SetChanged(mTypInstr, Value)
            mTypInstr = Value
        End Set
        Get
            Return mTypInstr
        End Get
    End Property
    Public Property NrInstr() As String
        Set(ByVal Value As String)
            SetChanged(mNrInstr, Value)
            mNrInstr = Value
        End Set
        Get
            Return mNrInstr
        End Get
    End Property
    Public Property DHoeheInstr() As String
        Set(ByVal Value As String)
            SetChanged(mDHoeheInstr, Value)
            mDHoeheInstr = Value
        End Set
        Get
            Return mDHoeheInstr
        End Get
    End Property

    Public Property DHoeheRef() As String
        Set(ByVal Value As String)
            SetChanged(mDHoeheRef, Value)
            mDHoeheRef = Value
        End Set
        Get
            Return mDHoeheRef
        End Get
    End Property

    Public Property Beobachter() As String
        Set(ByVal Value As String)
            SetChanged(mBeobachter, Value)
            mBeobachter = Value
        End Set
        Get
            Return mBeobachter
        End Get
    End Property
    Public Property AfgName() As String
        Set(ByVal Value As String)
            SetChanged(mAfgName, Value)
            mAfgName = Value
        End Set
        Get
            Return mAfgName
        End Get
    End Property
    Public Property Lo() As String
        Set(ByVal Value As String)
            SetChanged(mLo, Value)
            mLo = Value
        End Set
        Get
            Return mLo
        End Get
    End Property

    ''' <summary>
    ''' Adds the frequency correction to the reference refraction number and formats the sum to two
    ''' decimals, e.g. No '280.00' and Kf '1.5' give '281.50'. If either string is empty, No comes
    ''' back unchanged. If the conversion fails, the text 'Eingabe überprüfen' is returned instead
    ''' of a number.
    ''' </summary>
    Public ReadOnly Property NoPlusKf() As String
        Get
            If mBezugsbrechungszahl = "" Then Return mBezugsbrechungszahl
            If mKf = "" Then Return mBezugsbrechungszahl
            Try
                Dim dblKf As Double

                dblKf = PToK(mKf)
                NoPlusKf = Format2(DblBezugsbrechungszahl + dblKf, "##0.00")
            Catch e As Exception
                NoPlusKf = "Eingabe überprüfen"
            End Try
        End Get
    End Property

    Public Property Bezugsbrechungszahl() As String
        Set(ByVal Value As String)
            SetChanged(mBezugsbrechungszahl, Value)
            mBezugsbrechungszahl = Value
        End Set
        Get
            Return mBezugsbrechungszahl
        End Get
    End Property
    Public Property Lambda() As String
        Set(ByVal Value As String)
            SetChanged(mLambda, Value)
            mLambda = Value
        End Set
        Get
            Return mLambda
        End Get
    End Property
    Public Property Reflektor() As String
        Set(ByVal Value As String)
            mReflektor = Value
        End Set
        Get
            Return mReflektor
        End Get
    End Property

    Public Property Datum() As String
        Set(ByVal Value As String)
            SetChanged(mDatum, Value)
            mDatum = Value
        End Set
        Get
            Return mDatum
        End Get
    End Property

    Public Property DatumSchiene() As String
        Set(ByVal Value As String)
            SetChanged(mDatumSchiene, Value)
            mDatumSchiene = Value
        End Set
        Get
            Return mDatumSchiene
        End Get
    End Property

    Public Property DatumFreq() As String
        Set(ByVal Value As String)
            SetChanged(mDatumFreq, Value)
            mDatumFreq = Value
        End Set
        Get
            Return mDatumFreq
        End Get
    End Property


    Public Property Wetter() As String
        Set(ByVal Value As String)
            SetChanged(mWetter, Value)
            mWetter = Value
        End Set
        Get
            Return mWetter
        End Get
    End Property

    ''' <summary>
    ''' Returns the same list object as Messung.
    ''' </summary>
    Public ReadOnly Property Strecken() As clsLANRERIAStrecken
        Get
            Return mMessung
        End Get
    End Property

    ''' <summary>
    ''' The project name is the file name without directory and extension, e.g. Kal01.eri gives
    ''' Kal01.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            Name = System.IO.Path.GetFileNameWithoutExtension(mFilename)
        End Get
    End Property

    Public ReadOnly Property DHoehen3() As clsERICHDHoehen
        Get
            Return mDHoehen3
        End Get
    End Property

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Öffnet aed-Datei und versorgt Projekteigenschaften
    ''' </summary>
    ''' <returns>Kollektion für mögliche Fehlermeldungen</returns>
    Public Function OpenProjekt(ByVal Pfad As String) As clsErrCol
        Dim Field, s As String
        Dim i As Integer
        Dim cnt As Long
        Dim tokens As ArrayList
        Dim strVersion As String
        Dim strKeyMessung As String
        Dim strKeyDHoehen As String
        Dim msg As clsErrCol
        Dim DHoehen As clsERICHDHoehe
        Dim TabMessung As clsLANRERIAStrecke
        Dim usage As System.Text.StringBuilder
        Dim dummy As String
        Dim iint As Integer
        Dim cfgString As String

        usage = New System.Text.StringBuilder
        OpenProjekt = New clsErrCol
        dummy = ""

        ' A missing file returns at once with ErrCode 2. The common exit still stores Pfad as the
        ' file name and resets the change flags.
        If Not System.IO.File.Exists(Pfad) Then
            OpenProjekt.AddString("Projektdatei " & Pfad & " nicht gefunden")
            OpenProjekt.ErrCode = 2

            GoTo exitproc
        End If

        ' Builds a buffer of MAX_PATH null characters for GetPrivateProfileString to fill. Each
        ' read then keeps only the first cnt characters, the length the call reports.
        cfgString = vbNullChar
        For i = 1 To MAX_PATH - 1
            cfgString = cfgString & vbNullChar
        Next

        strKeyMessung = SEKT_LANRERIA
        ' The default passed here is empty, so a count of 0 means the Version key is absent or
        ' empty, and the file is rejected.
        cnt = GetPrivateProfileString(strKeyMessung, "Version", dummy, cfgString, MAX_PATH, Pfad)
        If cnt = 0 Then
            OpenProjekt.AddString("Versionskennung nicht in Verfahrensdatei gefunden")
            OpenProjekt.ErrCode = clsErrCol.ERRCOL_ERROR
            GoTo exitproc
        End If

        '20081201 exakte Versionsverwendung :
        strVersion = Left(cfgString, cnt)
        ' Eight-digit tags compare as strings in date order. Since VERSION_20090825 is the smaller
        ' tag, the combined test rejects exactly the versions below it, while 20090825, 20100310
        ' and 20101027 all pass.
        If strVersion < VERSION_20101027 And strVersion < VERSION_20090825 Then
            OpenProjekt.AddString("Version der Verfahrensdatei veraltet")
            OpenProjekt.ErrCode = clsErrCol.ERRCOL_ERROR
            GoTo exitproc
        End If

        ' Each header key is read with the current field value as its default, so a key missing
        ' from the file leaves the field as it was. CInt on the order number and on the
        ' calibration-line key throws, with no local handler, if the stored text is not a number.
        dummy = mNrAuftrag.ToString
        cnt = GetPrivateProfileString(strKeyMessung, "Auftragsnr", dummy, cfgString, MAX_PATH, Pfad)
        mNrAuftrag = CInt(Left(cfgString, cnt))

        dummy = mTypInstr
        cnt = GetPrivateProfileString(strKeyMessung, "TypInstr", dummy, cfgString, MAX_PATH, Pfad)
        mTypInstr = Left(cfgString, cnt)

        dummy = mNrInstr
        cnt = GetPrivateProfileString(strKeyMessung, "NrInstr", dummy, cfgString, MAX_PATH, Pfad)
        mNrInstr = Left(cfgString, cnt)

        dummy = mDHoeheInstr
        cnt = GetPrivateProfileString(strKeyMessung, "DHoeheInstr", dummy, cfgString, MAX_PATH, Pfad)
        mDHoeheInstr = Left(cfgString, cnt)
        dummy = mDHoeheRef
        cnt = GetPrivateProfileString(strKeyMessung, "DHoeheRef", dummy, cfgString, MAX_PATH, Pfad)
        mDHoeheRef = Left(cfgString, cnt)

        dummy = mKeyEichlinie.ToString
        cnt = GetPrivateProfileString(strKeyMessung, "IdEichstrecke", dummy, cfgString, MAX_PATH, Pfad)
        mKeyEichlinie = CInt(Left(cfgString, cnt))

        dummy = mReflektor
        cnt = GetPrivateProfileString(strKeyMessung, "Reflektor", dummy, cfgString, MAX_PATH, Pfad)
        mReflektor = Left(cfgString, cnt)

        dummy = mAfgName
        cnt = GetPrivateProfileString(strKeyMessung, "AfgName", dummy, cfgString, MAX_PATH, Pfad)
        mAfgName = Left(cfgString, cnt)

        dummy = mBeobachter
        cnt = GetPrivateProfileString(strKeyMessung, "Beobachter", dummy, cfgString, MAX_PATH, Pfad)
        mBeobachter = Left(cfgString, cnt)

        dummy = mKommentar
        cnt = GetPrivateProfileString(strKeyMessung, "Kommentar1", dummy, cfgString, MAX_PATH, Pfad)
        mKommentar = Left(cfgString, cnt)

        dummy = mAuswerter
        cnt = GetPrivateProfileString(strKeyMessung, "Auswerter", dummy, cfgString, MAX_PATH, Pfad)
        mAuswerter = Left(cfgString, cnt)

        dummy = mWetter
        cnt = GetPrivateProfileString(strKeyMessung, "Wetter", dummy, cfgString, MAX_PATH, Pfad)
        mWetter = Left(cfgString, cnt)

        dummy = mDatum
        cnt = GetPrivateProfileString(strKeyMessung, "Datum", dummy, cfgString, MAX_PATH, Pfad)
        mDatum = Left(cfgString, cnt)

        dummy = mDatumSchiene
        cnt = GetPrivateProfileString(strKeyMessung, "DatumSchiene", dummy, cfgString, MAX_PATH, Pfad)
        mDatumSchiene = Left(cfgString, cnt)

        dummy = mDatumFreq
        cnt = GetPrivateProfileString(strKeyMessung, "DatumFreq", dummy, cfgString, MAX_PATH, Pfad)
        mDatumFreq = Left(cfgString, cnt)

        dummy = mNameSchiene
        cnt = GetPrivateProfileString(strKeyMessung, "NameSchiene", dummy, cfgString, MAX_PATH, Pfad)
        mNameSchiene = Left(cfgString, cnt)

        dummy = mNameFreq
        cnt = GetPrivateProfileString(strKeyMessung, "NameFreq", dummy, cfgString, MAX_PATH, Pfad)
        mNameFreq = Left(cfgString, cnt)

        dummy = mK11
        cnt = GetPrivateProfileString(strKeyMessung, "K11", dummy, cfgString, MAX_PATH, Pfad)
        ' Assigned through the K11 to K22 properties so that SetCalcWithKoeff sees the loaded
        ' coefficients.
        K11 = Left(cfgString, cnt)

        dummy = mK12
        cnt = GetPrivateProfileString(strKeyMessung, "K12", dummy, cfgString, MAX_PATH, Pfad)
        K12 = Left(cfgString, cnt)

        dummy = mK21
        cnt = GetPrivateProfileString(strKeyMessung, "K21", dummy, cfgString, MAX_PATH, Pfad)
        K21 = Left(cfgString, cnt)

        dummy = mK22
        cnt = GetPrivateProfileString(strKeyMessung, "K22", dummy, cfgString, MAX_PATH, Pfad)
        K22 = Left(cfgString, cnt)


        dummy = mBezugsbrechungszahl
        cnt = GetPrivateProfileString(strKeyMessung, "No", dummy, cfgString, MAX_PATH, Pfad)
        mBezugsbrechungszahl = Left(cfgString, cnt)

        dummy = mKf
        cnt = GetPrivateProfileString(strKeyMessung, "Kf", dummy, cfgString, MAX_PATH, Pfad)
        mKf = Left(cfgString, cnt)

        dummy = mLo
        cnt = GetPrivateProfileString(strKeyMessung, "Lo", dummy, cfgString, MAX_PATH, Pfad)
        mLo = Left(cfgString, cnt)

        dummy = mLambda
        cnt = GetPrivateProfileString(strKeyMessung, "Lambda", dummy, cfgString, MAX_PATH, Pfad)
        mLambda = Left(cfgString, cnt)

        ' The default uses the same inverted encoding as the file (0 for True), so a missing
        ' MetKor key keeps the current flag; Reduz below works the same way.
        If mIsMetKor Then
            dummy = "0"
        Else
            dummy = "1"
        End If
        cnt = GetPrivateProfileString(strKeyMessung, "MetKor", dummy, cfgString, MAX_PATH, Pfad)
        iint = CInt(Left(cfgString, cnt))
        If iint = 0 Then
            mIsMetKor = True
        Else
            mIsMetKor = False
        End If

        If mIsReduz Then
            dummy = "0"
        Else
            dummy = "1"
        End If
        cnt = GetPrivateProfileString(strKeyMessung, "Reduz", dummy, cfgString, MAX_PATH, Pfad)
        iint = CInt(Left(cfgString, cnt))
        If iint = 0 Then
            mIsReduz = True
        Else
            mIsReduz = False
        End If


        ' Anonym uses the direct sense, 1 for True, unlike MetKor and Reduz.
        If mIsAnonym Then
            dummy = "1"
        Else
            dummy = "0"
        End If
        cnt = GetPrivateProfileString(strKeyMessung, "Anonym", dummy, cfgString, MAX_PATH, Pfad)
        iint = CInt(Left(cfgString, cnt))
        If iint = 1 Then
            mIsAnonym = True
        Else
            mIsAnonym = False
        End If

        '----------------------------------------------
        'neu ab 20101027 :
        Try
            ' Reads tripod heights from keys 1, 2, 3 and so on in turn. A missing key returns the
            ' default '@$%' and ends the loop, so the numbering must have no gaps, which is how
            ' SaveAs writes it. Heights are appended to mDHoehen3 without clearing it first.
            dummy = ""
            strKeyDHoehen = SEKT_DHOEHEN
            i = 0
            Do
                i += 1
                dummy = "@$%" 'exoterischer Wert, wenn noch vorhanden ...
                s = i.ToString
                cnt = GetPrivateProfileString(strKeyDHoehen, s, dummy, cfgString, MAX_PATH, Pfad)
                If cnt < 0 Then Exit Do
                If Left(cfgString, cnt) = "@$%" Then Exit Do
                Field = Left(cfgString, cnt)
                DHoehen = New clsERICHDHoehe
                DHoehen.Wert = Field
                mDHoehen3.Add(DHoehen)
            Loop
        Catch ex As Exception
            OpenProjekt.AddString("Fehler beim Lesen der Dreifußhöhen")
            GoTo exitproc
        End Try
        '----------------------------------------------


        Try
            dummy = ""
            strKeyMessung = SEKT_STRECKEN
            i = 0
            Do
                i += 1
                dummy = "@$%" 'exoterischer Wert, wenn noch vorhanden ...
                s = i.ToString
                cnt = GetPrivateProfileString(strKeyMessung, s, dummy, cfgString, MAX_PATH, Pfad)
                If cnt < 0 Then Exit Do
                If Left(cfgString, cnt) = "@$%" Then Exit Do
                Field = Left(cfgString, cnt)
                ' Each record is a semicolon-separated line: start point, target, up to six
                ' readings, then temperatures and pressures. If any of the first three tokens is
                ' missing, the outer handler reports a read error and reading stops.
                tokens = TokensToArrayList2(Field, ";")
                TabMessung = New clsLANRERIAStrecke

                TabMessung.Stand = CStr(tokens(0))
                TabMessung.Ziel = CStr(tokens(1))
                TabMessung.Mess1 = CStr(tokens(2))
                ' Shorter records are still kept: the empty handler swallows the index error, so
                ' every field read before the missing token is set and the rest keep their
                ' defaults.
                Try
                    TabMessung.Mess2 = CStr(tokens(3))
                    TabMessung.Mess3 = CStr(tokens(4))
                    TabMessung.Mess4 = CStr(tokens(5))
                    TabMessung.Mess5 = CStr(tokens(6))
                    TabMessung.Mess6 = CStr(tokens(7))
                    'für mögliche Abwärtskompatibilität :
                    If strVersion = VERSION_20090825 Then
                        ' Files of version 20090825 carry the reflector height as token 8 in every
                        ' record, which shifts the temperatures and pressures by one. Each record
                        ' overwrites mDHoeheRef, so the last record's value remains.
                        mDHoeheRef = CStr(tokens(8))
                        TabMessung.TempA = CStr(tokens(9))
                        TabMessung.TempE = CStr(tokens(10))
                        TabMessung.DruckA = CStr(tokens(11))
                        TabMessung.DruckE = CStr(tokens(12))
                    Else
                        TabMessung.TempA = CStr(tokens(8))
                        TabMessung.TempE = CStr(tokens(9))
                        TabMessung.DruckA = CStr(tokens(10))
                        TabMessung.DruckE = CStr(tokens(11))
                    End If
                Catch ex As Exception

                End Try
                mMessung.Add(TabMessung)
            Loop

            ' Values are truncated to their MAXL lengths only when CheckData finds nothing to
            ' report; if there are messages, the fields keep their full length.
            msg = CheckData()
            If Not msg Is Nothing Then
                OpenProjekt.AddCol(msg)
            Else
                CutWerte()
            End If
        Catch ex As Exception
            OpenProjekt.AddString("Fehler beim Lesen der gemessenen Strecken")
        End Try
exitproc:
        ' Every path ends here, including the missing-file and version failures. The project
        ' counts as unchanged and not new, it is bound to Pfad, and Nothing is returned when no
        ' message was collected.
        Changed = False
        mFilename = Pfad
        mNewProjekt = False

        If OpenProjekt.Count = 0 Then OpenProjekt = Nothing

    End Function

    ''' <summary>
    ''' Writes only the order number into the header section of the current file. The result is
    ''' always Nothing, and the count returned by the API is not examined.
    ''' </summary>
    Public Function SaveAuftragsnr() As clsErrCol
        Dim cnt As Long
        Dim SektLanreria As String
        Dim Key As String
        Dim value As String

        SektLanreria = SEKT_LANRERIA
        'zum Wegtun des Key :
        If mNrAuftrag >= 0 Then
            Key = "Auftragsnr"
            value = CStr(mNrAuftrag)
            cnt = WritePrivateProfileString(SektLanreria, Key, value, mFilename)
        Else
            ' For a negative order number, such as the -1 a new project starts with, value holds
            ' the key name and Key holds Nothing. Passing Nothing as the string makes
            ' WritePrivateProfileString delete the Auftragsnr key.
            value = "Auftragsnr"
            Key = Nothing
            cnt = WritePrivateProfileString(SektLanreria, value, Key, mFilename)
        End If

        SaveAuftragsnr = Nothing
    End Function

    ''' <summary>
    ''' Builds a file name from the calibration-line key, the measurement date and the instrument:
    ''' the key padded to two digits, '_', the date as yyyyMMdd, '_', two characters of the type,
    ''' '_', up to ten characters of the number, then SUFFIX_ERI.
    ''' </summary>
    Public Function CreateAnonymusFilename() As String
        Dim d As Date
        Dim s As String
        Dim strTypInstr, strNrInstr As String

        ' CDate throws if mDatum does not parse as a date.
        d = CDate(mDatum)

        ' A type shorter than two characters is padded with '_', so 'T' becomes 'T_' and an empty
        ' type becomes '_'. Characters from SONDERZEICHEN_INCLKOMMA2 are then replaced by '_'.
        If mTypInstr.Length > 1 Then
            strTypInstr = mTypInstr.Substring(0, 2)
        Else
            strTypInstr = mTypInstr & "_"
        End If
        strTypInstr = ChangeSonderzeichenPlusKomma2(strTypInstr, "_")

        strNrInstr = mNrInstr
        ' Example: the number '12/345' has fewer than ten characters and becomes '12_345'. With
        ' key 3 and type 'TC1800' the name is '03_' + date + '_TC_12_345' + suffix.
        If strNrInstr.Length > 10 Then
            strNrInstr = strNrInstr.Substring(0, 10)
        End If
        strNrInstr = ChangeSonderzeichenPlusKomma2(strNrInstr, "_")


        Dim tok(9) As String

        tok(0) = Format2(mKeyEichlinie, "00")
        tok(1) = "_"
        tok(2) = Format2(d.Year, "0000")
        tok(3) = Format2(d.Month, "00")
        tok(4) = Format2(d.Day, "00")
        tok(5) = "_"
        tok(6) = strTypInstr
        tok(7) = "_"
        tok(8) = strNrInstr
        tok(9) = SUFFIX_ERI

        s = String.Concat(tok)

        CreateAnonymusFilename = s


    End Function

    ''' <summary>
    ''' Writes every header field to the LANRERIA section, then replaces the tripod-height and
    ''' measurement sections completely; the order number is left to SaveAuftragsnr. Return codes of
    ''' WritePrivateProfileString are not checked, and the result is always Nothing.
    ''' </summary>
    Public Function SaveAs(ByVal pfad As String) As clsErrCol
        Dim cnt As Long
        Dim Key As String
        Dim SektLanreria As String
        Dim value As String
        Dim i As Integer
        Dim DHoehen As clsERICHDHoehe
        Dim TabMessung As clsLANRERIAStrecke

        SektLanreria = SEKT_LANRERIA
        ' Files are always tagged with the newest version, so a later OpenProjekt reads the
        ' records with the layout that has no reflector-height token.
        Key = "Version"
        value = VERSION_20101027
        cnt = WritePrivateProfileString(SektLanreria, Key, value, pfad)

        Key = "TypInstr"
        cnt = WritePrivateProfileString(SektLanreria, Key, mTypInstr, pfad)

        Key = "NrInstr"
        cnt = WritePrivateProfileString(SektLanreria, Key, mNrInstr, pfad)

        Key = "DHoeheInstr"
        cnt = WritePrivateProfileString(SektLanreria, Key, mDHoeheInstr, pfad)

        Key = "DHoeheRef"
        cnt = WritePrivateProfileString(SektLanreria, Key, mDHoeheRef, pfad)

        Key = "IdEichstrecke"
        value = CStr(mKeyEichlinie)
        cnt = WritePrivateProfileString(SektLanreria, Key, value, pfad)

        Key = "Reflektor"
        cnt = WritePrivateProfileString(SektLanreria, Key, mReflektor, pfad)

        Key = "AfgName"
        cnt = WritePrivateProfileString(SektLanreria, Key, mAfgName, pfad)

        Key = "Beobachter"
        cnt = WritePrivateProfileString(SektLanreria, Key, mBeobachter, pfad)

        Key = "Auswerter"
        cnt = WritePrivateProfileString(SektLanreria, Key, mAuswerter, pfad)

        Key = "Wetter"
        cnt = WritePrivateProfileString(SektLanreria, Key, mWetter, pfad)

        Key = "Datum"
        cnt = WritePrivateProfileString(SektLanreria, Key, mDatum, pfad)

        Key = "DatumSchiene"
        cnt = WritePrivateProfileString(SektLanreria, Key, mDatumSchiene, pfad)

        Key = "DatumFreq"
        cnt = WritePrivateProfileString(SektLanreria, Key, mDatumFreq, pfad)


        Key = "NameSchiene"
        cnt = WritePrivateProfileString(SektLanreria, Key, mNameSchiene, pfad)

        Key = "NameFreq"
        cnt = WritePrivateProfileString(SektLanreria, Key, mNameFreq, pfad)


        Key = "Kommentar1"
        cnt = WritePrivateProfileString(SektLanreria, Key, mKommentar, pfad)

        Key = "K11"
        cnt = WritePrivateProfileString(SektLanreria, Key, mK11, pfad)

        Key = "K12"
        cnt = WritePrivateProfileString(SektLanreria, Key, mK12, pfad)

        Key = "K21"
        cnt = WritePrivateProfileString(SektLanreria, Key, mK21, pfad)

        Key = "K22"
        cnt = WritePrivateProfileString(SektLanreria, Key, mK22, pfad)

        ' Inverted encoding: 0 stands for a set flag, matching OpenProjekt.
        If mIsMetKor Then
            value = "0"
        Else
            value = "1"
        End If
        Key = "MetKor"
        cnt = WritePrivateProfileString(SektLanreria, Key, value, pfad)

        Key = "No"
        cnt = WritePrivateProfileString(SektLanreria, Key, mBezugsbrechungszahl, pfad)

        Key = "Kf"
        cnt = WritePrivateProfileString(SektLanreria, Key, mKf, pfad)

        Key = "Lo"
        cnt = WritePrivateProfileString(SektLanreria, Key, mLo, pfad)

        Key = "Lambda"
        cnt = WritePrivateProfileString(SektLanreria, Key, mLambda, pfad)

        If mIsReduz Then
            value = "0"
        Else
            value = "1"
        End If
        Key = "Reduz"
        cnt = WritePrivateProfileString(SektLanreria, Key, value, pfad)


        ' Anonym is written only while the flag is set. For a file without the key, OpenProjekt
        ' falls back to the current flag.
        If mIsAnonym Then
            value = "1"
            Key = "Anonym"
            cnt = WritePrivateProfileString(SektLanreria, Key, value, pfad)
        End If

        '----------------------------------------------
        'neue Sektion für Dreifußhöhen in Mess-Richtung:
        'alte Sektion löschen 
        SektLanreria = SEKT_DHOEHEN
        ' Passing a Nothing key deletes the whole section, so stale entries from a longer earlier
        ' list cannot survive. The entries are then rewritten with keys 1 to Count, the gap-free
        ' numbering OpenProjekt expects.
        Key = Nothing
        value = Nothing
        cnt = WritePrivateProfileString(SektLanreria, Key, value, pfad)

        If mDHoehen3.Count > 0 Then

            For i = 0 To mDHoehen3.Count - 1
                Key = (i + 1).ToString
                DHoehen = CType(mDHoehen3(i), clsERICHDHoehe)
                value = DHoehen.Wert
                cnt = WritePrivateProfileString(SektLanreria, Key, value, pfad)
            Next i
        End If
        '----------------------------------------------

        'alte Sektion löschen 
        SektLanreria = SEKT_STRECKEN
        Key = Nothing
        value = Nothing
        cnt = WritePrivateProfileString(SektLanreria, Key, value, pfad)


        If mMessung.Count > 0 Then
            Dim s As String
            For i = 0 To mMessung.Count - 1
                Key = (i + 1).ToString
                TabMessung = CType(mMessung(i), clsLANRERIAStrecke)
                ' Each record serialises itself; OpenProjekt later splits the stored line at
                ' semicolons.
                s = TabMessung.WriteToString
                value = s
                cnt = WritePrivateProfileString(SektLanreria, Key, value, pfad)
            Next
        End If
        ' The flags are reset and the new path adopted only after all writes, so a later Save
        ' writes to the same file.
        Changed = False
        mNewProjekt = False


        mFilename = pfad
        SaveAs = Nothing


    End Function
    'speichert mit akt. Filename
    Public Function Save() As clsErrCol
        Return SaveAs(mFilename)
    End Function

    ''' <summary>
    ''' Validates header, meteorological inputs, Fourier coefficients and measurements, collecting
    ''' readable messages and setting bits in mErrCode, and returns Nothing when no message arose.
    ''' Several checks add a message without setting a bit, so mErrCode = 0 does not imply a Nothing
    ''' result. It sets mMessung.HinRueck when every line was measured in both directions.
    ''' </summary>
    Public Function CheckData() As clsErrCol
        Dim msg As clsErrCol
        Dim errCount As Integer
        Dim mMessungHor1, mMessungHor2, mMessungHorI As System.Collections.SortedList
        Dim stI, ziI As Integer
        Dim i As Integer
        Dim dblWert, dblTemp As Double
        Dim DHoehen As clsERICHDHoehe
        Dim TabMessung As clsLANRERIAStrecke
        Dim rEichlinie As clsLANRERIALinie
        Dim nmess As Integer
        Dim ex As Exception
        Dim msgRueckmess As clsErrCol
        Dim sollWert As Object
        Dim delta As Double

        CheckData = New clsErrCol
        errCount = 0
        ' mErrCode is rebuilt from zero on every call, so bits from an earlier check disappear
        ' once the input is corrected.
        mErrCode = 0

        If mTypInstr = "" Then mErrCode = mErrCode Or ERR_INSTRTYP : CheckData.AddString("Instrumententyp fehlt")
        If mNrInstr = "" Then mErrCode = mErrCode Or ERR_INSTRNR : CheckData.AddString("Instrumentennummer fehlt")
        If mAfgName = "" Then mErrCode = mErrCode Or ERR_STELLE : CheckData.AddString("Vermessungsstelle fehlt")
        If mBeobachter = "" Then mErrCode = mErrCode Or ERR_BEOBACHTER : CheckData.AddString("Beobachter fehlt")
        If mAuswerter = "" Then
            If Not mAuswerterNotExpected Then
                mErrCode = mErrCode Or ERR_AUSWERTER : CheckData.AddString("Auswerter fehlt")
            End If
        Else
            ' IdxOfCharNotAllowed returns -1 when every character is allowed; otherwise it returns
            ' the index of the first offending character, which is quoted in the message.
            Dim pos As Integer = -1
            pos = clsLANRERIAProjekt.IdxOfCharNotAllowed(mAuswerter)
            If pos >= 0 Then
                mErrCode = mErrCode Or ERR_AUSWERTER : CheckData.AddString("Auswertername enthält mindestens ein nicht erlaubtes Zeichen: " & mAuswerter.Substring(pos, 1))
            End If
        End If

        ' The measurement date is mandatory, while the rail and frequency dates are checked only
        ' when present.
        If mDatum <> "" Then
            If Not IsDate(mDatum) Then mErrCode = mErrCode Or ERR_DATUMMESS : CheckData.AddString("Datum der Messung ungültig: " & mDatum)
        Else
            mErrCode = mErrCode Or ERR_DATUMMESS : CheckData.AddString("Datum der Messung fehlt")
        End If


        If mDatumFreq <> "" Then
            If Not IsDate(mDatumFreq) Then mErrCode = mErrCode Or ERR_DATUMFREQ : CheckData.AddString("Datum der Frequenzmessung ungültig: " & mDatumFreq)
        End If

        If mDatumSchiene <> "" Then
            If Not IsDate(mDatumSchiene) Then mErrCode = mErrCode Or ERR_DATUMSCHIENE : CheckData.AddString("Datum der Mess-Schienenmessung ungültig: " & mDatumSchiene)
        End If


        ' With mIsMetKor set, No, Kf and Lambda are skipped here. Otherwise the accepted ranges
        ' are 200 to 350 for No, -10 to 10 for Kf and 0.5 to 1.2 for Lambda, bounds included.
        ' Example: No '180' is numeric but below 200, so it sets ERR_NO.
        If Not mIsMetKor Then
            If mBezugsbrechungszahl <> "" Then
                If Not IsNumeric(mBezugsbrechungszahl) Then
                    mErrCode = mErrCode Or ERR_NO : CheckData.AddString("Bezugsbrechungszahl nicht numerisch: " & mBezugsbrechungszahl)
                Else
                    If DblBezugsbrechungszahl < 200 Or DblBezugsbrechungszahl > 350 Then
                        mErrCode = mErrCode Or ERR_NO : CheckData.AddString("Bezugsbrechungszahl ungültig: " & mBezugsbrechungszahl)
                    End If
                End If
            End If

            If mKf <> "" Then
                ' A Kf without No sets both ERR_NO and ERR_KF, and the numeric check on Kf still
                ' follows.
                If mBezugsbrechungszahl = "" Then
                    mErrCode = mErrCode Or ERR_NO
                    mErrCode = mErrCode Or ERR_KF
                    CheckData.AddString("Frequenzkorrektion nur in Verbindung mit Bezugsbrechungszahl möglich: " & mKf)
                End If
                If Not IsNumeric(mKf) Then
                    mErrCode = mErrCode Or ERR_KF : CheckData.AddString("Frequenzkorrektion nicht numerisch: " & mKf)
                Else
                    If DblKf < -10 Or DblKf > 10 Then
                        mErrCode = mErrCode Or ERR_KF : CheckData.AddString("Frequenzkorrektion ungültig: " & mKf)
                    End If
                End If
            End If
        End If

        If (Not mIsMetKor) Then
            If mLambda <> "" Then
                If Not IsNumeric(mLambda) Then
                    mErrCode = mErrCode Or ERR_LAMBDA : CheckData.AddString("Traegerwellenlaenge des Gerätes nicht numerisch: " & mLambda)
                Else
                    If DblLambda < 0.5 Or DblLambda > 1.2 Then
                        mErrCode = mErrCode Or ERR_LAMBDA : CheckData.AddString("Trägerwellenlaenge des Gerätes ungültig: " & mLambda)
                    End If
                End If
            End If
        End If


        ' For unreduced measurements, instrument and reflector heights, when given, must be
        ' numeric and below 100. Whether they must be given at all is decided further down.
        If Not IsReduz Then
            If mDHoeheInstr <> "" Then
                If Not IsNumeric(PToK(mDHoeheInstr)) Then
                    mErrCode = mErrCode Or ERR_GHOEHE : CheckData.AddString("Instrumentenhöhe nicht numerisch: " & mDHoeheInstr)
                ElseIf PToK(mDHoeheInstr) >= 100 Then
                    mErrCode = mErrCode Or ERR_GHOEHE : CheckData.AddString("Instrumentenhöhe zu groß: " & mDHoeheInstr)
                End If
            End If

            If mDHoeheRef <> "" Then
                If Not IsNumeric(PToK(mDHoeheRef)) Then
                    mErrCode = mErrCode Or ERR_RHOEHE : CheckData.AddString("Reflektorhöhe nicht numerisch: " & mDHoeheRef)
                ElseIf PToK(mDHoeheRef) >= 100 Then
                    mErrCode = mErrCode Or ERR_RHOEHE : CheckData.AddString("Reflektorhöhe zu groß: " & mDHoeheRef)
                End If
            End If
        End If

        '---------------------------------------------------------

        'alle Abfragen bzgl. der Streckenkonstellation von strecken wird in clsLANRERIAStrecken übernommen
        If mMessung.Count = 0 Then
            mErrCode = mErrCode Or ERR_MESSUNG
            CheckData.AddString("Keine Kalibriermessungen vorhanden")
        Else
            '---------------------------------------------------------------------------------

            ' TabMessung bereits geladen !!
            msg = mMessung.CheckData()
            ' The measurement list checks its own constellation. nmess remembers how many messages
            ' it produced, for the cut-off further down.
            If Not msg Is Nothing Then
                mErrCode = mErrCode Or ERR_MESSUNG
                CheckData.Add(msg)
                ' An ErrCode of ERRCOL_ERROR from the measurement check ends all further checking.
                If msg.ErrCode = clsErrCol.ERRCOL_ERROR Then GoTo exitproc
                nmess = msg.Count
            End If

            ' Looks up the calibration line by key, which throws if OptPrg is Nothing. An unknown
            ' key skips every line-dependent check below.
            rEichlinie = CType(mOptPrg.KalStrecken(mKeyEichlinie), clsLANRERIALinie)
            If rEichlinie Is Nothing Then
                mErrCode = mErrCode Or ERR_ANLAGE
                CheckData.AddString("Kalibriereinrichtung mit der Kennung " & CStr(mKeyEichlinie) & " nicht gefunden")
            Else
                '---------------------------------------------------------------------------------

                'Kalibrierlinie vorhanden : Existenz der Fourierkoeffizienten checken :

                If Not rEichlinie.IsSchiene And mToCalcWithKoeff Then

                    ' Coefficients are checked only on a calibration line, not on a rail, and only
                    ' once any of them was entered. Then all four are required, must be numeric
                    ' and may not exceed 10; there is no lower bound.
                    If mK11 <> "" Then
                        If Not IsNumeric(mK11) Then
                            mErrCode = mErrCode Or ERR_FOURIER11 : CheckData.AddString("Fourierkoeffizient k11 nicht numerisch: " & mK11)
                        ElseIf DblK11 > 10 Then
                            mErrCode = mErrCode Or ERR_FOURIER11 : CheckData.AddString("Fourierkoeffizient k11 darf nicht > 10 mm betragen: " & mK11)
                        End If
                    Else
                        mErrCode = mErrCode Or ERR_FOURIER11 : CheckData.AddString("Fourierkoeffizient k11 fehlt")
                    End If

                    If mK12 <> "" Then
                        If Not IsNumeric(mK12) Then
                            mErrCode = mErrCode Or ERR_FOURIER12 : CheckData.AddString("Fourierkoeffizient k12 nicht numerisch: " & mK12)
                        ElseIf DblK12 > 10 Then
                            mErrCode = mErrCode Or ERR_FOURIER12 : CheckData.AddString("Fourierkoeffizient k12 darf nicht > 10 mm betragen: " & mK12)
                        End If
                    Else
                        mErrCode = mErrCode Or ERR_FOURIER12 : CheckData.AddString("Fourierkoeffizient k12 fehlt")
                    End If

                    If mK21 <> "" Then
                        If Not IsNumeric(mK21) Then
                            mErrCode = mErrCode Or ERR_FOURIER21 : CheckData.AddString("Fourierkoeffizient k21 nicht numerisch: " & mK21)
                        ElseIf DblK21 > 10 Then
                            mErrCode = mErrCode Or ERR_FOURIER21 : CheckData.AddString("Fourierkoeffizient k21 darf nicht > 10 mm betragen: " & mK21)
                        End If
                    Else
                        mErrCode = mErrCode Or ERR_FOURIER21 : CheckData.AddString("Fourierkoeffizient k21 fehlt")
                    End If

                    If mK22 <> "" Then
                        If Not IsNumeric(mK22) Then
                            mErrCode = mErrCode Or ERR_FOURIER22 : CheckData.AddString("Fourierkoeffizient k22 nicht numerisch: " & mK22)
                        ElseIf DblK22 > 10 Then
                            mErrCode = mErrCode Or ERR_FOURIER22 : CheckData.AddString("Fourierkoeffizient k22 darf nicht > 10 mm betragen: " & mK22)
                        End If
                    Else
                        mErrCode = mErrCode Or ERR_FOURIER22 : CheckData.AddString("Fourierkoeffizient k22 fehlt")
                    End If

                End If

                '-----------------------------------------------------------

                If rEichlinie.IsSchiene Then
                    ' On a rail, the start point, if given, must be 0 and every record needs a
                    ' target. These messages do not raise errCount.
                    For i = 0 To mMessung.Count - 1
                        TabMessung = CType(mMessung.Item(i), clsLANRERIAStrecke)

                        If TabMessung.Stand <> "" Then
                            If TabMessung.IntStand <> 0 Then
                                CheckData.AddString("Standpunktnummer der " & (i + 1).ToString & " .Strecke (" & TabMessung.Stand & "-" & TabMessung.Ziel & ") darf, wenn angegeben, nur 0 sein")
                            End If
                        End If

                        If TabMessung.Ziel = "" Then CheckData.AddString("Zielpunktnummer der " & (i + 1).ToString & " .Strecke fehlt")
                    Next i
                Else
                    ' On a calibration line, both point numbers are required and may not exceed
                    ' the number of points, taken as the count of the line's height list. Each
                    ' fault raises errCount, and any fault ends the check before the steps below.
                    Dim nPkte As Integer
                    nPkte = rEichlinie.Hoehen.Count

                    For i = 0 To mMessung.Count - 1
                        TabMessung = CType(mMessung.Item(i), clsLANRERIAStrecke)
                        With TabMessung
                            If .Stand <> "" Then
                                If .IntStand > nPkte Then
                                    CheckData.AddString("Standpunktnummer der Strecke " & .Stand & "-" & .Ziel & " ungültig")
                                    errCount += 1
                                End If
                            Else
                                CheckData.AddString("Standpunktnummer der " & (i + 1).ToString & " .Strecke fehlt")
                                errCount += 1
                            End If
                            If .Ziel <> "" Then
                                If .IntZiel > nPkte Then
                                    CheckData.AddString("Zielpunktnummer der Strecke " & .Stand & "-" & .Ziel & " ungültig")
                                    errCount += 1
                                End If
                            Else
                                CheckData.AddString("Zielpunktnummer der " & (i + 1).ToString & " .Strecke fehlt")
                                errCount += 1
                            End If
                        End With
                    Next i
                End If

                If errCount > 0 Then GoTo exitproc
                'ansonsten :

                '---------------------------------------------------------

                If nmess > 0 Then
                    ' When the measurement check reported something, any message beyond its own
                    ' count stops the remaining checks, e.g. 3 entries after it returned 2.
                    If CheckData.Count > nmess Then GoTo exitproc
                End If

                ' Rail evaluations need reduced distances, so unreduced rail data end the check
                ' here.
                If rEichlinie.IsSchiene And Not mIsReduz Then
                    CheckData.AddString("Streckenmessungen der Mess-Schienenauswertung müssen bereits horizontiert sein")
                    GoTo exitproc
                End If

                ' On a rail, or when coefficients were entered, the scale value is mandatory and
                ' must be positive. Otherwise it is only checked for numeric form, and only when
                ' present.
                If rEichlinie.IsSchiene Or mToCalcWithKoeff Then
                    'wird zum Horiz benötigt :

                    If mLo <> "" Then
                        If Not IsNumeric(mLo) Then
                            mErrCode = mErrCode Or ERR_LO : CheckData.AddString("Feinmaßstab des Gerätes nicht numerisch: " & mLo)
                        ElseIf DblLo <= 0 Then
                            mErrCode = mErrCode Or ERR_LO : CheckData.AddString("Feinmaßstab des Gerätes darf nicht <= 0 betragen: " & mLo)
                        End If
                    Else
                        mErrCode = mErrCode Or ERR_LO : CheckData.AddString("Feinmaßstab des Gerätes fehlt")
                    End If
                Else
                    If mLo <> "" Then If Not IsNumeric(mLo) Then mErrCode = mErrCode Or ERR_LO : CheckData.AddString("Feinmaßstab des Gerätes nicht numerisch: " & mLo)
                End If


                '----------------------------

                For i = 0 To mMessung.Count - 1
                    TabMessung = CType(mMessung.Item(i), clsLANRERIAStrecke)
                    ' Standard deviations above 0.02, the 2 cm named in the message, are reported
                    ' per record. A Nothing value is reported as not determinable.
                    sollWert = TabMessung.Standardabweichung
                    If Not sollWert Is Nothing Then
                        If TabMessung.Standardabweichung > 0.02 Then
                            CheckData.AddString("Standardabweichung der Beobachtungen der Strecke " & TabMessung.Stand & "-" & TabMessung.Ziel & " übersteigt 2 cm ")
                        End If
                    Else
                        CheckData.AddString("Standardabweichung der Beobachtungen der Strecke " & TabMessung.Stand & "-" & TabMessung.Ziel & " kann nicht ermittelt werden ")
                    End If
                Next

                '----------------------------

                If Not mIsMetKor Or rEichlinie.IsSchiene Then
                    'nötig zum Berechnen der Metkor oder als Ausweichstrategie zur Schienentemp.-Bestimmung
                    msg = CheckTempMess()
                    If Not msg Is Nothing Then CheckData.AddCol(msg)
                End If

                '----------------------------

                'nötig zur Ermittlung des Luftdrucks 
                For i = 0 To mMessung.Count - 1
                    TabMessung = CType(mMessung.Item(i), clsLANRERIAStrecke)
                    ' Pressures below 900 at either end are reported without setting a bit in
                    ' mErrCode.
                    If TabMessung.DruckA <> "" Then
                        If Not IsNumeric(PToK(TabMessung.DruckA)) Then
                            CheckData.AddString("Luftdruck auf Pfeiler " & TabMessung.Stand & " nicht numerisch: " & TabMessung.DruckA)
                        ElseIf TabMessung.DblDruckA < 900 Then
                            CheckData.AddString("Luftdruck auf Pfeiler " & TabMessung.Stand & " kleiner 900: " & TabMessung.DruckA)
                        End If
                    End If
                    If TabMessung.DruckE <> "" Then
                        If Not IsNumeric(PToK(TabMessung.DruckE)) Then
                            CheckData.AddString("Luftdruck auf Pfeiler " & TabMessung.Ziel & " nicht numerisch: " & TabMessung.DruckE)
                        ElseIf TabMessung.DblDruckE < 900 Then
                            CheckData.AddString("Luftdruck auf Pfeiler " & TabMessung.Ziel & " kleiner 900: " & TabMessung.DruckE)
                        End If
                    End If

                Next i
                '----------------------------

                If rEichlinie.IsSchiene Then

                    ' On a rail, mWetter holds the rail temperature. It must be numeric with a
                    ' magnitude of at most 50, because StarteAuswertung passes it to
                    ' GetCloneByTemp.
                    If mWetter = "" Then
                        'für die Schiene : Temperatur beim Horizontieren benötigt ...
                        'sonst Fehler anzeigen
                        CheckData.AddString("Temperatur der Schiene fehlt")
                        mErrCode = mErrCode Or ERR_WETTER
                    ElseIf Not IsNumeric(PToK(mWetter)) Then
                        CheckData.AddString("Temperatur der Schiene nicht numerisch: " & mWetter)
                        mErrCode = mErrCode Or ERR_WETTER
                    Else
                        dblTemp = PToK(mWetter)
                        If Math.Abs(dblTemp) > 50 Then
                            CheckData.AddString("|Temperatur| der Schiene größer 50: " & mWetter)
                            mErrCode = mErrCode Or ERR_WETTER
                        End If
                    End If

                End If

                If Not mIsMetKor Or rEichlinie.IsSchiene Then
                    'nötig zum Berechnen der Metkor oder als Ausweichstrategie zur Schienentemp.-Bestimmung
                    TabMessung = CType(mMessung.Item(0), clsLANRERIAStrecke)
                    If TabMessung.TempA = "" Then
                        'errcode auch auf strecke anwenden
                        TabMessung.ErrCode = TabMessung.ErrCode Or clsLANRERIAStrecke.ERR_TEMP1
                        mErrCode = mErrCode Or ERR_MESSUNG
                        CheckData.AddString("Temperaturangabe fehlt für mindestens den ersten Standpunkt")
                    End If
                End If

                If Not mIsMetKor Then 'sonst berechnet ja automatisch ...
                    ' Without mIsMetKor, No, Lambda and the first record's start pressure must all
                    ' be present; their ranges were checked earlier.
                    If mBezugsbrechungszahl = "" Then
                        mErrCode = mErrCode Or ERR_NO
                        CheckData.AddString("Bezugsbrechungszahl fehlt")
                    End If
                    If mLambda = "" Then
                        mErrCode = mErrCode Or ERR_LAMBDA
                        CheckData.AddString("Trägerwellenlaenge des Gerätes fehlt")
                    End If

                    'für tag:
                    TabMessung = CType(mMessung.Item(0), clsLANRERIAStrecke)
                    If TabMessung.DruckA = "" Then
                        'errcode auch auf strecke anwenden
                        TabMessung.ErrCode = TabMessung.ErrCode Or clsLANRERIAStrecke.ERR_DRUCK1
                        mErrCode = mErrCode Or ERR_MESSUNG
                        CheckData.AddString("Luftdruckangabe fehlt für mindestens den ersten Standpunkt")
                    End If
                End If


                '----------------------------

                If Not rEichlinie.IsSchiene And Not mIsReduz Then
                    ' The tripod height of point n is entry n - 1 of mDHoehen3, so the list needs
                    ' an entry for every point number used. Only non-empty heights are tested for
                    ' numeric form here.
                    For i = 0 To mMessung.Count - 1
                        TabMessung = CType(mMessung.Item(i), clsLANRERIAStrecke)
                        DHoehen = CType(mDHoehen3.Item(TabMessung.IntStand - 1), clsERICHDHoehe)
                        If DHoehen.Wert <> "" Then
                            If Not IsNumeric(PToK(DHoehen.Wert)) Then
                                DHoehen.ErrCode = ERR_DHOEHE
                                mErrCode = mErrCode Or ERR_DHOEHEN
                                CheckData.AddString("Ungültige Dreifußhöhe über dem Pfeiler " & TabMessung.Stand)
                            End If
                        End If
                        DHoehen = CType(mDHoehen3.Item(TabMessung.IntZiel - 1), clsERICHDHoehe)
                        If DHoehen.Wert <> "" Then
                            If Not IsNumeric(PToK(DHoehen.Wert)) Then
                                DHoehen.ErrCode = ERR_DHOEHE
                                mErrCode = mErrCode Or ERR_DHOEHEN
                                CheckData.AddString("Ungültige Dreifußhöhe über dem Pfeiler " & TabMessung.Ziel)
                            End If
                        End If
                    Next
                End If

                '----------------------------

                'nur dann, wenn nicht reduziert worden ist :

                If Not mIsReduz Then
                    ' Unreduced data need instrument and reflector heights. On a calibration line,
                    ' with a key below MINKEYSCHIENE, each point used also needs a tripod height.
                    If mDHoeheInstr = "" Then
                        mErrCode = mErrCode Or ERR_GHOEHE
                        CheckData.AddString("Instrumentenhöhe fehlt")
                    End If
                    If mDHoeheRef = "" Then
                        mErrCode = mErrCode Or ERR_RHOEHE
                        CheckData.AddString("Reflektorhöhe fehlt")
                    End If

                    'Dreifußhöhen im Trassenfeld müssen gesetzt werden.
                    If mKeyEichlinie < clsLANRERIALinie.MINKEYSCHIENE Then
                        For i = 0 To mMessung.Count - 1
                            TabMessung = CType(mMessung.Item(i), clsLANRERIAStrecke)

                            DHoehen = CType(mDHoehen3.Item(TabMessung.IntStand - 1), clsERICHDHoehe)
                            If DHoehen.Wert = "" Then
                                DHoehen.ErrCode = ERR_DHOEHE
                                CheckData.AddString("Dreifußhöhe über Pfeiler " & TabMessung.Stand & " fehlt")
                            End If
                            DHoehen = CType(mDHoehen3.Item(TabMessung.IntZiel - 1), clsERICHDHoehe)
                            If Not IsNumeric(PToK(DHoehen.Wert)) Then
                                DHoehen.ErrCode = ERR_DHOEHE
                                CheckData.AddString("Dreifußhöhe über Pfeiler " & TabMessung.Ziel & " fehlt")
                            End If
                        Next
                    End If
                End If

                '-----------------------------
                If Not rEichlinie.IsSchiene Then
                    For i = 0 To mMessung.Count - 1
                        TabMessung = CType(mMessung.Item(i), clsLANRERIAStrecke)
                        ' Flags a mean that differs from the nominal distance by more than 0.1;
                        ' e.g. nominal 50.000 against mean 50.150 gives delta -0.15 and a message.
                        dblWert = TabMessung.MessMittel
                        sollWert = rEichlinie.GetSollStrecke(TabMessung.IntStand, TabMessung.IntZiel)
                        If Not sollWert Is Nothing Then
                            delta = sollWert - dblWert
                            If Math.Abs(delta) > 0.1 Then
                                CheckData.AddString("Messwert (Mittel: " & CStr(dblWert) & ") für Strecke " & TabMessung.Stand & " - " & TabMessung.Ziel & " vermutlich grob falsch oder Punktverwechselung")
                            End If
                        Else
                            CheckData.AddString("Der Sollwert kann für die Strecke " & TabMessung.Stand & " - " & TabMessung.Ziel & " nicht ermittelt werden")
                        End If
                    Next i
                End If
                '-------------------------

                'Die Streckenmessungen müssen aufsteigend nach Pfeilernummern sortiert sein
                mMessungHor1 = New SortedList
                ' The key is 'start-target' as integers, so a second record in the same direction
                ' makes Add throw and is reported as a duplicate.
                For i = 0 To mMessung.Count - 1
                    TabMessung = CType(mMessung.Item(i), clsLANRERIAStrecke)
                    Try
                        mMessungHor1.Add(CStr(TabMessung.IntStand) & "-" & CStr(TabMessung.IntZiel), TabMessung)
                    Catch ex
                        CheckData.AddString("Strecke in gleicher Messrichtung doppelt vorhanden: " & TabMessung.Stand & " - " & TabMessung.Ziel)
                    End Try
                Next

                'Es müssen auch die Kalibriermessungen aufsteigend nach Pfeilernummern sortiert sein
                mMessungHor2 = New SortedList
                ' Hor2 keeps one record per line, with the smaller point first. A second record
                ' for the same line, i.e. the reverse direction, goes into HorI. Example: 1-2, 2-1
                ' and 1-3 give Hor1 three entries, Hor2 {1-2, 1-3} and HorI {1-2}.
                mMessungHorI = New SortedList
                For i = 0 To mMessungHor1.Count - 1
                    TabMessung = CType(mMessungHor1.GetByIndex(i), clsLANRERIAStrecke)

                    stI = TabMessung.IntStand
                    ziI = TabMessung.IntZiel
                    If ziI < stI Then
                        stI = TabMessung.IntZiel
                        ziI = TabMessung.IntStand
                    End If
                    Try
                        mMessungHor2.Add(CStr(stI) & "-" & CStr(ziI), TabMessung)
                    Catch ex
                        mMessungHorI.Add(CStr(stI) & "-" & CStr(ziI), TabMessung)
                    End Try
                Next

                ' Once any reverse measurement exists, every line must have one, so HorI must hold
                ' exactly half as many entries as Hor1. In the example 1 * 2 <> 3, so each Hor2
                ' line is tried in HorI, and those that are accepted, here 1-3, are listed as
                ' missing their return measurement.
                If mMessungHorI.Count > 0 Then
                    If (mMessungHorI.Count * 2) <> mMessungHor1.Count Then

                        msgRueckmess = New clsErrCol
                        'nun erwartete Meßrichtungen nachtragen ...
                        For i = 0 To mMessungHor2.Count - 1
                            TabMessung = CType(mMessungHor2.GetByIndex(i), clsLANRERIAStrecke)
                            stI = TabMessung.IntStand
                            ziI = TabMessung.IntZiel
                            If ziI < stI Then
                                stI = TabMessung.IntZiel
                                ziI = TabMessung.IntStand
                            End If
                            Try
                                mMessungHorI.Add(CStr(stI) & "-" & CStr(ziI), TabMessung)
                                msgRueckmess.AddString("Rückmessung fehlt zur Strecke " & TabMessung.Stand & "-" & TabMessung.Ziel)
                            Catch
                            End Try
                        Next
                        msgRueckmess.Name = "Es wurden Rückmessungen durchgeführt, jedoch nicht für alle Strecken"
                        CheckData.Add(msgRueckmess)
                    Else
                        ' HinRueck is only ever set here; this method never clears it.
                        mMessung.HinRueck = True
                    End If
                End If

                mMessungHor1.Clear()
                mMessungHor1 = Nothing
                mMessungHor2.Clear()
                mMessungHor2 = Nothing
                mMessungHorI.Clear()
                mMessungHorI = Nothing
            End If
        End If
exitproc:

        ' Nothing signals a clean project, and OpenProjekt relies on that to decide whether to
        ' truncate the values.
        If CheckData.Count = 0 Then CheckData = Nothing

    End Function

    ''' <summary>
    ''' Checks the start and end temperature of every record for numeric form and a magnitude of at
    ''' most 50; e.g. -51 is reported. Returns Nothing when all values pass.
    ''' </summary>
    Private Function CheckTempMess() As clsErrCol
        Dim i As Integer
        Dim TabMessung As clsLANRERIAStrecke
        CheckTempMess = New clsErrCol

        'nötig zum Berechnen der Metkor
        For i = 0 To mMessung.Count - 1
            TabMessung = CType(mMessung.Item(i), clsLANRERIAStrecke)
            If TabMessung.TempA <> "" Then
                If Not IsNumeric(PToK(TabMessung.TempA)) Then
                    CheckTempMess.AddString("Temperatur auf Pfeiler " & TabMessung.Stand & " nicht numerisch: " & TabMessung.TempA)
                Else
                    If Math.Abs(TabMessung.DblTempA) > 50 Then
                        CheckTempMess.AddString("Temperatur auf Pfeiler " & TabMessung.Stand & " größer 50: " & TabMessung.TempA)
                    End If
                End If
            End If
            If TabMessung.TempE <> "" Then
                If Not IsNumeric(PToK(TabMessung.TempE)) Then
                    CheckTempMess.AddString("Temperatur auf Pfeiler " & TabMessung.Ziel & " nicht numerisch: " & TabMessung.TempE)
                Else
                    If Math.Abs(TabMessung.DblTempE) > 50 Then
                        CheckTempMess.AddString("Temperatur auf Pfeiler " & TabMessung.Ziel & " größer 50: " & TabMessung.TempE)
                    End If
                End If
            End If

        Next i
        If CheckTempMess.Count = 0 Then CheckTempMess = Nothing

    End Function


    ''' <summary>
    ''' Stores a nominal distance on each measurement. For a calibration line, the line supplies the
    ''' nominal for each point pair. For a rail, the readings are treated as a running series: each
    ''' is matched to the nominal position nearest to the previous nominal plus the measured
    ''' increment, and finally all nominals are shifted so the first one is 0.
    ''' </summary>
    Public Function AttachSollStrecken(ByVal rEichLinie As clsLANRERIALinie) As clsErrCol
        Dim i, k, j As Integer
        Dim dbl As Double
        Dim dzJ As Double

        ' Starting value for the smallest distance found by the search; any real difference below
        ' it replaces it.
        Const dZMin = 9999

        Dim dZI As Double

        AttachSollStrecken = New clsErrCol
        Dim iStart As Integer
        Dim dblSollAkt, dblSollKand As Double
        Dim TabMessung, TabMessungPrev As clsLANRERIAStrecke

        If rEichLinie.IsSchiene Then

            'Messungen analog zu AEDSCHNI als laufende Messungen interpretieren ...
            TabMessungPrev = CType(mMessung(0), clsLANRERIAStrecke)
            ' The first record's target number minus one indexes the nominal list and fixes the
            ' starting position. mMessung must therefore hold at least one record.
            iStart = TabMessungPrev.IntZiel - 1
            TabMessungPrev.Sollstrecke = PToK(CStr(rEichLinie.Strecken(iStart)))
            'erst mal k =i, da gar keine Sollstrecke ermittelbar, richtiger startwert
            k = iStart
            dblSollAkt = TabMessungPrev.Sollstrecke

            For i = 1 To mMessung.Count - 1

                TabMessung = CType(mMessung(i), clsLANRERIAStrecke)
                dZI = dZMin

                ' Readings must strictly increase. An equal or smaller mean aborts the method,
                ' leaving the remaining records and the zero shift untouched.
                dzJ = TabMessung.MessMittel - TabMessungPrev.MessMittel
                If dzJ <= 0 Then
                    AttachSollStrecken.AddString("Aktueller Messwert " & TabMessung.MessMittel.ToString & " kleiner oder gleich dem vorangegangenen Messwert")
                    GoTo leaveproc
                End If

                ' Example with nominals 0.0, 1.0, 2.0 and 3.0 and a start at target 1: an
                ' increment of 1.02 gives candidate 1.02, the search from index 1 finds 1.0 at
                ' distance 0.02, and the record gets target '2'.
                dblSollKand = dblSollAkt + dzJ
                k = k + 1
                'dh hier wird die 1. Sollmessung nie erreicht:
                If k > rEichLinie.Strecken.Count - 1 Then
                    AttachSollStrecken.AddString("Der Messung " & TabMessung.MessMittel.ToString & " kann keine Sollmessung zugeordnet werden")
                    GoTo leaveproc
                End If

                'Abstand feststellen:
                For j = k To rEichLinie.Strecken.Count - 1

                    'sollstrecke dieser Messstrecke aufnehmen:
                    dbl = PToK(CStr(rEichLinie.Strecken(j)))

                    ' The search starts just after the previous match, so a position is never
                    ' reused and the assignment only moves forward.
                    dzJ = Math.Abs(dbl - dblSollKand)
                    If dzJ < dZI Then
                        dZI = dzJ
                        k = j
                    End If
                Next

                '1. Sollwert aufnehmen:
                TabMessung.Sollstrecke = PToK(CStr(rEichLinie.Strecken(k)))
                ' Rail records are renumbered to start point 0 and target k + 1, the one-based
                ' position of the chosen nominal.
                TabMessung.Stand = "0"
                TabMessung.Ziel = (k + 1).ToString

                TabMessungPrev = TabMessung
                dblSollAkt = TabMessungPrev.Sollstrecke
            Next i

            'Nullpunkt der neuen Tabelle auflegen:
            TabMessung = CType(mMessung(0), clsLANRERIAStrecke)
            ' Subtracts the first nominal from all of them, so the series begins at 0 whichever
            ' position it started on.
            dbl = TabMessung.Sollstrecke
            For i = 0 To mMessung.Count - 1
                TabMessung = CType(mMessung(i), clsLANRERIAStrecke)
                TabMessung.Sollstrecke = TabMessung.Sollstrecke - dbl
            Next

        Else
            For i = 0 To mMessung.Count - 1
                TabMessung = CType(mMessung(i), clsLANRERIAStrecke)
                ' Each record gets the line's nominal for its point pair.
                TabMessung.Sollstrecke = rEichLinie.GetSollStrecke(TabMessung.IntStand, TabMessung.IntZiel)
            Next
        End If

leaveproc:
        If AttachSollStrecken.Count = 0 Then AttachSollStrecken = Nothing

    End Function


    'sortiert die mMessung so, dass die schlauste Auswerte-Reihenfolge rauskommt.
    Public Function SortMessung() As clsErrCol
        ' Reorders mMessung by start point and then target point, using keys padded to two digits;
        ' e.g. 2-10 becomes '02 10' and sorts before '10 02'. The padding keeps numeric order only
        ' for points up to 99. If a pair is duplicated, nothing is reordered and the duplicates
        ' are reported; otherwise the list is rebuilt in key order and Nothing is returned.
        Dim i As Integer
        Dim key As String
        Dim TabMessung As clsLANRERIAStrecke

        SortMessung = New clsErrCol

        Dim sortTree As New SortedList

        For i = 0 To mMessung.Count - 1
            TabMessung = CType(mMessung(i), clsLANRERIAStrecke)
            Try
                key = Format2(TabMessung.IntStand, "00") & " " & Format2(TabMessung.IntZiel, "00")
                sortTree.Add(key, TabMessung)
            Catch
                SortMessung.AddString("Fehler: Strecke von " & TabMessung.Stand & " nach " & TabMessung.Ziel & " evtl. doppelt")
            End Try

        Next

        If SortMessung.Count <= 0 Then

            mMessung.Clear()

            For i = 0 To sortTree.Count - 1
                TabMessung = CType(sortTree.GetByIndex(i), clsLANRERIAStrecke)
                mMessung.Add(TabMessung)
            Next
        End If

        If SortMessung.Count = 0 Then SortMessung = Nothing


    End Function
    ''' <summary>
    ''' A new project is dirty and flagged as new, with today's short date. Its order number of -1
    ''' makes SaveAuftragsnr delete the key. The other text fields stay Nothing until they are set
    ''' or loaded.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        mNewProjekt = True
        mNrAuftrag = -1
        mDatum = Now.ToShortDateString
        mChanged = True
        mKommentar = ""
    End Sub

    ''' <summary>
    ''' Copies another project's header straight into the fields, bypassing SetChanged, so the
    ''' changed flag is not raised. Tripod heights are appended to any already held.
    ''' </summary>
    Public Sub GetHeaderFrom(ByVal rPrj As clsLANRERIAProjekt)
        mKeyEichlinie = rPrj.KeyEichlinie
        mReflektor = rPrj.Reflektor
        mAfgName = rPrj.AfgName
        mBeobachter = rPrj.Beobachter
        mWetter = rPrj.Wetter
        mDatum = rPrj.Datum
        mIsMetKor = rPrj.IsMetkor
        mIsReduz = rPrj.IsReduz

        For i As Integer = 0 To rPrj.DHoehen3.Count - 1
            mDHoehen3.Add(rPrj.DHoehen3(i))
        Next
    End Sub

    ''' <summary>
    ''' Runs only the adjustment, on the current measurements against mAktEichlinie as it stands,
    ''' without the corrections of StarteAuswertung. The line must have been set beforehand, e.g. by
    ''' AttachEichlinie.
    ''' </summary>
    Public Function StarteMultiAuswertung(ByVal nant As Long) As clsErrCol
        StarteMultiAuswertung = New clsErrCol

        mAusgl = New clsLANRERIAAusgl
        mAusgl.Messung = mMessung
        mAusgl.Linie = mAktEichlinie
        Dim msgAW As clsErrCol
        msgAW = mAusgl.BerechneAusgleichung(DblLo)
        If Not msgAW Is Nothing Then
            StarteMultiAuswertung.Add(msgAW)
        End If

        If StarteMultiAuswertung.Count = 0 Then StarteMultiAuswertung = Nothing


    End Function

    ''' <summary>
    ''' Full evaluation in a fixed order: look up the line, run TransMet, prepare a rail, apply the
    ''' meteorological correction unless mIsMetKor, apply the cyclic correction when all four
    ''' coefficients exist, reduce to horizontal or call AktHorz, attach nominal distances, then
    ''' adjust. Each step's messages are collected, and the run continues past them.
    ''' </summary>
    Public Function StarteAuswertung(ByVal nant As Long) As clsErrCol
        StarteAuswertung = New clsErrCol
        mAktEichlinie = CType(mOptPrg.KalStrecken(mKeyEichlinie), clsLANRERIALinie)
        mMessung.TransMet()

        If mAktEichlinie.IsSchiene Then
            mMessung.ChangeStandTo0()
            ' A rail replaces the current line with a clone made for the rail temperature in
            ' Wetter, so the nominal distances attached later come from that clone.
            mAktEichlinie = mAktEichlinie.GetCloneByTemp(PToK(Wetter))
        End If

        Dim msgTag As clsErrCol
        If Not IsMetkor Then
            ' No plus Kf passes through the NoPlusKf string and is converted back with PToK.
            msgTag = mMessung.BerechneMet(PToK(NoPlusKf), PToK(mLambda))   'KF
            If Not msgTag Is Nothing Then StarteAuswertung.Add(msgTag)
        End If

        ' IsZyklPhase needs all four coefficients, which is stricter than the flag that triggers
        ' their checks.
        If IsZyklPhase() Then
            msgTag = mMessung.BerechneDZykl(DblLo, DblK11, DblK12, DblK21, DblK22)
            If Not msgTag Is Nothing Then StarteAuswertung.Add(msgTag)
        End If

        If Not IsReduz Then
            msgTag = mMessung.BerechneHorzon(mAktEichlinie, mDHoeheInstr, mDHoeheRef, mDHoehen3)
            If Not msgTag Is Nothing Then StarteAuswertung.Add(msgTag)
        Else
            mMessung.AktHorz()
        End If

        msgTag = AttachSollStrecken(mAktEichlinie)
        If Not msgTag Is Nothing Then StarteAuswertung.Add(msgTag)

        mAusgl = New clsLANRERIAAusgl
        mAusgl.Messung = mMessung
        mAusgl.Linie = mAktEichlinie
        ' The adjustment receives DblLo, which is 0 when no scale was entered.
        msgTag = mAusgl.BerechneAusgleichung(DblLo)
        If Not msgTag Is Nothing Then StarteAuswertung.Add(msgTag)
        If StarteAuswertung.Count = 0 Then StarteAuswertung = Nothing


    End Function

    ''' <summary>
    ''' True only when all four coefficient strings are non-empty; otherwise the function falls
    ''' through and returns False.
    ''' </summary>
    Private Function IsZyklPhase() As Boolean
        If mK11 <> "" And mK12 <> "" And mK21 <> "" And mK22 <> "" Then Return True
    End Function

    ''' <summary>
    ''' Runs the same preparation steps as StarteAuswertung and stops after attaching the nominal
    ''' distances, without the adjustment.
    ''' </summary>
    Public Function StartVorverarbeitung() As clsErrCol
        StartVorverarbeitung = New clsErrCol
        mAktEichlinie = CType(mOptPrg.KalStrecken(mKeyEichlinie), clsLANRERIALinie)
        mMessung.TransMet()

        If mAktEichlinie.IsSchiene Then
            mMessung.ChangeStandTo0()
            mAktEichlinie = mAktEichlinie.GetCloneByTemp(PToK(Wetter))
        End If


        Dim msgTag As clsErrCol

        If Me.IsMetkor = False Then  'Nur dann machen, wenn trockene Messung.
            msgTag = mMessung.BerechneMet(PToK(NoPlusKf), PToK(mLambda))   'KF
            If Not msgTag Is Nothing Then StartVorverarbeitung.Add(msgTag)
        End If

        'zu Fourier :
        ' Durch Erfassung eines PrismaKf kann eine Kalversion existieren,
        ' dass weder für die neue Kal noch für die ref_KalLinie eine Kopie existiert, 
        ' deren mLo den Fourierfit_A enthält.
        ' Es wird daher neu abgefragt, ob eine WinEdm-Kalmessung vorliegt:
        If IsZyklPhase() Then
            msgTag = mMessung.BerechneDZykl(DblLo, DblK11, DblK12, DblK21, DblK22)
            If Not msgTag Is Nothing Then StartVorverarbeitung.Add(msgTag)
        End If


        If Not IsReduz Then

            msgTag = mMessung.BerechneHorzon(mAktEichlinie, mDHoeheInstr, mDHoeheRef, mDHoehen3)
            If Not msgTag Is Nothing Then StartVorverarbeitung.Add(msgTag)


        Else
            mMessung.AktHorz()
        End If
        msgTag = AttachSollStrecken(mAktEichlinie)
        If Not msgTag Is Nothing Then StartVorverarbeitung.Add(msgTag)

        If StartVorverarbeitung.Count = 0 Then StartVorverarbeitung = Nothing


    End Function

    ''' <summary>
    ''' Truncates every text field to its MAXL length; e.g. a 95-character comment keeps its first
    ''' 80 characters. The measurement list and each tripod height are truncated as well.
    ''' OpenProjekt calls it only after a clean check.
    ''' </summary>
    Private Sub CutWerte()

        ' Every field has to hold a string here, because .Length throws on Nothing.
        If mKf.Length > MAXL_KF Then mKf = mKf.Substring(0, MAXL_KF)
        If mK11.Length > MAXL_FOURIER Then mK11 = mK11.Substring(0, MAXL_FOURIER)
        If mK12.Length > MAXL_FOURIER Then mK12 = mK12.Substring(0, MAXL_FOURIER)
        If mK21.Length > MAXL_FOURIER Then mK21 = mK21.Substring(0, MAXL_FOURIER)
        If mK22.Length > MAXL_FOURIER Then mK22 = mK22.Substring(0, MAXL_FOURIER)

        If mLo.Length > MAXL_LO Then mLo = mLo.Substring(0, MAXL_LO)
        If mLambda.Length > MAXL_LAMBDA Then mLambda = mLambda.Substring(0, MAXL_LAMBDA)

        If mTypInstr.Length > MAXL_INSTRTYP Then mTypInstr = mTypInstr.Substring(0, MAXL_INSTRTYP)
        If mNrInstr.Length > MAXL_INSTRNR Then mNrInstr = mNrInstr.Substring(0, MAXL_INSTRNR)
        If mDHoeheInstr.Length > MAXL_GRHOEHE Then mDHoeheInstr = mDHoeheInstr.Substring(0, MAXL_GRHOEHE)
        If mDHoeheRef.Length > MAXL_GRHOEHE Then mDHoeheRef = mDHoeheRef.Substring(0, MAXL_GRHOEHE)
        'bisher in Projektdatei nur 80 Stellen vorgesehen
        If mKommentar.Length > MAXL_KOMMENTAR Then mKommentar = mKommentar.Substring(0, MAXL_KOMMENTAR)


        If mDatum.Length > MAXL_DATUM Then mDatum = mDatum.Substring(0, MAXL_DATUM)
        If mDatumSchiene.Length > MAXL_DATUM Then mDatumSchiene = mDatumSchiene.Substring(0, MAXL_DATUM)
        If mDatumFreq.Length > MAXL_DATUM Then mDatumFreq = mDatumFreq.Substring(0, MAXL_DATUM)


        If mBezugsbrechungszahl.Length > MAXL_NO Then mBezugsbrechungszahl = mBezugsbrechungszahl.Substring(0, MAXL_NO)

        If mNameSchiene.Length > MAXL_ANLAGE Then mNameSchiene = mNameSchiene.Substring(0, MAXL_ANLAGE)
        If mNameFreq.Length > MAXL_ANLAGE Then mNameFreq = mNameFreq.Substring(0, MAXL_ANLAGE)


        If mWetter.Length > MAXL_WETTER Then mWetter = mWetter.Substring(0, MAXL_WETTER)
        If mAuswerter.Length > MAXL_AUSWERTER Then mAuswerter = mAuswerter.Substring(0, MAXL_AUSWERTER)
        If mBeobachter.Length > MAXL_BEOBACHTER Then mBeobachter = mBeobachter.Substring(0, MAXL_BEOBACHTER)

        If mReflektor.Length > MAXL_REFL Then mReflektor = mReflektor.Substring(0, MAXL_REFL)
        If mAfgName.Length > MAXL_STELLE Then mAfgName = mAfgName.Substring(0, MAXL_STELLE)


        mMessung.CutWerte()

        Dim i As Integer
        Dim strDHoehe As String
        Dim DHoehen As clsERICHDHoehe

        For i = 0 To mDHoehen3.Count - 1
            DHoehen = CType(mDHoehen3(i), clsERICHDHoehe)
            strDHoehe = DHoehen.Wert
            ' Tripod heights share the five-character limit of the instrument and reflector
            ' heights.
            If strDHoehe.Length > MAXL_GRHOEHE Then DHoehen.Wert = strDHoehe.Substring(0, MAXL_GRHOEHE)
        Next i

    End Sub

    'liest AED-Eingabedatei ein und versorgt mMessung und mDHoehen3 !
    Public Function ReadFromAED(ByVal pfad As String) As clsErrCol
        Dim w, strStrecke As String
        Dim ar As ArrayList
        Dim nt As Integer
        Dim i, tok, lenSatz As Integer
        Dim strPath As String
        Dim DHoeheNew As clsERICHDHoehe
        Dim TabMessung As clsLANRERIAStrecke

        ' Parses a fixed-column text file. LoadStrArFromFile drops blank lines, so the ar indices
        ' below count non-empty lines only. A missing line, or one too short for its columns,
        ' throws out of this method, since there is no handler.
        ReadFromAED = New clsErrCol
        ar = New ArrayList

        strPath = System.IO.Path.GetDirectoryName(pfad)

        ' The project file name is derived from the input: same directory and base name, with
        ' SUFFIX_ERI.
        mFilename = strPath & "\" & System.IO.Path.GetFileNameWithoutExtension(pfad) & SUFFIX_ERI

        ReadFromAED = LoadStrArFromFile(pfad, ar)
        If ReadFromAED Is Nothing Then
            '--------------------------------

            i = 0
            w = CStr(ar(i))
            ' ar(0) holds the instrument type in columns 0 to 23 and the instrument number after
            ' them; ar(1) to ar(4) use the same 24-column split.
            mTypInstr = Trim(w.Substring(0, 24))
            mNrInstr = Trim(w.Substring(24))

            i = i + 1

            w = CStr(ar(i))
            mReflektor = Trim(w.Substring(24))

            i = i + 1

            w = CStr(ar(i))
            mAfgName = Trim(w.Substring(0, 24))
            mBeobachter = Trim(w.Substring(24))

            i = i + 1

            w = CStr(ar(i))
            mWetter = Trim(w.Substring(0, 24))
            mDatum = Trim(w.Substring(24))

            i = i + 1

            w = CStr(ar(i))
            ' ar(4) overwrites the AfgName already taken from ar(2) and supplies the Auswerter.
            mAfgName = Trim(w.Substring(0, 24))
            mAuswerter = Trim(w.Substring(24))

            i = i + 1 : i = i + 1 : i = i + 1

            w = CStr(ar(i))
            w = Trim(w.Substring(0, 2))
            ' ar(7) holds the tripod-height count in its first two columns; if they are empty, nt
            ' stays 0.
            If w <> "" Then nt = CInt(w)

            i = i + 1 : i = i + 1 : i = i + 1

            w = CStr(ar(i))
            ' ar(10) holds the scale value in its first eight columns.
            mLo = Trim(w.Substring(0, 8))

            i = i + 1

            w = CStr(ar(i))

            w = Trim(w.Substring(0, 1))
            ' ar(11) and ar(12) each raise mIsMetKor when their first column is '0'. Neither
            ' clears it, and the flag is not reset before parsing.
            If w = "0" Then mIsMetKor = True


            i = i + 1

            w = CStr(ar(i))
            w = Trim(w.Substring(0, 1))
            If w = "0" Then mIsMetKor = True


            i = i + 1

            w = CStr(ar(i))
            ' ar(13) and ar(14) hold the reference refraction number and the wavelength, each in
            ' the first eight columns; ar(15) sets mIsReduz on a '0'.
            mBezugsbrechungszahl = Trim(w.Substring(0, 8))

            i = i + 1

            w = CStr(ar(i))

            mLambda = Trim(w.Substring(0, 8))

            i = i + 1

            w = CStr(ar(i))
            w = Trim(w.Substring(0, 1))
            If w = "0" Then mIsReduz = True


            'zunächst Zeile mit Keywort : @_MessWertH@_H@ etc. überlesen:
            i = i + 1

            ' Skips CInt(nt / 5) further lines. CInt rounds half to even, so nt = 7 skips 1 line,
            ' nt = 8 skips 2 and nt = 12 skips 2.
            If nt > 0 Then
                'Zeilenzahl im Block der Dreifußhöhen :
                tok = CInt(nt / 5)
                i = i + tok
            End If

            '------------------------------------------------------------------

            'Dreifußhöhen übernehmen :
            i = i + 1
            w = CStr(ar(i))

            ' All nt tripod heights come from this one line at eight columns each, so nt = 3 needs
            ' at least 24 characters.
            For lenSatz = 0 To nt - 1
                strStrecke = Trim(w.Substring(lenSatz * 8, 8))

                DHoeheNew = New clsERICHDHoehe()
                DHoeheNew.Wert = strStrecke

                'für versionsbedingte Wertabfrage nun direkt Klasseninst.
                mDHoehen3.Add(DHoeheNew)
            Next
            '------------------------------------------------------------------

            i = i + 1
            w = CStr(ar(i))
            ' The next line gives the instrument height in its first eight columns.
            mDHoeheInstr = Trim(w.Substring(0, 8))

            '---------------------------------------------------

            While 1 = 1
                i = i + 1
                w = CStr(ar(i))
                ' Each block of records ends at a line starting with '000'. A file without that
                ' line runs past the list, and the index error reaches the caller.
                If w.Substring(0, 3) = "000" Then
                    Exit While
                End If


                TabMessung = New clsLANRERIAStrecke

                lenSatz = w.Length

                ' Record columns: 0 is the start point, 1-2 the target, 3-11 the first reading and
                ' 12-20 the nominal distance, converted with CDbl.
                strStrecke = Trim(w.Substring(0, 1))
                TabMessung.Stand = strStrecke

                TabMessung.Ziel = Trim(w.Substring(1, 2))
                TabMessung.Mess1 = Trim(w.Substring(3, 9))
                TabMessung.Sollstrecke = CDbl(Trim(w.Substring(12, 9)))

                ' Optional trailing fields depend on line length. Over 26 characters adds columns
                ' 21-26 as reflector height, where '.' counts as empty; over 31 adds the start
                ' temperature at 27-31; over 37 adds the start pressure at 32-37. Each GoTo skips
                ' exactly the fields the line is too short for.
                If lenSatz <= 26 Then GoTo LZeile1

                strStrecke = Trim(w.Substring(21, 6))
                If strStrecke = "." Then strStrecke = ""
                ' A non-empty height replaces mDHoeheRef, so the last record that carries one
                ' wins.
                If strStrecke <> "" Then mDHoeheRef = strStrecke

                'tabMessung.DHoehe3 := DHoehe beim Einlesen nicht in Richtung einordnen wie im alten AED !

LZeile1:

                If lenSatz <= 31 Then GoTo L_Zeile2

                TabMessung.TempA = Trim(w.Substring(27, 5))

L_Zeile2:

                If lenSatz <= 37 Then GoTo L_Zeile3

                TabMessung.DruckA = Trim(w.Substring(32, 6))

L_Zeile3:

                mMessung.Add(TabMessung)

            End While

            '------------------------------------------

            While 1 = 1
                ' The second block uses the same column layout and appends to the same measurement
                ' list.
                i = i + 1
                w = CStr(ar(i))

                If w.Substring(0, 3) = "000" Then
                    Exit While
                End If


                TabMessung = New clsLANRERIAStrecke
                lenSatz = w.Length

                strStrecke = Trim(w.Substring(0, 1))
                TabMessung.Stand = strStrecke

                TabMessung.Ziel = Trim(w.Substring(1, 2))

                TabMessung.Mess1 = Trim(w.Substring(3, 9))
                TabMessung.Sollstrecke = CDbl(Trim(w.Substring(12, 9)))
                If lenSatz <= 26 Then GoTo LZeile2

                strStrecke = Trim(w.Substring(21, 6))

                If strStrecke = "." Then strStrecke = ""
                If strStrecke <> "" Then mDHoeheRef = strStrecke

LZeile2:
                If lenSatz <= 31 Then GoTo LZeile3

                TabMessung.TempA = Trim(w.Substring(27, 5))

LZeile3:
                If lenSatz <= 37 Then GoTo L_Zeile4

                TabMessung.DruckA = Trim(w.Substring(32, 6))

L_Zeile4:

                mMessung.Add(TabMessung)
            End While
        End If


        ' LoadStrArFromFile already returns Nothing on success, so this only names a non-empty
        ' collection.
        If Not ReadFromAED Is Nothing Then
            If ReadFromAED.Count > 0 Then
                ReadFromAED.Name = "Fehler beim Lesen der AED-Eingabedatei " & pfad
            Else
                ReadFromAED = Nothing
            End If
        End If



    End Function

    Public Function LoadStrArFromFile(ByVal Filename As String, ByVal Ar As ArrayList) As clsErrCol
        Dim str As String

        Dim nr As Integer

        ' Reads a text file into Ar, skipping empty lines; the caller's list object itself is
        ' filled. The On Error jumps turn open and read failures into messages, and FileClose runs
        ' on every path. Returns Nothing when no error arose.
        LoadStrArFromFile = New clsErrCol
        On Error GoTo errexit

        nr = FreeFile()

        FileOpen(nr, Filename, OpenMode.Input, OpenAccess.Read)
        ' After a successful open, errors jump to the read-error label instead of the open-error
        ' label.
        On Error GoTo errlesen
        While Not EOF(nr)
            str = LineInput(nr)
            If str <> "" Then
                Ar.Add(str)
            End If
        End While
        GoTo exitproc
errexit:
        LoadStrArFromFile.AddString("Fehler beim Öffnen")
        GoTo exitproc
errlesen:
        LoadStrArFromFile.AddString("allgemeiner Fehler beim Lesen")
exitproc:
        FileClose(nr)

        If LoadStrArFromFile.Count > 0 Then
            LoadStrArFromFile.Name = "Fehler beim Lesen " & Filename
        Else
            LoadStrArFromFile = Nothing
        End If

    End Function

    ''' <summary>
    ''' Appends Info as one line to the file, using a file number from FreeFile.
    ''' </summary>
    Public Sub AppendInfoToFile(ByVal Filename As String, ByVal Info As String)

        Dim nr As Integer
        On Error GoTo errexit

        nr = FreeFile()

        FileOpen(nr, Filename, OpenMode.Append, OpenAccess.Write)
        PrintLine(nr, Info)

        FileClose(nr)

        Exit Sub
' Errors are swallowed, so a failed append leaves no trace; the file is closed.
errexit:
        FileClose(nr)

    End Sub

    ''' <summary>
    ''' Encodes the instrument number by XOR-ing each run of digits with CODE_ANONYM and keeping
    ''' other characters. Example: '12345' gives 12345 Xor 309 = 12556, and 'AB12C7' gives
    ''' 'AB313C306'. Leading zeros of a run are lost in CLng, so '007' becomes 7 before the XOR.
    ''' </summary>
    Private Function MakeInstrNrAnonym(ByVal NrAlt As String) As String
        Dim sInt, sCh, st As String
        Dim iInt, iChar As Long
        Dim i As Integer

        st = ""
        sCh = ""
        sInt = ""
        NrAlt = Trim(NrAlt)
        If NrAlt.Length = 0 Then Return ""

        If IsNumeric(NrAlt) Then
            ' Capping at 18 digits keeps the value within the Long range before CLng.
            If NrAlt.Length > 18 Then NrAlt = NrAlt.Substring(0, 18)
            iInt = CLng(NrAlt)
            iChar = iInt Xor CODE_ANONYM
            st = iChar.ToString
        Else
            For i = 0 To NrAlt.Length - 1
                sCh = NrAlt.Substring(i, 1)
                ' Digits are collected in sInt. A non-digit first flushes the pending run as its
                ' XOR value, then the character itself is appended.
                If Not IsNumeric(sCh) Then
                    If sInt.Length > 0 Then
                        iInt = CLng(sInt)
                        iChar = iInt Xor CODE_ANONYM
                        st = st & iChar.ToString
                        sInt = ""
                    End If
                    st = st & sCh
                Else
                    sInt = sInt & sCh
                End If


            Next
            ' Flushes a digit run that ends the string.
            If sInt.Length > 0 Then
                iInt = CLng(sInt)
                iChar = iInt Xor CODE_ANONYM
                st = st & iChar.ToString
            End If

        End If

        ' The result is cut to MAXL_INSTRNR characters. Digits past that are lost.
        If st.Length > MAXL_INSTRNR Then st = st.Substring(0, MAXL_INSTRNR)
        Return st


    End Function

    ''' <summary>
    ''' Replaces the observer, evaluator and office names with 'unbenannt' and encodes the
    ''' instrument number; the instrument type stays. The fields are written directly, so the
    ''' changed flag is not raised. Setting mIsAnonym makes SaveAs write Anonym=1.
    ''' </summary>
    Public Sub MakeAnonym()
        mBeobachter = "unbenannt"
        mAuswerter = "unbenannt"
        mAfgName = "unbenannt"
        mNrInstr = MakeInstrNrAnonym(mNrInstr)
        mIsAnonym = True

    End Sub


    'ersetzt alle Sonderzeichen incl. dem Komma durch den angegebenen Ersatzstring.
    'hier auch die Sonderzeichen für Dateinamen :
    Private Function ChangeSonderzeichenPlusKomma2(ByVal StrIn As String, ByVal StrErsatz As String) As String
        ' Replaces in place every character found in SONDERZEICHEN_INCLKOMMA2 with the first
        ' character of StrErsatz, so the length never changes; e.g. 'TC/2,5' becomes 'TC_2_5'.
        Dim sb As New System.Text.StringBuilder()
        Dim c As Char
        Dim strSonder As String
        strSonder = clsLANRERIAProjekt.SONDERZEICHEN_INCLKOMMA2

        sb.Append(StrIn)
        For i As Integer = 0 To sb.Length - 1
            c = sb(i)
            If strSonder.IndexOf(c) >= 0 Then
                sb(i) = CChar(StrErsatz)
            End If
        Next
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Sets the line used by StarteMultiAuswertung and Messbereich, without the lookup and rail
    ''' cloning that StarteAuswertung performs.
    ''' </summary>
    Public Sub AttachEichlinie(ByVal rLinie As clsLANRERIALinie)
        mAktEichlinie = rLinie
    End Sub


    ''' <summary>
    ''' Returns the index of the first character outside ZEICHEN_ERLAUBT, or -1. The forbidden set
    ''' is the string from GetCharsNotAllowd, converted to a Char array. Example: 'Team-2' returns
    ''' 4, the position of the hyphen.
    ''' </summary>
    Public Shared Function IdxOfCharNotAllowed(ByVal strTest As String) As Integer
        Dim chars() As Char

        chars = GetCharsNotAllowd(clsLANRERIAProjekt.ZEICHEN_ERLAUBT)
        Return strTest.IndexOfAny(chars)


    End Function

    ''' <summary>
    ''' Marks each allowed character in a 256-slot table by its Asc code, then returns, in code
    ''' order, Chr of every unmarked slot. Only the characters Chr(0) to Chr(255) can appear in the
    ''' result, so any other character is never counted as forbidden.
    ''' </summary>
    Public Shared Function GetCharsNotAllowd(ByVal strErlaubt As String) As String
        Dim i, j As Integer
        Dim c As Char
        Dim strNotAllowed As String
        Dim lstBoolChar(255) As Boolean

        strNotAllowed = ""

        ' Alle mögl. Zeichen überhaupt in lst speichern : false - nicht enthalten
        For i = 0 To 255
            lstBoolChar(i) = False
        Next

        'Nach belegung von lst mit nur zugelassenen Zeichen werden alle auch zugelassenen auf True gesetzt:
        For j = 0 To strErlaubt.Length - 1
            c = strErlaubt.Chars(j)
            i = Asc(c)
            lstBoolChar(i) = True
        Next

        'Nochmaliges Durchlaufen der Liste und übrigbleibts sind die Ungeprüften und somit verbotenen Zeichen
        For i = 0 To 255
            If lstBoolChar(i) = False Then
                strNotAllowed = strNotAllowed & Chr(i)
            End If
        Next

        Return strNotAllowed

    End Function

#End Region


End Class
