''' <summary>
''' Holds one measured distance between a station (Stand) and a target (Ziel): up to six raw
''' readings, start and end temperature and pressure as entered text, plus numeric correction values
''' set from outside. Text values come in through property setters, which raise Changed, or through
''' ReadFromRow, which does not. CheckRow validates a DataRow before loading it, and Checkdata
''' validates the loaded fields, setting bits in ErrCode and returning a clsErrCol or Nothing. The
''' derived values (MessMittel, SRoh, StreckeKorr1, DHorz, SollMinusIst) are recomputed on every
''' access from the current strings and corrections, and WriteToString and CutWerte work on the same
''' twelve text fields.
''' </summary>
Public Class clsLANRERIAStrecke
    ' Konstanten
    Private Const SP_STAND = "Stand"
    Private Const SP_ZIEL = "Ziel"
    Private Const SP_STRECKE = "Strecke"
    Private Const SP_SOLL = "Sollstrecke"
    Private Const SP_STRECKE1 = "Mess 1"
    Private Const SP_STRECKE2 = "Mess 2"
    Private Const SP_STRECKE3 = "Mess 3"
    Private Const SP_STRECKE4 = "Mess 4"
    Private Const SP_STRECKE5 = "Mess 5"
    Private Const SP_STRECKE6 = "Mess 6"
    Private Const SP_HOEHE = "Zielhöhe"
    Private Const SP_TEMP1 = "Temp A"
    Private Const SP_TEMP2 = "Temp E"
    Private Const SP_DRUCK1 = "Druck A"
    Private Const SP_DRUCK2 = "Druck E"

    ''' <summary>
    ''' Maximum character counts applied by CutWerte, for example a Stand of "123" is cut to "12"
    ''' and a reading is kept to nine characters.
    ''' </summary>
    Private Const MAXL_STAND = 2
    Private Const MAXL_ZIEL = 2
    Private Const MAXL_MESS = 9
    Private Const MAXL_TEMP = 5
    Private Const MAXL_DRUCK = 7

    ' Konstanten für Fehlercode
    Private Const ERR_STAND = 1
    Private Const ERR_ZIEL = 2
    Private Const ERR_STRECKE = 4
    Private Const ERR_SOLL = 8
    Private Const ERR_STRECKE1 = 16
    Private Const ERR_STRECKE2 = 32
    Private Const ERR_STRECKE3 = 64
    Private Const ERR_STRECKE4 = 128
    Private Const ERR_STRECKE5 = 256
    Private Const ERR_STRECKE6 = 512
    Private Const ERR_HOEHE = 1024
    Public Const ERR_TEMP1 = 2048
    Private Const ERR_TEMP2 = 4096
    Public Const ERR_DRUCK1 = 8192
    Private Const ERR_DRUCK2 = 16384

    ' Members
    Private mStand As String
    Private mZiel As String
    Private mMess1 As String
    Private mMess2 As String
    Private mMess3 As String
    Private mMess4 As String
    Private mMess5 As String
    Private mMess6 As String
    Private mTempA As String
    Private mTempE As String
    Private mDruckA As String
    Private mDruckE As String
    ''' <summary>
    ''' Set to True by SetChanged from the setters; only the constructor and the Changed setter put
    ''' it back to False.
    ''' </summary>
    Private mChanged As Boolean
    Private mSollstrecke As Double
    Private mDKal As Double
    Private mDZykl As Double
    Private mDMet As Double
    Private mK10 As Double
    Private mK20 As Double
    Private mK11 As Double
    Private mK12 As Double
    Private mK21 As Double
    Private mK22 As Double
    Private mStreckeHorz As Double
    Private mStreckeVerb As Double
    Private mResBeob As Double
    Private mStreckeAusgl As Double

    ''' <summary>
    ''' Reset to 0 at the start of Checkdata and then built up from the ERR_ bits.
    ''' </summary>
    Private mErrCode As Integer                 'Code des Fehlers, 0 =kein Fehler

    Private mKennBeobFehler As Integer

    '-----------------------------------------------------------------------------------------
    '-----------------------------PROPERTIES----------------------------------------------------
    '-----------------------------------------------------------------------------------------

    Public Property KennBeobFehler() As Integer
        Get
            Return mKennBeobFehler
        End Get
        Set(ByVal Value As Integer)
            mKennBeobFehler = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter calls SetChanged before assigning, so the comparison sees the old value against
    ''' the new one.
    ''' </summary>
    Public Property Stand() As String
        Get
            Return mStand
        End Get
        Set(ByVal Value As String)
            SetChanged(mStand, Value)
            mStand = Value
        End Set
    End Property

    Public Property Ziel() As String
        Get
            Return mZiel
        End Get

        Set(ByVal Value As String)
            SetChanged(mZiel, Value)
            mZiel = Value
        End Set
    End Property

    ''' <summary>
    ''' An empty Stand yields 0 instead of a conversion error; non-numeric text still makes CInt
    ''' throw, so Checkdata reads this only after IsNumeric has passed.
    ''' </summary>
    Public ReadOnly Property IntStand() As Integer
        Get
            If mStand <> "" Then
                Return CInt(mStand)
            Else
                Return 0
            End If

        End Get
    End Property

    ''' <summary>
    ''' No empty check here, unlike IntStand; Checkdata reaches it only for a non-empty, numeric
    ''' Ziel.
    ''' </summary>
    Public ReadOnly Property IntZiel() As Integer
        Get
            Return CInt(mZiel)
        End Get
    End Property

    Public Property ErrCode() As Integer
        Get
            Return mErrCode
        End Get
        Set(ByVal Value As Integer)
            mErrCode = Value
        End Set
    End Property


    ''' <summary>
    ''' The raw text goes through PToK before CDbl, and unlike DruckMittel no empty check is made
    ''' first.
    ''' </summary>
    Public ReadOnly Property DblDruckA() As Double
        Get
            Return CDbl(PToK(mDruckA))
        End Get
    End Property

    Public ReadOnly Property DblDruckE() As Double
        Get
            Return CDbl(PToK(mDruckE))
        End Get
    End Property

    Public ReadOnly Property DblTempA() As Double
        Get
            Return CDbl(PToK(mTempA))
        End Get
    End Property

    Public ReadOnly Property DblTempE() As Double
        Get
            Return CDbl(PToK(mTempE))
        End Get
    End Property

    Public Property ResBeob() As Double
        Get
            Return mResBeob
        End Get
        Set(ByVal Value As Double)
            mResBeob = Value
        End Set
    End Property

    Public ReadOnly Property Verb() As Double
        Get
            Return mStreckeVerb

        End Get

    End Property

    ''' <summary>
    ''' Set from outside; read by DHorz and SollMinusIst.
    ''' </summary>
    Public Property StreckeHorz() As Double
        Get
            Return mStreckeHorz

        End Get
        Set(ByVal Value As Double)
            mStreckeHorz = Value
        End Set
    End Property

    ''' <summary>
    ''' Horizontal distance minus the corrected raw distance, equal to StreckeHorz - StreckeKorr1.
    ''' For example StreckeHorz 100.010, SRoh 100.000, DZykl 0.004 and DMet 0.002 give 0.004.
    ''' </summary>
    Public ReadOnly Property DHorz() As Double
        Get
            Return mStreckeHorz - SRoh - DZykl - DMet
        End Get

    End Property

    ''' <summary>
    ''' Mean of the readings plus both corrections; each access rescans the six readings through
    ''' MessMittel.
    ''' </summary>
    Public ReadOnly Property StreckeKorr1() As Double
        Get
            Return SRoh + DZykl + DMet
        End Get

    End Property

    Public Property StreckeAusgl() As Double
        Get
            Return mStreckeAusgl

        End Get
        Set(ByVal Value As Double)
            mStreckeAusgl = Value
        End Set
    End Property

    Public Property K11() As Double
        Get
            ' Global-Konstante
            ' K11 = Scale in Rotationsachse 

            Return mK11

        End Get
        Set(ByVal Value As Double)

            mK11 = Value

        End Set
    End Property

    Public Property K12() As Double
        Get
            ' Global-Konstante
            ' K12 = Nullpunktfehler des Verbindungsarmes 

            Return mK12

        End Get
        Set(ByVal Value As Double)
            ' Global-Konstante
            ' K12 = Nullpunktfehler des Verbindungsarmes 

            mK12 = Value

        End Set
    End Property

    Public Property K21() As Double
        Get
            ' Global-Konstante
            ' K21 = Scale in Rausrichtung

            Return mK21
        End Get
        Set(ByVal Value As Double)
            ' Global-Konstante
            ' K21 = Scale in Rausrichtung

            mK21 = Value

        End Set
    End Property

    Public Property K22() As Double
        Get
            ' Global-Konstante
            ' K22 = Nullpunktfehler des Balkens

            Return mK22
        End Get
        Set(ByVal Value As Double)
            ' Global-Konstante
            ' K22 = Nullpunktfehler des Balkens

            mK22 = Value

        End Set
    End Property

    ''' <summary>
    ''' Added into StreckeKorr1 and subtracted in DHorz, so changing it shifts both results by the
    ''' same amount in opposite directions.
    ''' </summary>
    Public Property DZykl() As Double
        Get
            ' Global-Konstante 
            ' -----------------mDZykl ist halber Reflektorabstand, oder halbe Umdrehung von der Kassette--------
            Return mDZykl

        End Get
        Set(ByVal Value As Double)
            ' Global-Konstante

            mDZykl = Value

        End Set
    End Property

    Public Property DMet() As Double
        Get
            ' Global-Konstante

            Return mDMet

        End Get
        Set(ByVal Value As Double)
            ' Global-Konstante

            mDMet = Value

        End Set
    End Property

    ''' <summary>
    ''' Another name for MessMittel, so every access reparses all non-empty readings.
    ''' </summary>
    Public ReadOnly Property SRoh() As Double
        Get
            ' Die Rohstreckenmessung(Laser)

            Return MessMittel
        End Get
    End Property

    ''' <summary>
    ''' Compared with StreckeHorz in SollMinusIst.
    ''' </summary>
    Public Property Sollstrecke() As Double
        Get
            Return mSollstrecke

        End Get
        Set(ByVal Value As Double)
            mSollstrecke = Value

        End Set
    End Property

    Public Property Changed() As Boolean
        Get
            Return mChanged

        End Get
        Set(ByVal Value As Boolean)
            mChanged = Value

        End Set
    End Property

    ''' <summary>
    ''' Adds up the non-empty readings and divides by their count, so an empty slot neither adds to
    ''' the sum nor to the count. Readings that evaluate to 10.0, empty and 10.2 give 20.2 / 2 =
    ''' 10.1. An exception from PToK is not caught here; Checkdata and GetAnzRealMess are where
    ''' failing readings are caught.
    ''' </summary>
    Public ReadOnly Property MessMittel() As Double
        Get
            Dim dAnz As Integer
            Dim dMitt As Double
            Dim dTemp As Double

            ' alle Messwerte durchgehen und die Summe bilden

            If mMess1 <> "" Then
                dTemp += PToK(mMess1)
                dAnz += 1
            End If
            If mMess2 <> "" Then
                dTemp += PToK(mMess2)
                dAnz += 1
            End If
            If mMess3 <> "" Then
                dTemp += PToK(mMess3)
                dAnz += 1
            End If
            If mMess4 <> "" Then
                dTemp += PToK(mMess4)
                dAnz += 1
            End If
            If mMess5 <> "" Then
                dTemp += PToK(mMess5)
                dAnz += 1
            End If
            If mMess6 <> "" Then
                dTemp += PToK(mMess6)
                dAnz += 1
            End If

            ' Mittelwert bilden

            If dAnz > 0 Then
                dMitt = dTemp / dAnz
            Else
                dMitt = 0
            End If

            Return dMitt

        End Get
    End Property


    ''' <summary>
    ''' Sums the squared deviations from MessMittel, divides by n - 1 and takes the square root.
    ''' For example, values 10.0 and 10.2 give a mean of 10.1 and squares of 0.01 + 0.01 = 0.02,
    ''' and the root of 0.02 / 1 is about 0.141.
    ''' </summary>
    Public ReadOnly Property Standardabweichung() As Double
        Get


            ' sRes is an Object so it can hold Nothing, and CDbl(Nothing) yields 0; no readings, a
            ' single reading or a mean that is not positive all return 0.
            Dim dMitt As Double
            Dim sRes As Object
            Dim dAnz As Integer
            Dim dTemp As Double
            Dim dRes As Double
            Dim dDist As Double

            dMitt = MessMittel
            ' A mean of 0 also covers the case of no readings at all, so the loop below is
            ' skipped.
            If dMitt > 0 Then

                If mMess1 <> "" Then
                    dDist = dMitt - PToK(mMess1)
                    dAnz += 1
                    'Abweichungsquadrate aufsummieren
                    dTemp += dDist * dDist
                End If
                If mMess2 <> "" Then
                    dDist = dMitt - PToK(mMess2)
                    dAnz += 1
                    dTemp += dDist * dDist
                End If
                If mMess3 <> "" Then
                    dDist = dMitt - PToK(mMess3)
                    dAnz += 1
                    dTemp += dDist * dDist
                End If
                If mMess4 <> "" Then
                    dDist = dMitt - PToK(mMess4)
                    dAnz += 1
                    dTemp += dDist * dDist
                End If
                If mMess5 <> "" Then
                    dDist = dMitt - PToK(mMess5)
                    dAnz += 1
                    dTemp += dDist * dDist
                End If
                If mMess6 <> "" Then
                    dDist = dMitt - PToK(mMess6)
                    dAnz += 1
                    dTemp += dDist * dDist
                End If
                ' The n - 1 divisor needs at least two readings; with one reading there is no
                ' spread to measure.
                If dAnz > 1 Then
                    sRes = Math.Sqrt(dTemp / (dAnz - 1))
                Else
                    sRes = Nothing
                End If
            Else
                sRes = Nothing
            End If

            'Standardabweichung zurückgeben
            Return CDbl(sRes)
        End Get
    End Property

    ''' <summary>
    ''' Averages only the end temperatures that are filled in, so TempA "20" with an empty TempE
    ''' gives 20, not 10.
    ''' </summary>
    Public ReadOnly Property TempMittel() As Double
        Get
            Dim dAnz As Integer
            Dim dMitt As Double
            Dim dTemp As Double

            ' Temperratrmesswerte aufsummieren
            If mTempA <> "" Then
                dTemp += PToK(mTempA)
                dAnz += 1
            End If
            If mTempE <> "" Then
                dTemp += PToK(mTempE)
                dAnz += 1
            End If

            ' Mittelwert bilden
            If dAnz > 0 Then
                dMitt = dTemp / dAnz
            Else
                dMitt = 0
            End If

            Return dMitt

        End Get
    End Property


    ''' <summary>
    ''' Same average as TempMittel, formatted through Format2 with "##0.0"; with neither value
    ''' present five spaces are returned instead of a number.
    ''' </summary>
    Public ReadOnly Property TempMittelFormatted() As String
        Get
            Dim dAnz As Integer
            Dim dMitt As Double
            Dim dTemp As Double
            Dim sTemp As String

            ' Temperratrmesswerte aufsummieren
            If mTempA <> "" Then
                dTemp += PToK(mTempA)
                dAnz += 1
            End If
            If mTempE <> "" Then
                dTemp += PToK(mTempE)
                dAnz += 1
            End If

            ' Mittelwert bilden
            If dAnz > 0 Then
                dMitt = dTemp / dAnz
                sTemp = Format2(dMitt, "##0.0")
            Else
                sTemp = "     "
            End If

            Return sTemp

        End Get
    End Property

    ''' <summary>
    ''' Averages the filled-in start and end pressures the same way as TempMittel, returning 0 when
    ''' both are empty.
    ''' </summary>
    Public ReadOnly Property DruckMittel() As Double
        Get
            Dim dAnz As Integer
            Dim dMitt As Double
            Dim dDruck As Double

            ' Druckmesswerte aufsummieren
            If mDruckA <> "" Then
                dDruck += PToK(mDruckA)
                dAnz += 1
            End If
            If mDruckE <> "" Then
                dDruck += PToK(mDruckE)
                dAnz += 1
            End If

            ' Mittelwert bilden
            If dAnz > 0 Then
                dMitt = dDruck / dAnz
            Else
                dMitt = 0
            End If

            Return dMitt


        End Get
    End Property

    ''' <summary>
    ''' Same average as DruckMittel, formatted with "###0.0"; with no value present six spaces are
    ''' returned.
    ''' </summary>
    Public ReadOnly Property DruckMittelFormatted() As String
        Get
            Dim dAnz As Integer
            Dim dMitt As Double
            Dim dDruck As Double
            Dim sRes As String

            ' Druckmesswerte aufsummieren

            If mDruckA <> "" Then
                dDruck += PToK(mDruckA)
                dAnz += 1
            End If
            If mDruckE <> "" Then
                dDruck += PToK(mDruckE)
                dAnz += 1
            End If

            ' Mittelwert bilden
            If dAnz > 0 Then
                dMitt = dDruck / dAnz
                sRes = Format2(dMitt, "###0.0")
            Else
                sRes = "      "
            End If

            Return sRes


        End Get
    End Property

    ''' <summary>
    ''' Each of the six reading setters flags Changed only when the new text differs from the stored
    ''' one.
    ''' </summary>
    Public Property Mess1() As String

        Get
            Return mMess1
        End Get
        Set(ByVal Value As String)
            SetChanged(mMess1, Value)
            mMess1 = Value
        End Set
    End Property

    Public Property Mess2() As String
        Get
            Return mMess2
        End Get
        Set(ByVal Value As String)
            SetChanged(mMess2, Value)
            mMess2 = Value
        End Set
    End Property

    Public Property Mess3() As String
        Get
            Return mMess3

        End Get
        Set(ByVal Value As String)
            SetChanged(mMess3, Value)
            mMess3 = Value
        End Set
    End Property

    Public Property Mess4() As String
        Get
            Return mMess4

        End Get
        Set(ByVal Value As String)
            SetChanged(mMess4, Value)
            mMess4 = Value
        End Set
    End Property

    Public Property Mess5() As String
        Get
            Return mMess5
        End Get
        Set(ByVal Value As String)
            SetChanged(mMess5, Value)
            mMess5 = Value
        End Set
    End Property

    Public Property Mess6() As String
        Get
            Return mMess6
        End Get

        Set(ByVal Value As String)
            SetChanged(mMess6, Value)
            mMess6 = Value
        End Set
    End Property

    ''' <summary>
    ''' The pressure and temperature setters follow the same pattern of flagging Changed before
    ''' storing.
    ''' </summary>
    Public Property DruckA() As String
        Get
            Return mDruckA
        End Get
        Set(ByVal Value As String)
            SetChanged(mDruckA, Value)
            mDruckA = Value
        End Set
    End Property

    Public Property DruckE() As String
        Get
            Return mDruckE
        End Get
        Set(ByVal Value As String)
            SetChanged(mDruckE, Value)
            mDruckE = Value
        End Set
    End Property

    Public Property TempA() As String
        Get
            Return mTempA
        End Get
        Set(ByVal Value As String)
            SetChanged(mTempA, Value)
            mTempA = Value
        End Set
    End Property

    Public Property TempE() As String
        Get
            Return mTempE
        End Get
        Set(ByVal Value As String)
            SetChanged(mTempE, Value)
            mTempE = Value
        End Set
    End Property

    ''' <summary>
    ''' Target distance minus measured horizontal distance, for example Sollstrecke 100.000 and
    ''' StreckeHorz 99.995 give 0.005.
    ''' </summary>
    Public ReadOnly Property SollMinusIst() As Double
        Get
            Return mSollstrecke - StreckeHorz

        End Get

    End Property

    ''' <summary>
    ''' Joins the twelve text fields with ";" in a fixed order: Stand, Ziel, six readings, TempA,
    ''' TempE, DruckA, DruckE. Empty fields leave adjacent semicolons, so the field count stays at
    ''' twelve; no numeric or computed value is included.
    ''' </summary>
    Public Function WriteToString() As String
        Dim strOut As String

        strOut = mStand
        strOut = strOut + ";" + mZiel
        strOut = strOut + ";" + mMess1
        strOut = strOut + ";" + mMess2
        strOut = strOut + ";" + mMess3
        strOut = strOut + ";" + mMess4
        strOut = strOut + ";" + mMess5
        strOut = strOut + ";" + mMess6
        strOut = strOut + ";" + mTempA
        strOut = strOut + ";" + mTempE
        strOut = strOut + ";" + mDruckA
        strOut = strOut + ";" + mDruckE

        Return strOut

    End Function

    ''' <summary>
    ''' Late-bound Object comparison of old and new value; it only ever sets the flag, so assigning
    ''' an equal value leaves Changed as it was.
    ''' </summary>
    Private Sub SetChanged(ByVal obj1 As Object, ByVal obj2 As Object)
        If obj1 <> obj2 Then
            mChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Stand and Ziel start as "0" and all other text fields as empty strings, so the string
    ''' operations in Checkdata, CutWerte and WriteToString have values to work on; a fresh object
    ''' therefore reports identical point numbers in Checkdata.
    ''' </summary>
    Public Sub New()
        mStand = "0"
        mZiel = "0"
        mMess1 = ""
        mMess2 = ""
        mMess3 = ""
        mMess4 = ""
        mMess5 = ""
        mMess6 = ""
        mTempA = ""
        mTempE = ""
        mDruckA = ""
        mDruckE = ""
        mChanged = False


    End Sub


    ''' <summary>
    ''' Counts non-empty readings whose PToK call does not throw; the converted value in dTemp is
    ''' discarded. Readings "10.0", an empty one and one that makes PToK throw give 1.
    ''' </summary>
    Public Function GetAnzRealMess() As Integer
        Dim dTemp As Double
        Dim dAnz As Integer

        If mMess1 <> "" Then
            Try
                dTemp = PToK(mMess1)
                dAnz += 1
            Catch

            End Try
        End If
        If mMess2 <> "" Then
            Try
                dTemp = PToK(mMess2)
                dAnz += 1
            Catch

            End Try

        End If
        If mMess3 <> "" Then
            Try
                dTemp = PToK(mMess3)
                dAnz += 1
            Catch

            End Try

        End If
        If mMess4 <> "" Then
            Try
                dTemp = PToK(mMess4)
                dAnz += 1
            Catch

            End Try

        End If
        If mMess5 <> "" Then
            Try
                dTemp = PToK(mMess5)
                dAnz += 1
            Catch

            End Try

        End If
        If mMess6 <> "" Then
            Try
                dTemp = PToK(mMess6)
                dAnz += 1
            Catch

            End Try

        End If
        Return dAnz
    End Function
    ''' <summary>
    ''' Resets mErrCode, then checks point numbers and readings, adding one message per problem.
    ''' Returns the collection marked ERRCOL_ERROR, or Nothing when no message was added, so callers
    ''' treat Nothing as valid data.
    ''' </summary>
    Public Function Checkdata() As clsErrCol

        Dim dTemp As Double
        Dim cCol As New clsErrCol
        Dim iAnz As Integer

        mErrCode = 0

        ' An empty Stand is not checked; IntStand is only reached after IsNumeric has passed, so
        ' CInt never sees non-numeric text here.
        If mStand <> "" Then
            If Not IsNumeric(mStand) Then
                mErrCode = mErrCode Or ERR_STAND
                cCol.AddString("Standpunktnumer nicht numerisch: " + mStand.ToString)

            ElseIf IntStand < 0 Then
                mErrCode = mErrCode Or ERR_STAND
                cCol.AddString("Standpunktnumer kleiner 0: " + mStand.ToString)

            End If
        End If
        If mZiel <> "" Then
            If Not IsNumeric(mZiel) Then
                mErrCode = mErrCode Or ERR_ZIEL
                cCol.AddString("Zielpunktnumer nicht numerisch: " + mZiel.ToString)
            ElseIf IntZiel < 0 Then
                mErrCode = mErrCode Or ERR_ZIEL
                cCol.AddString("Zielpunktnumer kleiner 0: " + mZiel.ToString)

            End If
        End If
        ' Compared as strings and checked even when both are empty, so "05" and "5" are not
        ' flagged, while two empty values are; both error bits are set.
        If mStand = mZiel Then
            mErrCode = mErrCode Or ERR_STAND
            mErrCode = mErrCode Or ERR_ZIEL
            cCol.AddString("Stand- und Zielpunktnumer identisch: " + mStand.ToString)
        End If

        ' Each reading that makes PToK throw sets its own bit, so a failing third reading ORs in
        ' 64.
        If mMess1 <> "" Then
            Try
                dTemp = PToK(mMess1)
                iAnz += 1
            Catch
                mErrCode = mErrCode Or ERR_STRECKE1
                cCol.AddString("1.Messwert nicht auswertbar: " + mMess1)
            End Try
        End If
        If mMess2 <> "" Then
            Try
                dTemp = PToK(mMess2)
                iAnz += 1
            Catch
                mErrCode = mErrCode Or ERR_STRECKE2
                cCol.AddString("2.Messwert nicht auswertbar: " + mMess2)
            End Try
        End If
        If mMess3 <> "" Then
            Try
                dTemp = PToK(mMess3)
                iAnz += 1
            Catch
                mErrCode = mErrCode Or ERR_STRECKE3
                cCol.AddString("3.Messwert nicht auswertbar: " + mMess3)
            End Try
        End If
        If mMess4 <> "" Then
            Try
                dTemp = PToK(mMess4)
                iAnz += 1
            Catch
                mErrCode = mErrCode Or ERR_STRECKE4
                cCol.AddString("4.Messwert nicht auswertbar: " + mMess4)
            End Try
        End If
        If mMess5 <> "" Then
            Try
                dTemp = PToK(mMess5)
                iAnz += 1
            Catch
                mErrCode = mErrCode Or ERR_STRECKE5
                cCol.AddString("5.Messwert nicht auswertbar: " + mMess5)
            End Try
        End If
        If mMess6 <> "" Then
            Try
                dTemp = PToK(mMess6)
                iAnz += 1
            Catch
                mErrCode = mErrCode Or ERR_STRECKE6
                cCol.AddString("6.Messwert nicht auswertbar: " + mMess6)
            End Try
        End If

        ' Adds a message without setting any bit, so ErrCode can stay 0 while a non-empty
        ' collection is returned.
        If mMess1 = "" And mMess2 = "" And mMess3 = "" And mMess4 = "" And mMess5 = "" And mMess6 = "" Then
            'es sind keine Messwerte da

            cCol.AddString("Kein Messwert vorhanden")
        End If

        ' Any message, including the one for missing readings, marks the collection as an error.
        If cCol.Count > 0 Then
            cCol.ErrCode = clsErrCol.ERRCOL_ERROR
        End If
        ' Returning Nothing is the success signal for callers.
        If cCol.Count = 0 Then
            cCol = Nothing
        End If
        Return cCol


    End Function

    ''' <summary>
    ''' Checks a DataRow by column name before it is loaded, testing IsNumeric on the PToK result
    ''' instead of catching exceptions. It requires at least one numeric reading, also checks the
    ''' Zielhöhe column that the class does not store, leaves mErrCode untouched and does not check
    ''' Stand or Ziel; no messages gives Nothing.
    ''' </summary>
    Public Function CheckRow(ByVal rRow As DataRow) As clsErrCol
        Dim iAnz As Integer
        Dim cCol As New clsErrCol

        ' Late-bound comparison of the cell with an empty string; an empty cell means the reading
        ' is absent and is not checked.
        If rRow(SP_STRECKE1) <> "" Then
            If Not IsNumeric(PToK(CStr(rRow(SP_STRECKE1)))) Then
                cCol.AddString("1. Messung nicht numerisch")
            Else
                iAnz += 1
            End If
        End If
        If rRow(SP_STRECKE2) <> "" Then
            If Not IsNumeric(PToK(CStr(rRow(SP_STRECKE2)))) Then
                cCol.AddString("2. Messung nicht numerisch")
            Else
                iAnz += 1
            End If
        End If

        If rRow(SP_STRECKE3) <> "" Then
            If Not IsNumeric(PToK(CStr(rRow(SP_STRECKE3)))) Then
                cCol.AddString("3. Messung nicht numerisch")
            Else
                iAnz += 1
            End If
        End If

        If rRow(SP_STRECKE4) <> "" Then
            If Not IsNumeric(PToK(CStr(rRow(SP_STRECKE4)))) Then
                cCol.AddString("4. Messung nicht numerisch")
            Else
                iAnz += 1
            End If
        End If

        If rRow(SP_STRECKE5) <> "" Then
            If Not IsNumeric(PToK(CStr(rRow(SP_STRECKE5)))) Then
                cCol.AddString("5. Messung nicht numerisch")
            Else
                iAnz += 1
            End If
        End If

        If rRow(SP_STRECKE6) <> "" Then
            If Not IsNumeric(PToK(CStr(rRow(SP_STRECKE6)))) Then
                cCol.AddString("6. Messung nicht numerisch")
            Else
                iAnz += 1
            End If
        End If


        ' iAnz counts only readings that passed, so a row whose only readings are non-numeric gets
        ' both their messages and this one.
        If iAnz = 0 Then
            cCol.AddString("Es muss mindestens eine Messung vorhanden sein")
        End If

        ' Temperature, target height and pressure are optional: empty cells pass, only filled
        ' non-numeric cells are reported.
        If rRow(SP_TEMP1) <> "" Then
            If Not IsNumeric(PToK(CStr(rRow(SP_TEMP1)))) Then
                cCol.AddString("Temperatur am Anfangspunkt nicht numerisch")
            End If
        End If

        If rRow(SP_TEMP2) <> "" Then
            If Not IsNumeric(PToK(CStr(rRow(SP_TEMP2)))) Then
                cCol.AddString("Temperatur am Endpunkt nicht numerisch")
            End If
        End If

        If rRow(SP_HOEHE) <> "" Then
            If Not IsNumeric(PToK(CStr(rRow(SP_HOEHE)))) Then
                cCol.AddString("Reflektorhöhe nicht numerisch")
            End If
        End If
        If rRow(SP_DRUCK1) <> "" Then
            If Not IsNumeric(PToK(CStr(rRow(SP_DRUCK1)))) Then
                cCol.AddString("Luftdruck am Anfangspunkt nicht numerisch")
            End If
        End If

        If rRow(SP_DRUCK2) <> "" Then
            If Not IsNumeric(PToK(CStr(rRow(SP_DRUCK2)))) Then
                cCol.AddString("Luftdruck am Endpunkt nicht numerisch")
            End If
        End If
        If cCol.Count = 0 Then
            cCol = Nothing
        End If
        Return cCol
    End Function


    ''' <summary>
    ''' Assigns the fields directly, bypassing the setters, so loading a row does not raise Changed.
    ''' Readings 1 to 3 are always read and 4 to 6 only up to anzMess; with anzMess 3, Mess4 to
    ''' Mess6 keep their previous values. Only the Stand read is wrapped in Try, leaving mStand
    ''' unchanged if it fails.
    ''' </summary>
    Public Sub ReadFromRow(ByVal rRow As DataRow, ByVal anzMess As Integer)
        Try
            mStand = CStr(rRow(SP_STAND))
        Catch

        End Try
        mZiel = CStr(rRow(SP_ZIEL))
        mMess1 = CStr(rRow(SP_STRECKE1))
        mMess2 = CStr(rRow(SP_STRECKE2))
        mMess3 = CStr(rRow(SP_STRECKE3))
        ' The nesting means anzMess 5 reads readings 4 and 5, and only anzMess 6 or more reads all
        ' six.
        If anzMess >= 4 Then
            mMess4 = CStr(rRow(SP_STRECKE4))
            If anzMess >= 5 Then
                mMess5 = CStr(rRow(SP_STRECKE5))
                If anzMess >= 6 Then
                    mMess6 = CStr(rRow(SP_STRECKE6))
                End If
            End If
        End If
        mTempA = CStr(rRow(SP_TEMP1))
        mTempE = CStr(rRow(SP_TEMP2))
        mDruckA = CStr(rRow(SP_DRUCK1))
        mDruckE = CStr(rRow(SP_DRUCK2))
    End Sub


    ''' <summary>
    ''' Mirrors ReadFromRow field by field with the same AnzMess rule and returns True at the first
    ''' difference; readings beyond AnzMess are not compared, and a failing Stand comparison counts
    ''' as unchanged.
    ''' </summary>
    Public Function IsChangedRow(ByVal rRow As DataRow, ByVal AnzMess As Integer) As Boolean
        ' schauen, ob sich der Datensatz geändert hat

        Try
            If mStand <> rRow(SP_STAND) Then
                Return True
            End If
        Catch

        End Try
        ' Late-bound comparison of the stored text with the cell value; the remaining fields are
        ' compared the same way.
        If mZiel.ToString <> rRow(SP_ZIEL) Then
            Return True
        End If
        If mMess1 <> rRow(SP_STRECKE1) Then
            Return True
        End If
        If mMess2 <> rRow(SP_STRECKE2) Then
            Return True
        End If
        If mMess3 <> rRow(SP_STRECKE3) Then
            Return True
        End If
        If AnzMess >= 4 Then
            If mMess4 <> rRow(SP_STRECKE4) Then
                Return True
            End If
            If AnzMess >= 5 Then
                If mMess5 <> rRow(SP_STRECKE5) Then
                    Return True
                End If
                If AnzMess >= 6 Then
                    If mMess6 <> rRow(SP_STRECKE6) Then
                        Return True
                    End If
                End If
            End If


        End If
        If mTempA <> rRow(SP_TEMP1) Then
            Return True
        End If
        If mTempE <> rRow(SP_TEMP2) Then
            Return True
        End If
        If mDruckA <> rRow(SP_DRUCK1) Then
            Return True
        End If
        If mDruckE <> rRow(SP_DRUCK2) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Truncates every text field to its MAXL_ limit without touching Changed; a reading
    ''' "1234.56789" (ten characters) becomes "1234.5678".
    ''' </summary>
    Public Sub CutWerte()
        ' schneidet die Werte auf die definierte Länge ab

        If mStand.Length > MAXL_STAND Then
            mStand = mStand.Substring(0, MAXL_STAND)
        End If
        If mZiel.Length > MAXL_ZIEL Then
            mZiel = mZiel.Substring(0, MAXL_ZIEL)
        End If
        If mTempA.Length > MAXL_TEMP Then
            mTempA = mTempA.Substring(0, MAXL_TEMP)
        End If
        If mDruckA.Length > MAXL_DRUCK Then
            mDruckA = mDruckA.Substring(0, MAXL_DRUCK)
        End If
        If mTempE.Length > MAXL_TEMP Then
            mTempE = mTempE.Substring(0, MAXL_TEMP)
        End If
        If mDruckE.Length > MAXL_DRUCK Then
            mDruckE = mDruckE.Substring(0, MAXL_DRUCK)
        End If
        If mMess1.Length > MAXL_MESS Then
            mMess1 = mMess1.Substring(0, MAXL_MESS)
        End If
        If mMess2.Length > MAXL_MESS Then
            mMess2 = mMess2.Substring(0, MAXL_MESS)
        End If
        If mMess3.Length > MAXL_MESS Then
            mMess3 = mMess3.Substring(0, MAXL_MESS)
        End If
        If mMess4.Length > MAXL_MESS Then
            mMess4 = mMess4.Substring(0, MAXL_MESS)
        End If
        If mMess5.Length > MAXL_MESS Then
            mMess5 = mMess5.Substring(0, MAXL_MESS)
        End If
        If mMess6.Length > MAXL_MESS Then
            mMess6 = mMess6.Substring(0, MAXL_MESS)
        End If

    End Sub

End Class
