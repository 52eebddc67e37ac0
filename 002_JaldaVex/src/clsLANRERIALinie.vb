' Models one calibration line, either a baseline of pillars or a measuring rail, and answers
' distance and height queries for it. Distances and heights are kept as text lists, filled by
' AddStrecken/AddHoehen or the single-value adders, and are converted through PToK to Double only
' when a query reads them. A Key of MINKEYSCHIENE or more marks a rail: for a rail GetSollStrecke
' returns Nothing, and the mark spacing comes from BerechneAbstandMarken. GetCloneByTemp copies
' the line and rescales only the copy's distances for a measuring temperature, so the original
' stays unchanged.
Option Strict Off
Option Explicit On
Public Class clsLANRERIALinie

    ''' <summary>
    ''' Keys below this value are baselines and keys from it upward are rails. The loader in
    ''' clsLANRERIALinien uses the same split to decide whether to read heights or to generate zero
    ''' heights.
    ''' </summary>
    Public Const MINKEYSCHIENE As Integer = 50

    Private mName As String
    Private mKey As Integer
    ''' <summary>
    ''' Heights and distances are stored as the original text tokens, one per entry, and are parsed
    ''' again on every read.
    ''' </summary>
    Private mHoehen As ArrayList
    Private mStrecken As ArrayList
    Private mAbstandMarken As Double
    Private mKPun As ArrayList
    ''' <summary>
    ''' Expansion factor per degree. With the default 0, ChgSollstreckenByTemp adds a zero delta to
    ''' every distance.
    ''' </summary>
    Private mKoeffAusdehnung As Double = 0#
    ''' <summary>
    ''' Temperature the distances refer to. ChgSollstreckenByTemp scales relative to 20 and records
    ''' the measuring temperature here.
    ''' </summary>
    Private mTemp As Double = 20.0#

    Sub New()
        mHoehen = New ArrayList
        mStrecken = New ArrayList
        mKPun = New ArrayList
    End Sub

    Public ReadOnly Property Temperatur() As Double
        Get
            Return mTemp
        End Get
    End Property
    Public ReadOnly Property Laenge() As String
        Get
            ' Last distance entry as stored text. An empty list throws
            ' ArgumentOutOfRangeException, because index -1 is read.
            Return CStr(mStrecken.Item(mStrecken.Count - 1))
        End Get
    End Property
    Public Property AbstandMarken() As Double
        Get
            Return mAbstandMarken
        End Get
        Set(ByVal Value As Double)
            mAbstandMarken = Value
        End Set
    End Property
    Public Property KoeffAusdehnung() As Double
        Get
            Return mKoeffAusdehnung
        End Get
        Set(ByVal Value As Double)
            mKoeffAusdehnung = Value
        End Set
    End Property

    ''' <summary>
    ''' Among the built-in lines, keys 1 to 9 and the test key 40 are baselines, and keys 50 to 53
    ''' are rails.
    ''' </summary>
    Public ReadOnly Property IsSchiene() As Boolean
        Get
            If mKey < MINKEYSCHIENE Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property Hoehen() As ArrayList
        Get
            Return mHoehen
        End Get
    End Property
    Public ReadOnly Property Strecken() As ArrayList
        Get
            Return mStrecken
        End Get
    End Property
    Public ReadOnly Property KPun() As ArrayList
        Get
            Return mKPun
        End Get
    End Property
    Public Property Key() As Integer
        Get
            Return mKey
        End Get
        Set(ByVal Value As Integer)
            mKey = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return mName
        End Get
        Set(ByVal Value As String)
            mName = Value
        End Set
    End Property

    Public ReadOnly Property AnzahlPunkte() As Integer
        Get
            Return mHoehen.Count
        End Get
    End Property

    Public Sub AddHoehe(ByVal Hoehe As String)
        mHoehen.Add(Hoehe)
    End Sub

    Public Sub AddStrecke(ByVal Strecke As String)
        mStrecken.Add(Strecke)
    End Sub

    ''' <summary>
    ''' Splits the text at spaces and appends each token that is numeric after PToK, unchanged as
    ''' text. Every other token is reported by its 1-based position, so one bad token does not stop
    ''' the rest. Rejected tokens are skipped, so later entries move up one index.
    ''' </summary>
    Public Function AddStrecken(ByVal Strecken As String) As clsErrCol
        Dim myArr As ArrayList
        Dim i As Integer
        Dim myStr As String
        Dim errC As clsErrCol

        errC = New clsErrCol

        myArr = TokensToArrayList2(Strecken, " ")
        For i = 0 To myArr.Count - 1
            myStr = CStr(myArr.Item(i))
            If IsNumeric(PToK(myStr)) Then
                mStrecken.Add(myStr)
            Else
                errC.AddString("Wert der " & CStr(i + 1) & ".Strecke nicht numerisch: " & myStr)
            End If
        Next i
        ' The loader tests the result against Nothing, so no errors means Nothing rather than an
        ' empty collection.
        If errC.Count = 0 Then
            errC = Nothing
        Else
            errC.Name = "Fehler beim Lesen der Strecken"
        End If
        AddStrecken = errC
    End Function

    ''' <summary>
    ''' Same rules as AddStrecken, applied to heights.
    ''' </summary>
    Public Function AddHoehen(ByVal Hoehen As String) As clsErrCol
        Dim myArr As ArrayList
        Dim i As Integer
        Dim myStr As String
        Dim errC As clsErrCol

        errC = New clsErrCol

        myArr = TokensToArrayList2(Hoehen, " ")
        For i = 0 To myArr.Count - 1
            myStr = CStr(myArr.Item(i))
            If IsNumeric(PToK(myStr)) Then
                mHoehen.Add(myStr)
            Else
                errC.AddString("Wert der " & CStr(i + 1) & ".Höhe nicht numerisch: " & myStr)
            End If
        Next i
        If errC.Count = 0 Then
            errC = Nothing
        Else
            errC.Name = "Fehler beim Lesen der Höhen"
        End If
        AddHoehen = errC
    End Function

    ''' <summary>
    ''' The sum of neighbour differences telescopes to last minus first, so the result is (last -
    ''' first) / (count - 1). For the 10 m rail this is 9.0004 / 9 = 1.000044. With a single entry
    ''' the division is 0 / 0 and gives NaN; with no entries it gives zero.
    ''' </summary>
    Public Sub BerechneAbstandMarken() ' Als Mittelwert
        Dim mySum As Double
        Dim i As Integer
        Dim myStr1 As String
        Dim myStr2 As String
        Dim myVal1 As Double
        Dim myVal2 As Double
        Dim myVal3 As Double


        For i = 0 To mStrecken.Count - 2
            myStr1 = CStr(mStrecken.Item(i))
            myStr2 = CStr(mStrecken.Item(i + 1))
            myVal1 = CDbl(PToK(myStr1))
            myVal2 = CDbl(PToK(myStr2))
            myVal3 = myVal2 - myVal1
            mySum += myVal3
        Next i
        mAbstandMarken = mySum / (mStrecken.Count - 1)
    End Sub

    ''' <summary>
    ''' Nr is 1-based. Returns the height as a Double, or Nothing if Nr is out of range or the text
    ''' does not convert.
    ''' </summary>
    Public Function GetPfeilerhoehe(ByVal Nr As Integer) As Object
        Dim myStr As String
        Dim myVal As Double

        GetPfeilerhoehe = Nothing
        Try
            myStr = CStr(mHoehen.Item(Nr - 1))
            myVal = CDbl(PToK(myStr))
            GetPfeilerhoehe = myVal
        Catch e As Exception

        End Try

    End Function

    ''' <summary>
    ''' Returns distance entry PfeilerNr - 1 as a Double, or Nothing when the index is out of range
    ''' or conversion fails.
    ''' </summary>
    Public Function GetSollStreckeToFirst(ByVal PfeilerNr As Integer) As Object
        Dim myStr As String
        Dim myVal As Double

        GetSollStreckeToFirst = Nothing
        Try

            myStr = CStr(Strecken.Item(PfeilerNr - 1))
            myVal = CDbl(PToK(myStr))
            GetSollStreckeToFirst = myVal
        Catch e As Exception

        End Try
    End Function

    ''' <summary>
    ''' The order of station and target does not matter, because the smaller number is made the
    ''' station. Returns Nothing for rails, for a negative station and when an index is out of
    ''' range; otherwise it returns a Double.
    ''' </summary>
    Public Function GetSollStrecke(ByVal NrStand As Integer, ByVal NrZiel As Integer) As Object
        Dim myStrecke As Double
        Dim strZiel As String
        Dim strStand As String
        Dim i As Integer

        GetSollStrecke = Nothing
        If NrZiel < NrStand Then
            i = NrZiel
            NrZiel = NrStand
            NrStand = i
        End If
        Try
            If Not IsSchiene Then
                If NrStand >= 0 Then 'so durch Änderung 10.10.2013: Neu mit Möglichkeit, Nullstand mit Ziel = 1, also 1.Pfeiler
                    ' mStrecken(n - 2) is the distance from pillar 1 to pillar n, so two stations
                    ' beyond pillar 1 give a difference. For example, stations 3 and 5 with
                    ' 35.3022 60.0861 141.2046 193.2701 give 193.2701 - 60.0861 = 133.1840.
                    ' Station 0 stands at pillar 1, so station 0 and target 1 give 0.
                    If NrStand > 1 And NrZiel > 2 Then
                        strZiel = CStr(mStrecken.Item(NrZiel - 2))
                        strStand = CStr(mStrecken.Item(NrStand - 2))
                        myStrecke = CDbl(PToK(strZiel)) - CDbl(PToK(strStand))
                    ElseIf NrZiel > 1 Then
                        myStrecke = CDbl(PToK(CStr(mStrecken.Item(NrZiel - 2))))
                    End If
                    GetSollStrecke = myStrecke
                End If
            End If
        Catch e As Exception
        End Try
    End Function

    ''' <summary>
    ''' Maximum over all distance entries, starting from 0, so an empty list or a list of only
    ''' negative values returns 0.
    ''' </summary>
    Public Function GetLongestStrecke() As Double ' nicht angepasst aus Ziel-Stand

        Dim myLongest As Double
        Dim mySingle As Double
        Dim i As Integer

        For i = 0 To mStrecken.Count - 1
            mySingle = CDbl(PToK(CStr(mStrecken.Item(i))))
            If mySingle > myLongest Then
                myLongest = mySingle
            End If
        Next i

        GetLongestStrecke = myLongest

    End Function

    ''' <summary>
    ''' Copies name, key, spacing, coefficient and both text lists into the new object's own lists,
    ''' so later edits to the copy's lists leave this line alone. KPun and the temperature are not
    ''' copied, so the copy starts at 20 degrees.
    ''' </summary>
    Private Function GetClone() As clsLANRERIALinie
        Dim rLinieNew As clsLANRERIALinie
        Dim i As Integer

        rLinieNew = New clsLANRERIALinie
        rLinieNew.Name = mName
        rLinieNew.Key = mKey
        rLinieNew.AbstandMarken = mAbstandMarken
        rLinieNew.KoeffAusdehnung = mKoeffAusdehnung
        For i = 0 To mStrecken.Count - 1
            rLinieNew.Strecken.Add(mStrecken.Item(i))
        Next i
        For i = 0 To mHoehen.Count - 1
            rLinieNew.Hoehen.Add(mHoehen.Item(i))
        Next i
        GetClone = rLinieNew
    End Function
    ''' <summary>
    ''' Sets each distance L to L * (1 + k * (T - 20)) and writes it back as text through Format2
    ''' with the pattern #0.0000. Example on the 25 m rail, with k = 0.0000115 and T = 30: 23.5183 +
    ''' 23.5183 * 0.000115 = 23.5210046, which is stored as 23.5210. AbstandMarken and the heights
    ''' are left as they were.
    ''' </summary>
    Private Sub ChgSollstreckenByTemp(ByVal MessTemp As Double)
        Dim i As Integer
        Dim myStr As String
        Dim myVal As Double
        Dim myDeltaVal As Double

        mTemp = MessTemp
        For i = 0 To mStrecken.Count - 1
            myStr = CStr(Me.mStrecken.Item(i))
            myVal = CDbl(PToK(myStr))
            myDeltaVal = myVal * mKoeffAusdehnung * (MessTemp - 20.0#)
            myVal += myDeltaVal
            myStr = Format2(myVal, "#0.0000")
            mStrecken.Item(i) = myStr
        Next
    End Sub

    ''' <summary>
    ''' Clones first and rescales only the clone, so this object's distances stay at their 20 degree
    ''' state for the next call. Calling the Private ChgSollstreckenByTemp on another instance is
    ''' allowed, because access in VB is per class.
    ''' </summary>
    Public Function GetCloneByTemp(ByVal TempMess As Double) As clsLANRERIALinie
        Dim myNewLinie As clsLANRERIALinie
        myNewLinie = GetClone()
        myNewLinie.ChgSollstreckenByTemp(TempMess)

        GetCloneByTemp = myNewLinie
    End Function

End Class
