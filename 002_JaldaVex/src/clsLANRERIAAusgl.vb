' Runs a calibration adjustment over a set of measured distances, either for a baseline or for a
' rail, as chosen by mLinie.IsSchiene, and keeps the result of each iteration.
' BerechneAusgleichung builds the point numbering, the nominal distances and the observation
' arrays and hands them to KalStre. It turns the returned rows into clsIterResult objects, writes
' residuals and adjusted distances back into each clsLANRERIAStrecke, and records the largest
' deviations. If no error occurred, it then calls PrepareResultIter, which uses WorkKoNext and
' WorkKoPrev to mark each constant's significance across iterations and stores the last
' iteration's values for the read-only properties. Messung and Linie must be set before the
' calculation.
Option Explicit On 
Public Class clsLANRERIAAusgl
    Private mMessung As clsLANRERIAStrecken
    Private mLinie As clsLANRERIALinie
    ''' <summary>
    ''' One clsIterResult per row returned by KalStre, in iteration order; the list is replaced on
    ''' each run that gets past the KalStre status check.
    ''' </summary>
    Private mIterResults As ArrayList
    Private mVMax1 As Double
    Private mMaxRes As Double

    ''' <summary>
    ''' Constants of the last iteration, set by PrepareResultIter; only the pair or the four that
    ''' belong to the current mode are filled, and the others stay Nothing.
    ''' </summary>
    Private mK10Last As clsKalKonst
    Private mK20Last As clsKalKonst
    Private mK11Last As clsKalKonst
    Private mK12Last As clsKalKonst
    Private mK21Last As clsKalKonst
    Private mK22Last As clsKalKonst
    ''' <summary>
    ''' Redundancy and standard deviation of the last iteration, also set by PrepareResultIter.
    ''' </summary>
    Private mNMinusULast As Integer
    Private mS0BeobLast As Double

    Private mAbstandStart As Double 'für die Schiene: Korrektur Messstrecken auf Koordinatenstrecken
    Private mLo As Double

    ''' <summary>
    ''' The four rail coefficients from the last corr row, in the order k11, k12, k21, k22, read by
    ''' GetKalZykl; they stay zero until a rail run completes.
    ''' </summary>
    Private mKoeffZykl(3) As Double

    ''' <summary>
    ''' Receives one FeldKennSoll flag per distinct point at the end of each BerechneAusgleichung,
    ''' in the sorted point order.
    ''' </summary>
    Private mResultPunkte As New ArrayList

    Public ReadOnly Property ResultPunkte() As ArrayList
        Get
            Return mResultPunkte
        End Get

    End Property

    Public ReadOnly Property Lo() As Double
        Get
            Return mLo
        End Get
    End Property

    Public ReadOnly Property AbstandStart() As Double
        Get
            Return mAbstandStart
        End Get
    End Property

    Public ReadOnly Property VMax1() As Double
        Get
            Return mVMax1
        End Get
    End Property
    Public ReadOnly Property MaxRes() As Double
        Get
            Return mMaxRes
        End Get
    End Property
    Public ReadOnly Property IterResults() As ArrayList
        Get
            Return mIterResults
        End Get
    End Property
    Public ReadOnly Property S0Beob() As Double
        Get
            Return mS0BeobLast
        End Get
    End Property
    Public ReadOnly Property NMinusU() As Integer
        Get
            Return mNMinusULast
        End Get
    End Property
    ''' <summary>
    ''' Returns the last iteration's k10; this is Nothing until PrepareResultIter has run in
    ''' baseline mode.
    ''' </summary>
    Public ReadOnly Property K10() As clsKalKonst
        Get
            Try
                Return mK10Last
            Catch
                Return Nothing
            End Try
        End Get
    End Property
    Public ReadOnly Property K20() As clsKalKonst
        Get
            Try
                Return mK20Last
            Catch
                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' k11 to k22 are set only by a rail run; in baseline mode they remain Nothing.
    ''' </summary>
    Public ReadOnly Property K11() As clsKalKonst
        Get
            Try
                Return mK11Last
            Catch
                Return Nothing
            End Try
        End Get
    End Property
    Public ReadOnly Property K12() As clsKalKonst
        Get
            Try
                Return mK12Last
            Catch
                Return Nothing
            End Try
        End Get
    End Property
    Public ReadOnly Property K21() As clsKalKonst
        Get
            Try
                Return mK21Last
            Catch
                Return Nothing
            End Try
        End Get
    End Property
    Public ReadOnly Property K22() As clsKalKonst
        Get
            Try
                Return mK22Last
            Catch
                Return Nothing
            End Try
        End Get
    End Property
    Public Property Linie() As clsLANRERIALinie
        Get
            Return mLinie
        End Get
        Set(ByVal Value As clsLANRERIALinie)
            mLinie = Value
        End Set
    End Property
    Public Property Messung() As clsLANRERIAStrecken
        Get
            Return mMessung
        End Get
        Set(ByVal Value As clsLANRERIAStrecken)
            mMessung = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing on success, otherwise a clsErrCol. An exception or a nonzero status from
    ''' KalStre returns at once, while errors from KalEkon or KalZykl are collected and the loop
    ''' goes on. Lo1 is kept in mLo for later GetKalZykl calls.
    ''' </summary>
    Public Function BerechneAusgleichung(ByVal Lo1 As Double) As clsErrCol
        Dim MessStre As clsLANRERIAStrecke
        Dim Loesch As Integer
        Dim StResMax As Double
        Dim I1 As Integer
        Dim sollStrecken() As Double
        Dim StreckeHorz() As Double
        Dim KennBeob() As Integer
        Dim AbstStand() As Integer
        Dim AbstZiel() As Integer
        Dim KoeffNho As Integer
        Dim KoeffiNho As Integer
        Dim KoeffiT(,) As Double
        Dim KoeffiQxx(,) As Double
        Dim KoeffiS0() As Double
        Dim KoeffiNMinusU() As Integer
        Dim KoeffiSig(,) As Integer
        Dim UZTFrakt() As Double
        Dim KoeffNho1 As Integer
        Dim KoeffiIt As Integer
        Dim KoeffiErg As Integer
        Dim n As Integer
        Dim FehlText As String
        Dim st1 As String
        Dim StRes As Double
        Dim mResultPunkt As Integer

        mLo = Lo1
        Dim AnzBeob As Integer = mMessung.Count
        Dim keysort As New SortedList
        Dim x1 As Integer

        Dim kko1 As clsKalKonst
        Dim kko2 As clsKalKonst
        Dim kko3 As clsKalKonst
        Dim kko4 As clsKalKonst
        Dim iRes As clsIterResult
        Dim ResBeob() As Double

        Dim corr(,) As Double
        Dim kVarKoeff(,) As Double
        Dim kKennKoeff(,) As Integer
        Dim kFrakt() As Double

        Dim errStr As String
        Dim ex As Exception
        Dim errCol As clsErrCol
        ' Collects each distinct station and target number in ascending order. SortedList.Add
        ' throws on a duplicate key, and the Catch simply skips it. Example: observations 1→3, 1→4
        ' and 3→4 give the keys 1, 3, 4, so KoeffNho = 3.
        For I1 = 0 To mMessung.Count - 1
            MessStre = mMessung(I1)
            Try
                keysort.Add(MessStre.IntStand, MessStre.IntStand)


            Catch
                errStr = "1"
            End Try
            Try
                keysort.Add(MessStre.IntZiel, MessStre.IntZiel)

            Catch
                errStr = "2"
            End Try
        Next
        KoeffNho = keysort.Count

        Dim FeldKennSoll(KoeffNho - 1) As Integer

        sollStrecken = New Double(KoeffNho - 1) {}
        StreckeHorz = New Double(AnzBeob - 1) {}
        KennBeob = New Integer(AnzBeob - 1) {}
        ' Row count of every per-iteration array below, so KalStre can report at most 10 rows;
        ' error 13 quotes this number.
        KoeffNho1 = 10

        ' x1 and KoeffiNho select the mode passed to KalStre: 0 with K10K20 for a baseline, 1 with
        ' 0 for a rail.
        If mLinie.IsSchiene = False Then
            x1 = 0
            KoeffiNho = K10K20
        Else
            x1 = 1
            KoeffiNho = 0
        End If


        AbstStand = New Integer(AnzBeob - 1) {}
        AbstZiel = New Integer(AnzBeob - 1) {}
        ' Each iteration row has four columns. For a baseline, KoeffiT, KoeffiQxx and KoeffiSig
        ' use columns 0 and 1 for k10 and k20. For a rail, corr, kVarKoeff and kKennKoeff use all
        ' four.
        corr = New Double(KoeffNho1 - 1, 3) {}
        kKennKoeff = New Integer(KoeffNho1 - 1, 3) {}
        kVarKoeff = New Double(KoeffNho1 - 1, 3) {}
        KoeffiT = New Double(KoeffNho1 - 1, 3) {}
        KoeffiSig = New Integer(KoeffNho1 - 1, 3) {}
        KoeffiQxx = New Double(KoeffNho1 - 1, 3) {}

        ResBeob = New Double(AnzBeob - 1) {}

        KoeffiS0 = New Double(KoeffNho1 - 1) {}
        kFrakt = New Double(KoeffNho1 - 1) {}
        UZTFrakt = New Double(KoeffNho1 - 1) {}
        KoeffiNMinusU = New Integer(KoeffNho1 - 1) {}

        errCol = Nothing
        ' Baseline: the smallest point number is the origin, and every other point's nominal
        ' distance is taken from it with GetSollStrecke. Every point is flagged 1.
        If Not mLinie.IsSchiene Then
            'Nullpunkt
            Loesch = CInt(keysort.GetByIndex(0))

            FeldKennSoll(0) = 1
            sollStrecken(0) = 0
            For I1 = 1 To keysort.Count - 1
                FeldKennSoll(I1) = 1
                n = CInt(keysort.GetByIndex(I1))
                sollStrecken(I1) = mLinie.GetSollStrecke(Loesch, n)
            Next I1
        Else
            ' Rail: slot 0 is the origin with flag 0, and measurement I1 supplies the nominal
            ' distance for slot I1 + 1.
            FeldKennSoll(0) = 0
            sollStrecken(0) = 0
            MessStre = mMessung(0)
            For I1 = 0 To mMessung.Count - 1
                MessStre = mMessung(I1)
                FeldKennSoll(I1 + 1) = 1
                sollStrecken(I1 + 1) = MessStre.Sollstrecke
            Next
        End If

        ' All observations start at 0; whatever values the array holds after KalStre are copied
        ' into KennBeobFehler.
        For I1 = 0 To mMessung.Count - 1
            KennBeob(I1) = 0
        Next


        If Not mLinie.IsSchiene Then
            For I1 = 0 To mMessung.Count - 1
                MessStre = mMessung(I1)
                StreckeHorz(I1) = MessStre.StreckeHorz
                ' Station and target become 1-based positions in the sorted point list; with the
                ' keys 1, 3, 4, point 3 maps to 2.
                AbstStand(I1) = keysort.IndexOfKey(MessStre.IntStand) + 1
                AbstZiel(I1) = keysort.IndexOfKey(MessStre.IntZiel) + 1
            Next
        Else
            For I1 = 0 To mMessung.Count - 1
                MessStre = mMessung(I1)
                StreckeHorz(I1) = MessStre.StreckeHorz
                ' Rail numbering: the target of measurement I1 is slot I1 + 2, one past the origin
                ' slot, and the station is IntStand shifted to 1-based.
                AbstStand(I1) = MessStre.IntStand + 1
                AbstZiel(I1) = I1 + 2
            Next
        End If

        Try
            ' Only the first element of each array is named in the call. Results are read back
            ' from these arrays afterwards, with KoeffiIt giving the number of filled rows and
            ' KoeffiErg a status code.
            KalStre(KoeffNho1, _
                    mLo, _
                    KoeffNho, _
                    FeldKennSoll(0), _
                    sollStrecken(0), _
                    AnzBeob, _
                    AbstStand(0), _
                    AbstZiel(0), _
                    StreckeHorz(0), _
                    ResBeob(0), _
                    KennBeob(0), _
                    KoeffiIt, _
                    KoeffiNho, _
                    KoeffiT(0, 0), _
                    KoeffiSig(0, 0), _
                    KoeffiQxx(0, 0), _
                    x1, _
                    corr(0, 0), _
                    kKennKoeff(0, 0), _
                    kVarKoeff(0, 0), _
                    kFrakt(0), _
                    UZTFrakt(0), _
                    KoeffiNMinusU(0), _
                    KoeffiS0(0), _
                    KoeffiErg)

        Catch ex
            ' An exception is reported as a single message from Err.Description, and no
            ' measurement or result is updated.
            errCol = New clsErrCol
            errCol.AddString(Err.Description)
            Return errCol
        End Try

        ' A nonzero status is mapped to a German message, and codes not listed keep "Fehler
        ' undefiniert". The measurements are left untouched in this case too.
        If Not KoeffiErg = 0 Then
            errCol = New clsErrCol
            FehlText = "Fehler undefiniert"
            Select Case KoeffiErg
                Case 2
                    FehlText = "Polynomgrad nicht erlaubt"
                Case 3
                    FehlText = "Kennung für zyklischen Phasenfehler nicht erlaubt"
                Case 4
                    FehlText = "Feinmassstab nicht erlaubt"
                Case 11
                    FehlText = "Mehr als 200 Punkte oder Ausgleichungsunbekannte"
                Case 12
                    FehlText = "Soll-Abstände nicht berechenbar"
                Case 13
                    FehlText = "mehr als " & CStr(KoeffNho1) & " Iterationen"
                Case 15
                    FehlText = "Anzahl der Beobachtungen nicht ausreichend"
                Case 16
                    FehlText = "Mehr als 100 interne Iterationen"
                Case 17
                    FehlText = "Negative Diagonalelemente bei Ausgleichung"
            End Select
            errCol.AddString("Fehler " & KoeffiErg.ToString & " bei der Funktion KalStre: " & FehlText)
            Return errCol
        End If


        mIterResults = New ArrayList
        ' Builds one clsIterResult per returned row. Each constant gets its value, its sigma and
        ' that iteration's shared fractile, and BerIsSig is set when its significance flag is
        ' positive.
        For I1 = 0 To KoeffiIt - 1

            iRes = New clsIterResult
            If mLinie.IsSchiene = False Then
                kko1 = New clsKalKonst : kko2 = New clsKalKonst
                kko1.Name = "k10" : kko1.Wert = KoeffiT(I1, 0) : kko1.Sig = KoeffiQxx(I1, 0)
                kko2.Name = "k20" : kko2.Wert = KoeffiT(I1, 1) : kko2.Sig = KoeffiQxx(I1, 1)
                kko1.Fraktilwert = kFrakt(I1) : kko2.Fraktilwert = kFrakt(I1)
                If KoeffiSig(I1, 0) > 0 Then kko1.BerIsSig = True
                If KoeffiSig(I1, 1) > 0 Then kko2.BerIsSig = True
                'berechne testgrößen
                If Not kko1.Sig = 0.0# Then kko1.Testgroesse = (Math.Abs(kko1.Wert) / kko1.Sig) ^ 2
                ' The test quantity is the squared ratio of value to sigma; for example, Wert
                ' -0.002 with Sig 0.001 gives 4. When Sig is zero, Testgroesse is not assigned.
                If Not kko2.Sig = 0.0# Then kko2.Testgroesse = (Math.Abs(kko2.Wert) / kko2.Sig) ^ 2
                iRes.K10 = kko1
                iRes.K20 = kko2
            Else
                kko1 = New clsKalKonst : kko2 = New clsKalKonst
                kko3 = New clsKalKonst : kko4 = New clsKalKonst
                ' Rail constants come from corr and kVarKoeff instead of KoeffiT and KoeffiQxx,
                ' and their significance comes from kKennKoeff.
                kko1.Name = "k11" : kko1.Wert = corr(I1, 0) : kko1.Sig = kVarKoeff(I1, 0)
                kko2.Name = "k12" : kko2.Wert = corr(I1, 1) : kko2.Sig = kVarKoeff(I1, 1)
                kko3.Name = "k21" : kko3.Wert = corr(I1, 2) : kko3.Sig = kVarKoeff(I1, 2)
                kko4.Name = "k22" : kko4.Wert = corr(I1, 3) : kko4.Sig = kVarKoeff(I1, 3)
                kko1.Fraktilwert = kFrakt(I1) : kko2.Fraktilwert = kFrakt(I1) : kko3.Fraktilwert = kFrakt(I1) : kko4.Fraktilwert = kFrakt(I1)
                If kKennKoeff(I1, 0) > 0 Then kko1.BerIsSig = True
                If kKennKoeff(I1, 1) > 0 Then kko2.BerIsSig = True
                If kKennKoeff(I1, 2) > 0 Then kko3.BerIsSig = True
                If kKennKoeff(I1, 3) > 0 Then kko4.BerIsSig = True

                'berechne testgrößen
                If Not kko1.Sig = 0.0# Then kko1.Testgroesse = (Math.Abs(kko1.Wert) / kko1.Sig) ^ 2
                If Not kko2.Sig = 0.0# Then kko2.Testgroesse = (Math.Abs(kko2.Wert) / kko2.Sig) ^ 2
                If Not kko3.Sig = 0.0# Then kko3.Testgroesse = (Math.Abs(kko3.Wert) / kko3.Sig) ^ 2
                If Not kko4.Sig = 0.0# Then kko4.Testgroesse = (Math.Abs(kko4.Wert) / kko4.Sig) ^ 2
                iRes.K11 = kko1
                iRes.K12 = kko2
                iRes.K21 = kko3
                iRes.K22 = kko4
            End If
            iRes.NMinusU = KoeffiNMinusU(I1)
            iRes.S0Beob = KoeffiS0(I1)
            mIterResults.Add(iRes)
        Next

        If mLinie.IsSchiene Then
            ' Keeps the last iteration's four rail coefficients for GetKalZykl; a baseline run
            ' leaves mKoeffZykl as it was.
            mKoeffZykl(0) = corr(KoeffiIt - 1, 0)
            mKoeffZykl(1) = corr(KoeffiIt - 1, 1)
            mKoeffZykl(2) = corr(KoeffiIt - 1, 2)
            mKoeffZykl(3) = corr(KoeffiIt - 1, 3)
        End If

        ' Writes the residuals and flags back into the measurement objects held by mMessung, so
        ' every holder of that collection sees them.
        For I1 = 0 To mMessung.Count - 1
            MessStre = mMessung(I1)
            MessStre.ResBeob = ResBeob(I1)
            MessStre.KennBeobFehler = KennBeob(I1)
        Next


        If Not mLinie.IsSchiene Then
            For I1 = 0 To mMessung.Count - 1
                MessStre = mMessung(I1)
                ' Corrects each horizontal distance with the last KoeffiT row, and StRes is added
                ' to give StreckeAusgl. KoeffiErg is reused here, so each failing call appends its
                ' own message.
                KalEkon(MessStre.StreckeHorz, _
                                KoeffiNho, _
                                KoeffiT(KoeffiIt - 1, 0), _
                                StRes, _
                                KoeffiErg)
                If Not KoeffiErg = 0 Then
                    If KoeffiErg = 2 Then
                        FehlText = "Polynomgrad nicht erlaubt"
                    Else
                        FehlText = "Fehler undefiniert"
                    End If
                    If errCol Is Nothing Then errCol = New clsErrCol
                    errCol.AddString("Fehler " & KoeffiErg.ToString & " bei der Funktion KalEkon: " & FehlText)
                End If
                MessStre.StreckeAusgl = MessStre.StreckeHorz + StRes
            Next I1
            ' KPun gets one entry per element of Hoehen. The number I1 + 1 is looked up in
            ' keysort, and -1 marks a point with no observation. For example, the keys 1, 3, 4
            ' with three Hoehen entries give 1, -1, 1.
            mLinie.KPun.Clear()
            For I1 = 0 To mLinie.Hoehen.Count - 1
                st1 = (I1 + 1).ToString
                n = keysort.IndexOfKey(I1 + 1)
                If n < 0 Then
                    mLinie.KPun.Add(-1)
                Else
                    mLinie.KPun.Add(FeldKennSoll(n))
                End If
            Next

        Else
            ' The offset is the negated value that sollStrecken(0) holds after KalStre. It is
            ' added to every Sollstrecke below, so the stored nominal distances change in place.
            mAbstandStart = -sollStrecken(0)
            For I1 = 0 To mMessung.Count - 1
                MessStre = mMessung(I1)
                ' Works like the baseline correction, but uses the last corr row together with
                ' mLo; status 4 means the fine scale is below 0.1 m.
                KalZykl(MessStre.StreckeHorz, _
                        mLo, _
                        corr(KoeffiIt - 1, 0), _
                         StRes, _
                         KoeffiErg)
                If Not KoeffiErg = 0 Then
                    If KoeffiErg = 4 Then
                        FehlText = "Feinmassstab kleiner 0.1 m"
                    Else
                        FehlText = "Fehler undefiniert"
                    End If
                    If errCol Is Nothing Then errCol = New clsErrCol
                    errCol.AddString("Fehler " & KoeffiErg.ToString & " bei der Funktion KalZykl: " & FehlText)
                End If
                MessStre.StreckeAusgl = MessStre.StreckeHorz + StRes
                MessStre.Sollstrecke = MessStre.Sollstrecke + mAbstandStart
            Next I1
        End If


        ' VMax1 is the largest absolute value of Sollstrecke minus StreckeHorz; for example,
        ' differences of 0.3 and -0.5 give 0.5. Index 0 seeds the maximum, so at least one
        ' measurement is required.
        MessStre = mMessung(0)
        StResMax = Math.Abs(MessStre.Sollstrecke - MessStre.StreckeHorz)
        For I1 = 0 To mMessung.Count - 1
            MessStre = mMessung(I1)
            StRes = Math.Abs(MessStre.Sollstrecke - MessStre.StreckeHorz)
            If StRes > StResMax Then StResMax = StRes
        Next I1

        mVMax1 = StResMax

        MessStre = mMessung(0)

        ' MaxRes is the largest absolute residual, found with the same scan.
        StResMax = Math.Abs(MessStre.ResBeob)
        For I1 = 0 To mMessung.Count - 1
            MessStre = mMessung(I1)
            StRes = Math.Abs(MessStre.ResBeob)
            If StRes > StResMax Then StResMax = StRes
        Next I1
        mMaxRes = StResMax

        ' Significance states and last-iteration properties are refreshed only when neither
        ' KalEkon nor KalZykl reported an error.
        If errCol Is Nothing Then
            PrepareResultIter()
        End If

        ' The list is appended to and never cleared, so each call adds KoeffNho more flags.
        For I1 = 0 To KoeffNho - 1
            mResultPunkt = FeldKennSoll(I1)
            mResultPunkte.Add(mResultPunkt)
        Next I1

        Return errCol

    End Function


    ''' <summary>
    ''' Minimum and maximum of SollMinusIst over all measurements, so mMessung must not be empty.
    ''' ElseIf is enough because both values start at the first entry.
    ''' </summary>
    Public Sub GetMinMaxDiff(ByRef MinWert As Double, _
                           ByRef MaxWert As Double)
        Dim st As clsLANRERIAStrecke
        Dim i1 As Integer
        Dim SpannWert As Double
        st = mMessung(0)
        MinWert = st.SollMinusIst
        MaxWert = MinWert
        For i1 = 0 To mMessung.Count - 1
            st = mMessung(i1)
            SpannWert = st.SollMinusIst
            If SpannWert < MinWert Then
                MinWert = SpannWert
            ElseIf SpannWert > MaxWert Then
                MaxWert = SpannWert
            End If
        Next

    End Sub

    ''' <summary>
    ''' Same scan over the ResBeob residuals written by BerechneAusgleichung.
    ''' </summary>
    Public Sub GetMinMaxRes(ByRef MinWert As Double, _
                          ByRef MaxWert As Double)
        Dim st As clsLANRERIAStrecke
        Dim i1 As Integer
        Dim SpannWert As Double
        st = mMessung(0)
        MinWert = st.ResBeob
        MaxWert = MinWert
        For i1 = 0 To mMessung.Count - 1
            st = mMessung(i1)
            SpannWert = st.ResBeob
            If SpannWert < MinWert Then
                MinWert = SpannWert
            ElseIf SpannWert > MaxWert Then
                MaxWert = SpannWert
            End If
        Next
    End Sub
    ''' <summary>
    ''' Needs mIterResults from a run of BerechneAusgleichung that got past KalStre.
    ''' </summary>
    Public Sub PrepareResultIter()
        Dim i As Integer
        Dim res As clsIterResult
        Dim resPrev As clsIterResult = Nothing
        If mIterResults.Count > 0 Then
            Dim resAkt As clsIterResult = mIterResults(0)
            ' These first-row values are replaced after the mode branch by the last row's NMinusU
            ' and S0Beob, so the properties report the final iteration.
            mNMinusULast = resAkt.NMinusU
            mS0BeobLast = resAkt.S0Beob
            ' IsSchiene must not change after BerechneAusgleichung, because results built in the
            ' other mode hold Nothing for these constants.
            If Not mLinie.IsSchiene Then
                If mIterResults.Count > 1 Then
                    ' Each iteration's status is set from that iteration and the next one; the
                    ' last iteration gets its status from WorkKoPrev instead.
                    For i = 0 To mIterResults.Count - 2
                        resAkt = mIterResults(i)
                        res = mIterResults(i + 1)

                        WorkKoNext(resAkt.K10, res.K10)
                        WorkKoNext(resAkt.K20, res.K20)
                    Next
                End If
                resAkt = mIterResults(mIterResults.Count - 1)
                If mIterResults.Count > 1 Then
                    resPrev = mIterResults(mIterResults.Count - 2)
                End If
                WorkKoPrev(resAkt, resPrev, 10)
                WorkKoPrev(resAkt, resPrev, 20)


                ' After this loop the fields hold the last iteration's constants.
                For i = 0 To mIterResults.Count - 1
                    resAkt = mIterResults(i)
                    mK10Last = resAkt.K10
                    mK20Last = resAkt.K20
                Next
                resAkt = mIterResults(mIterResults.Count - 1)
            Else
                'Bestimme Vergleichswerte aus resAkt
                If mIterResults.Count > 1 Then
                    resAkt = mIterResults(mIterResults.Count - 2)
                    mNMinusULast = resAkt.NMinusU
                    resAkt = mIterResults(mIterResults.Count - 1)
                    mS0BeobLast = resAkt.S0Beob


                    'normiere alle kons. Koeffizienten
                    For i = 0 To mIterResults.Count - 2
                        resAkt = mIterResults(i)
                        res = mIterResults(i + 1)

                        ' Same pairwise pass for the four rail constants.
                        WorkKoNext(resAkt.K11, res.K11)
                        WorkKoNext(resAkt.K12, res.K12)
                        WorkKoNext(resAkt.K21, res.K21)
                        WorkKoNext(resAkt.K22, res.K22)
                    Next
                End If
                'Prepare output for last iteration
                resAkt = mIterResults(mIterResults.Count - 1)
                ' With a single iteration resPrev is Nothing, so a constant that is not
                ' significant gets STAT_SIG_NO.
                If mIterResults.Count > 1 Then
                    resPrev = mIterResults(mIterResults.Count - 2)
                Else
                    resPrev = Nothing
                End If

                WorkKoPrev(resAkt, resPrev, 11)
                WorkKoPrev(resAkt, resPrev, 12)
                WorkKoPrev(resAkt, resPrev, 21)
                WorkKoPrev(resAkt, resPrev, 22)

                'store last results
                For i = 0 To mIterResults.Count - 1
                    resAkt = mIterResults(i)

                    mK11Last = resAkt.K11
                    mK12Last = resAkt.K12
                    mK21Last = resAkt.K21
                    mK22Last = resAkt.K22

                Next


            End If
            resAkt = mIterResults(mIterResults.Count - 1)
            mNMinusULast = resAkt.NMinusU
            mS0BeobLast = resAkt.S0Beob
        End If
    End Sub
    ''' <summary>
    ''' StatusN STAT_SIG_A means significant now and in the next iteration, STAT_SIG_NO significant
    ''' only now, and STAT_SIG_OHNE not significant.
    ''' </summary>
    Private Sub WorkKoNext(ByVal rKo As clsKalKonst, _
                           ByVal rKoN As clsKalKonst)
        ' Example: significant now but not in the next iteration gives STAT_SIG_NO with IsSigN
        ' False. In this single-line If, both statements after Then run together, and otherwise
        ' only the Else assignment runs.
        rKo.IsSigN = False
        If rKo.BerIsSig Then
            If rKoN.BerIsSig Then rKo.StatusN = clsKalKonst.STAT_SIG_A : rKo.IsSigN = True Else rKo.StatusN = clsKalKonst.STAT_SIG_NO
        Else
            rKo.StatusN = clsKalKonst.STAT_SIG_OHNE
        End If
    End Sub

    ''' <summary>
    ''' For the final iteration, a significant constant gets STAT_SIG_YES. Otherwise it gets
    ''' STAT_SIG_OHNE, or STAT_SIG_NO when there is no earlier iteration. The callers pass 10 and 20 for a baseline and 11, 12, 21, 22 for a
    ''' rail.
    ''' </summary>
    Private Sub WorkKoPrev(ByVal rResult As clsIterResult, _
                           ByVal rResPrev As clsIterResult, _
                           ByVal KennKo As Integer)
        Dim ko As clsKalKonst
        Dim koP As clsKalKonst
        ' Picks the constant by its numeric key. For the final row, BerIsSig alone decides, and
        ' the earlier iteration matters only by being present.
        ko = rResult.GetKalKonstByKenn(KennKo)
        ko.IsSigN = False
        If ko.BerIsSig Then
            ko.IsSigN = True
            ko.StatusN = clsKalKonst.STAT_SIG_YES
        Else
            If Not rResPrev Is Nothing Then
                koP = rResPrev.GetKalKonstByKenn(KennKo)


                ko.StatusN = clsKalKonst.STAT_SIG_OHNE
            Else
                ko.StatusN = clsKalKonst.STAT_SIG_NO
            End If
        End If
    End Sub

    'Function that calculates calibration correction for a given laenge (zylin.
    Public Function GetKalZykl(ByVal laenge As Double) As Double
        ' Uses the stored mLo and coefficients, so the result reflects the last rail run of
        ' BerechneAusgleichung; the status written to Fehl is not checked.
        Dim StRes As Double
        Dim Fehl As Integer
        KalZykl(laenge, _
                mLo, _
                mKoeffZykl(0), _
                StRes, _
                Fehl)
        Return StRes
    End Function
End Class
