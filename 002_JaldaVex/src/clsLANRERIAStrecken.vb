' Holds the measured segments of a line as an ArrayList and runs list-wide work on them: importing
' semicolon-separated observation lines, filling in missing weather readings, validating, applying
' meteorological, cyclic and horizontal reductions, and building sorted copies. An import runs
' ImportBeob, which calls AddBeob once per file line, then SetChanged and CheckData over the whole
' list. Each Berechne method calls a calculation routine per segment and writes the result onto
' that segment only when the return code is 0. For the other segments it gathers a message into a
' clsErrCol. Every method that returns a clsErrCol returns Nothing when there is nothing to
' report, so callers must test for Nothing first.
Imports System.IO

''' <summary>
''' List of clsLANRERIAStrecke. Items are cast on access, so any other item type makes these methods
''' throw.
''' </summary>
Public Class clsLANRERIAStrecken
    Inherits ArrayList

    Private mHinRueck As Boolean

    Public Property HinRueck() As Boolean

        Get
            HinRueck = Me.mHinRueck

        End Get

        Set(ByVal Value As Boolean)
            Me.mHinRueck = Value
        End Set

    End Property

    Public Function GetMinPunktNr() As Integer
        Dim ctr As Integer
        ' 10000 is the starting value, so an empty list, or one whose point numbers are all 10000
        ' or above, returns 10000.
        Dim min As Integer = 10000   'Unsinnswert
        Dim Strecke As clsLANRERIAStrecke
        For ctr = 0 To Me.Count - 1
            Strecke = Me(ctr)
            If Strecke.IntStand < min Then
                min = Strecke.IntStand
            End If
            If Strecke.IntZiel < min Then
                min = Strecke.IntZiel
            End If
        Next
        Return min
    End Function


    ''' <summary>
    ''' Marks every segment, not just some, so IsChanged afterwards reports exactly chg (False on an
    ''' empty list).
    ''' </summary>
    Public Sub SetChanged(ByVal chg As Boolean)
        Dim ctr As Integer
        Dim strecke As clsLANRERIAStrecke

        For ctr = 0 To Me.Count - 1
            strecke = Me(ctr)
            strecke.Changed = chg
        Next ctr

    End Sub

    Public Sub ChangeStandTo0()
        Dim ctr As Integer
        Dim strecke As clsLANRERIAStrecke

        For ctr = 0 To Me.Count - 1
            strecke = Me(ctr)
            ' VB string comparison treats Nothing as equal to "", so a Stand that was never set is
            ' also turned into "0".
            If strecke.Stand = "" Then strecke.Stand = "0"
        Next ctr

    End Sub

    ''' <summary>
    ''' Stops at the first changed segment; with no segments or none changed the function value
    ''' stays at its default False.
    ''' </summary>
    Public Function IsChanged() As Boolean
        Dim ctr As Integer
        Dim strecke As clsLANRERIAStrecke

        For ctr = 0 To Me.Count - 1
            strecke = Me(ctr)
            If strecke.Changed Then
                IsChanged = True
                Exit For
            End If
        Next ctr
    End Function

    Public Sub AktHorz()
        Dim ctr As Integer
        Dim strecke As clsLANRERIAStrecke
        For ctr = 0 To Me.Count - 1
            strecke = Me.Item(ctr)
            ' Copies the first corrected distance straight over StreckeHorz with no height
            ' reduction, replacing any result BerechneHorzon stored there.
            strecke.StreckeHorz = strecke.StreckeKorr1
        Next ctr
    End Sub

    ''' <summary>
    ''' Length in characters of the longest non-Nothing Mess1 string, for example 0 for an empty
    ''' list, 7 for "123.456". The GetMaxChar functions below do the same for their own field.
    ''' </summary>
    Public Function GetMaxCharMess1() As Integer
        Dim ctr As Integer
        Dim strecke As clsLANRERIAStrecke
        Dim len As Integer

        GetMaxCharMess1 = 0
        For ctr = 0 To Me.Count - 1
            strecke = Me(ctr)
            ' Nothing values are skipped rather than counted as length 0, which gives the same
            ' maximum but avoids calling Length on Nothing.
            If Not strecke.Mess1 Is Nothing Then
                len = strecke.Mess1.Length
                If len > GetMaxCharMess1 Then
                    GetMaxCharMess1 = len
                End If
            End If
        Next ctr
    End Function

    Public Function GetMaxCharMess2() As Integer
        Dim ctr As Integer
        Dim strecke As clsLANRERIAStrecke
        Dim len As Integer

        GetMaxCharMess2 = 0
        For ctr = 0 To Me.Count - 1
            strecke = Me(ctr)
            If Not strecke.Mess2 Is Nothing Then
                len = strecke.Mess2.Length
                If len > GetMaxCharMess2 Then
                    GetMaxCharMess2 = len
                End If
            End If
        Next ctr
    End Function

    Public Function GetMaxCharMess3() As Integer
        Dim ctr As Integer
        Dim strecke As clsLANRERIAStrecke
        Dim len As Integer

        GetMaxCharMess3 = 0
        For ctr = 0 To Me.Count - 1
            strecke = Me(ctr)
            If Not strecke.Mess3 Is Nothing Then
                len = strecke.Mess3.Length
                If len > GetMaxCharMess3 Then
                    GetMaxCharMess3 = len
                End If
            End If
        Next ctr
    End Function

    Public Function GetMaxCharMess4() As Integer
        Dim ctr As Integer
        Dim strecke As clsLANRERIAStrecke
        Dim len As Integer

        GetMaxCharMess4 = 0
        For ctr = 0 To Me.Count - 1
            strecke = Me(ctr)
            If Not strecke.Mess4 Is Nothing Then
                len = strecke.Mess4.Length
                If len > GetMaxCharMess4 Then
                    GetMaxCharMess4 = len
                End If
            End If
        Next ctr
    End Function

    Public Function GetMaxCharMess5() As Integer
        Dim ctr As Integer
        Dim strecke As clsLANRERIAStrecke
        Dim len As Integer

        GetMaxCharMess5 = 0
        For ctr = 0 To Me.Count - 1
            strecke = Me(ctr)
            If Not strecke.Mess5 Is Nothing Then
                len = strecke.Mess5.Length
                If len > GetMaxCharMess5 Then
                    GetMaxCharMess5 = len
                End If
            End If
        Next ctr
    End Function

    Public Function GetMaxCharMess6() As Integer
        Dim ctr As Integer
        Dim strecke As clsLANRERIAStrecke
        Dim len As Integer

        GetMaxCharMess6 = 0
        For ctr = 0 To Me.Count - 1
            strecke = Me(ctr)
            If Not strecke.Mess6 Is Nothing Then
                len = strecke.Mess6.Length
                If len > GetMaxCharMess6 Then
                    GetMaxCharMess6 = len
                End If
            End If
        Next ctr
    End Function

    Public Function GetMaxCharTempA() As Integer
        Dim ctr As Integer
        Dim strecke As clsLANRERIAStrecke
        Dim len As Integer

        GetMaxCharTempA = 0
        For ctr = 0 To Me.Count - 1
            strecke = Me(ctr)
            If Not strecke.TempA Is Nothing Then
                len = strecke.TempA.Length
                If len > GetMaxCharTempA Then
                    GetMaxCharTempA = len
                End If
            End If
        Next ctr
    End Function

    Public Function GetMaxCharTempE() As Integer
        Dim ctr As Integer
        Dim strecke As clsLANRERIAStrecke
        Dim len As Integer

        GetMaxCharTempE = 0
        For ctr = 0 To Me.Count - 1
            strecke = Me(ctr)
            If Not strecke.TempE Is Nothing Then
                len = strecke.TempE.Length
                If len > GetMaxCharTempE Then
                    GetMaxCharTempE = len
                End If
            End If
        Next ctr
    End Function

    Public Function GetMaxCharDruckA() As Integer
        Dim ctr As Integer
        Dim strecke As clsLANRERIAStrecke
        Dim len As Integer

        GetMaxCharDruckA = 0
        For ctr = 0 To Me.Count - 1
            strecke = Me(ctr)
            If Not strecke.DruckA Is Nothing Then
                len = strecke.DruckA.Length
                If len > GetMaxCharDruckA Then
                    GetMaxCharDruckA = len
                End If
            End If
        Next ctr
    End Function

    Public Function GetMaxCharDruckE() As Integer
        Dim ctr As Integer
        Dim strecke As clsLANRERIAStrecke
        Dim len As Integer

        GetMaxCharDruckE = 0
        For ctr = 0 To Me.Count - 1
            strecke = Me(ctr)
            If Not strecke.DruckE Is Nothing Then
                len = strecke.DruckE.Length
                If len > GetMaxCharDruckE Then
                    GetMaxCharDruckE = len
                End If
            End If
        Next ctr
    End Function

    Public Function MinMessMittel() As Double
        Dim ctr As Integer
        Dim curVal As Double
        Dim cStreck As clsLANRERIAStrecke

        ' The first segment seeds the minimum, so this needs at least one segment: on an empty
        ' list Me(0) throws.
        cStreck = Me(0)
        MinMessMittel = cStreck.MessMittel
        For ctr = 1 To Me.Count - 1
            cStreck = Me(ctr)
            curVal = cStreck.MessMittel
            If curVal < MinMessMittel Then MinMessMittel = curVal
        Next ctr
    End Function

    Public Function MaxMessMittel() As Double
        Dim ctr As Integer
        Dim curVal As Double
        Dim cStreck As clsLANRERIAStrecke

        ' The function value starts at 0 and only rises, so an empty list returns 0.
        For ctr = 0 To Me.Count - 1
            cStreck = Me(ctr)
            curVal = cStreck.MessMittel
            If curVal > MaxMessMittel Then MaxMessMittel = curVal
        Next ctr
    End Function


    ''' <summary>
    ''' Runs two passes. The first gathers every segment whose GetAnzRealMess is 0 into one
    ''' sub-collection. The second adds each segment's own Checkdata result. Both land under one
    ''' parent collection.
    ''' </summary>
    Public Function CheckData() As clsErrCol
        Dim ctr As Integer
        Dim Strecke As clsLANRERIAStrecke
        Dim ColStrecke As clsErrCol
        Dim ctrRM As Integer
        Dim colErr As New clsErrCol
        Dim ColErrRM As New clsErrCol

        For ctr = 0 To Me.Count - 1
            Strecke = Me(ctr)
            ctrRM = Strecke.GetAnzRealMess()
            If ctrRM = 0 Then
                ColErrRM.AddString("Strecke " & Strecke.Stand & "-" & Strecke.Ziel & " weist keine gültige Messung auf")
            End If
        Next ctr
        If ColErrRM.Count > 0 Then
            ' The count goes into the group title, for example three unusable segments give "3
            ' Strecken weisen keine brauchbare Messung auf".
            ColErrRM.Name = ColErrRM.Count.ToString & " Strecken weisen keine brauchbare Messung auf"
            colErr.Add(ColErrRM)
        Else
            ColErrRM = Nothing
        End If


        For ctr = 0 To Me.Count - 1
            Strecke = Me(ctr)
            ColStrecke = Strecke.Checkdata()
            If Not ColStrecke Is Nothing Then
                ' Positions are shown 1-based, so the first item is reported as "1.Strecke".
                ColStrecke.Name = "Fehler in " & (ctr + 1).ToString & ".Strecke (" & Strecke.Stand & "-" & Strecke.Ziel & ")"
                colErr.Add(ColStrecke)
            End If
        Next ctr
        If colErr.Count = 0 Then
            colErr = Nothing
        Else
            colErr.Name = "Fehler bei den Messungsdaten"
        End If
        CheckData = colErr
    End Function


    ''' <summary>
    ''' Linear search that returns the first segment matching both numbers in this exact direction:
    ''' 2→5 does not match a request for 5→2. Returns Nothing when no segment matches.
    ''' </summary>
    Public Function GetByStandZiel(ByVal StandNr As Integer, ByVal ZielNr As Integer) As clsLANRERIAStrecke
        Dim i1 As Integer
        Dim eStrecke As clsLANRERIAStrecke
        For i1 = 0 To Me.Count - 1
            eStrecke = CType(Me(i1), clsLANRERIAStrecke)
            If eStrecke.IntStand = StandNr And eStrecke.IntZiel = ZielNr Then
                Return eStrecke
            End If
        Next i1
        Return Nothing
    End Function

    Public Function BerechneMet(ByVal No As Double, ByVal Lambda As Double) As clsErrCol
        Dim eStreckn As clsLANRERIAStrecke
        Dim TempAbs As Double   'Absolute Temperatur
        Dim TempEinzel As Double
        Dim DruckAbs As Double
        Dim DruckEinzel As Double

        Dim met As Double    'Meteorologischer Einfluss
        Dim i1 As Integer
        Dim RetCode As Integer

        Dim colErr As New clsErrCol

        For i1 = 0 To Me.Count - 1
            eStreckn = CType(Me(i1), clsLANRERIAStrecke)
            ' Readings are stored as strings and converted with PToK before the calculation.
            TempAbs = PToK(eStreckn.TempA)
            TempEinzel = PToK(eStreckn.TempE)
            DruckAbs = PToK(eStreckn.DruckA)
            DruckEinzel = PToK(eStreckn.DruckE)
            ' Assigning Nothing to a Double sets it to 0, so met starts each segment from 0.
            met = Nothing
            KalMet(eStreckn.SRoh, No, Lambda, TempAbs, DruckAbs, TempEinzel, DruckEinzel, met, RetCode)
            ' Only a zero return code writes DMet; a failing segment keeps whatever DMet it had,
            ' and the loop carries on with the next segment.
            If RetCode = 0 Then
                eStreckn.DMet = met
            Else
                If RetCode = 5 Then
                    colErr.AddString("Strecke " & eStreckn.Stand & "-" & eStreckn.Ziel & " Brechungsindex < 200")
                ElseIf RetCode = 6 Then
                    colErr.AddString("Strecke " & eStreckn.Stand & "-" & eStreckn.Ziel & " effektive Wellenlänge kleiner 0.00001")
                Else
                    colErr.AddString("Strecke " & eStreckn.Stand & "-" & eStreckn.Ziel & " unbekannter Fehler")
                End If
            End If
        Next i1
        If colErr.Count = 0 Then
            colErr = Nothing
        Else
            colErr.Name = "Fehler bei der Berechnung der Korrektionen um die meteorologischen Einflüsse"
        End If
        BerechneMet = colErr
    End Function

    Public Function BerechneDZykl(ByVal fmas As Double, ByVal K11 As Double, _
               ByVal K12 As Double, ByVal K21 As Double, ByVal K22 As Double) As clsErrCol
        Dim eStreck As clsLANRERIAStrecke
        Dim DZykl As Double    'Zyklischer Fehleranteil 
        Dim i1 As Integer
        Dim RetCode As Integer
        Dim colErr As New clsErrCol
        Dim K(3) As Double

        ' The four constants arrive divided by 1000 before use. Only K(0) is passed to KalZykl.
        K(0) = K11 / 1000
        K(1) = K12 / 1000
        K(2) = K21 / 1000
        K(3) = K22 / 1000

        For i1 = 0 To Me.Count - 1
            eStreck = CType(Me(i1), clsLANRERIAStrecke)
            KalZykl(eStreck.SRoh, fmas, K(0), DZykl, RetCode)
            ' Like BerechneMet, only a zero return code stores the result. Return code 4 and every
            ' other non-zero code each produce one message, and processing continues.
            If RetCode = 0 Then
                eStreck.DZykl = DZykl
            Else
                If RetCode = 4 Then
                    colErr.AddString("Strecke " & eStreck.Stand & "-" & eStreck.Ziel & " Feinmasstab kleiner 0.1 m")
                Else
                    colErr.AddString("Strecke " & eStreck.Stand & "-" & eStreck.Ziel & " unbekannter Fehler")
                End If
            End If
        Next i1
        If colErr.Count = 0 Then
            colErr = Nothing
        Else
            colErr.Name = "Fehler bei der Berechnung der Korrektionen um den zyklischen Phasenfehler"
        End If
        BerechneDZykl = colErr
    End Function

    Public Function BerechneHorzon(ByRef rLinie As clsLANRERIALinie, ByVal DHoeheInstr As String, _
               ByVal DHoeheRef As String, ByVal DHoehen3 As clsERICHDHoehen) As clsErrCol
        Dim eDHoeheStand As clsERICHDHoehe
        Dim eDHoeheZiel As clsERICHDHoehe
        Dim Stand As Double    'Standpunktshöhe 
        Dim Ziel As Double    'Zielpunktshöhe
        Dim eStrecke As clsLANRERIAStrecke
        Dim i1 As Integer
        Dim RetCode As Integer
        Dim colErr As New clsErrCol
        Dim Ergebnis As Double    'Höhenunterschied auf Bezugsniveau 
        Dim ex As System.Exception

        For i1 = 0 To Me.Count - 1
            eStrecke = CType(Me(i1), clsLANRERIAStrecke)
            ' DHoehen3 is indexed by point number minus one, so point numbers are 1-based and
            ' every point used must have an entry. These lookups and the PToK conversions sit
            ' outside the Try, so an exception here is not collected.
            eDHoeheStand = DHoehen3(eStrecke.IntStand - 1)
            eDHoeheZiel = DHoehen3(eStrecke.IntZiel - 1)
            Stand = PToK(eDHoeheStand.Wert)
            Ziel = PToK(eDHoeheZiel.Wert)
            Try
                KalHori(eStrecke.StreckeKorr1, rLinie.GetPfeilerhoehe(eStrecke.IntStand), Stand _
                        , PToK(DHoeheInstr), rLinie.GetPfeilerhoehe(eStrecke.IntZiel), Ziel, PToK(DHoeheRef), Ergebnis, RetCode)
            Catch ex
                colErr.AddString(ex.Message)
                Exit For
            End Try

            If RetCode = 0 Then
                eStrecke.StreckeHorz = Ergebnis
            Else
                If RetCode = 7 Then
                    colErr.AddString("Strecke " & eStrecke.Stand & "-" & eStrecke.Ziel & " Höhenunterschied größer Schrägstrecke")
                Else
                    colErr.AddString("Strecke " & eStrecke.Stand & "-" & eStrecke.Ziel & " unbekannter Fehler")
                End If
            End If
        Next i1
        If colErr.Count = 0 Then
            colErr = Nothing
        Else
            colErr.Name = "Fehler bei der Horizontierung der Strecken"
        End If
        BerechneHorzon = colErr
    End Function


    ''' <summary>
    ''' Returns every point number used as Stand or Ziel, once each, in ascending numeric order
    ''' because the keys are Integers.
    ''' </summary>
    Public Function GetPfeilerUsed() As SortedList
        Dim ctr As Integer
        Dim eStrecke As clsLANRERIAStrecke
        GetPfeilerUsed = New SortedList
        For ctr = 0 To Me.Count - 1
            eStrecke = Me(ctr)
            Try
                ' SortedList.Add throws on a duplicate key; the empty Catch swallows it, which is
                ' how repeated point numbers are dropped.
                GetPfeilerUsed.Add(eStrecke.IntStand, eStrecke.IntStand)
            Catch
            End Try
            Try
                GetPfeilerUsed.Add(eStrecke.IntZiel, eStrecke.IntZiel)
            Catch
            End Try
        Next ctr
    End Function

    ''' <summary>
    ''' Fills each blank temperature or pressure with the last non-blank one seen, reading A before
    ''' E within a segment and segments in list order. For example, if segment 1 has TempA "12" and
    ''' TempE "", and segment 2 has TempA "", then both blanks become "12". Needs at least one
    ''' segment, because Me(0) is read first.
    ''' </summary>
    Public Sub TransMet()
        Dim lastDruck As String
        Dim lastTemp As String
        Dim eStreck As clsLANRERIAStrecke
        Dim ctr As Integer

        eStreck = Me(0)
        ' Seeding from the first segment means leading blanks stay blank when that segment's own A
        ' value is blank.
        lastTemp = eStreck.TempA
        lastDruck = eStreck.DruckA

        For ctr = 0 To Me.Count - 1
            eStreck = Me(ctr)
            'Temperatur
            If eStreck.TempA = "" Then
                eStreck.TempA = lastTemp
            Else
                lastTemp = eStreck.TempA
            End If
            If eStreck.TempE = "" Then
                eStreck.TempE = lastTemp
            Else
                lastTemp = eStreck.TempE
            End If

            'Luftdruck
            If eStreck.DruckA = "" Then
                eStreck.DruckA = lastDruck
            Else
                lastDruck = eStreck.DruckA
            End If
            If eStreck.DruckE = "" Then
                eStreck.DruckE = lastDruck
            Else
                lastDruck = eStreck.DruckE
            End If
        Next ctr


    End Sub

    Public Sub CutWerte()
        Dim eStrecke As clsLANRERIAStrecke
        Dim ctr As Integer

        For ctr = 0 To Me.Count - 1
            eStrecke = Me(ctr)
            eStrecke.CutWerte()
        Next ctr
    End Sub

    ''' <summary>
    ''' Returns a new list, with the same segment objects, ordered by string comparison of keys
    ''' built from the Stand number, Ziel number and original position. The source list is not
    ''' reordered.
    ''' </summary>
    Public Function GetSortedList() As clsLANRERIAStrecken
        Dim eStrecken As New clsLANRERIAStrecken
        Dim SrtLi As New SortedList
        Dim eStrecke As clsLANRERIAStrecke
        Dim key As String
        Dim ctr As Integer

        For ctr = 0 To Me.Count - 1
            eStrecke = Me(ctr)
            ' Appending the original index makes every key distinct, so duplicate Stand/Ziel pairs
            ' cannot make SortedList.Add throw, and they keep their input order.
            key = Format2(eStrecke.IntStand, "00") & Format2(eStrecke.IntZiel, "00") & Format2(ctr, "000")
            SrtLi.Add(key, eStrecke)
        Next ctr

        For ctr = 0 To SrtLi.Count - 1
            eStrecke = SrtLi.GetByIndex(ctr)
            eStrecken.Add(eStrecke)
        Next ctr
        SrtLi = Nothing
        GetSortedList = eStrecken
    End Function

    ''' <summary>
    ''' Groups both directions of the same pair together: the smaller point number always goes first
    ''' in the key, and the suffix marks whether the segment runs forward "H" or reversed "R". "H"
    ''' sorts before "R", so 3→7 is placed just ahead of 7→3.
    ''' </summary>
    Public Function GetSortedListHR() As clsLANRERIAStrecken
        Dim eStrecken As New clsLANRERIAStrecken
        Dim SrtLi As New SortedList
        Dim eStrecke As clsLANRERIAStrecke
        Dim key As String
        Dim ctr As Integer

        For ctr = 0 To Me.Count - 1
            eStrecke = Me(ctr)
            If eStrecke.IntZiel < eStrecke.IntStand Then
                key = Format2(eStrecke.IntZiel, "00") & Format2(eStrecke.IntStand, "00") & "R"
            Else
                key = Format2(eStrecke.IntStand, "00") & Format2(eStrecke.IntZiel, "00") & "H"
            End If

            ' The key carries no index, so two segments with the same pair in the same direction
            ' give equal keys and SortedList.Add throws ArgumentException.
            SrtLi.Add(key, eStrecke)
        Next ctr

        For ctr = 0 To SrtLi.Count - 1
            eStrecke = SrtLi.GetByIndex(ctr)
            eStrecken.Add(eStrecke)
        Next ctr
        SrtLi = Nothing
        GetSortedListHR = eStrecken
    End Function


    ''' <summary>
    ''' Plain mean of each segment's TempMittel; ctr1 always ends equal to Count. For example, 10.0
    ''' and 14.0 give 12.0, and an empty list gives 0.
    ''' </summary>
    Public Function GetMittelTemp() As Double
        Dim eStrecke As clsLANRERIAStrecke
        Dim temp As Double
        Dim ctr1 As Integer
        Dim ctr2 As Integer
        GetMittelTemp = 0
        ctr1 = 0
        For ctr2 = 0 To Me.Count - 1
            eStrecke = Me(ctr2)
            temp = eStrecke.TempMittel
            GetMittelTemp = GetMittelTemp + temp
            ctr1 = ctr1 + 1
        Next ctr2
        If ctr1 > 0 Then
            GetMittelTemp = GetMittelTemp / ctr1
        Else
            GetMittelTemp = 0
        End If
    End Function

    ''' <summary>
    ''' Appends the file's segments to whatever the list already holds. Each line's errors are
    ''' collected and reading continues, so one bad line does not stop the import.
    ''' </summary>
    Public Function ImportBeob(ByVal FileBeob As String) As clsErrCol
        Dim colErr As New clsErrCol
        Dim lineCtr As Integer
        Dim FileNr As Integer
        Dim LineRead As String
        Dim ColErrStrecke As clsErrCol
        Dim strArt As String

        ' A missing file is reported as a single message, and the list is left unchanged.
        If Not File.Exists(FileBeob) Then
            colErr.AddString("Datei nicht gefunden")
        Else
            FileNr = FreeFile()

            FileOpen(FileNr, FileBeob, OpenMode.Input, OpenAccess.Read)
            lineCtr = 0
            While EOF(FileNr) = False
                lineCtr = lineCtr + 1
                LineRead = LineInput(FileNr)
                ColErrStrecke = AddBeob(LineRead)
                If Not ColErrStrecke Is Nothing Then
                    ' ERRCOL_ERROR makes a line's group a "Fehler", and any other code a
                    ' "Warnung". The same rule names the outer collection below.
                    If ColErrStrecke.ErrCode = clsErrCol.ERRCOL_ERROR Then
                        strArt = "Fehler"
                    Else
                        strArt = "Warnung"
                    End If

                    ColErrStrecke.Name = strArt & " in Zeile " & CStr(lineCtr)
                    colErr.Add(ColErrStrecke)
                End If
            End While
            ' Marks every segment changed, including ones that were present before the import,
            ' then validates the whole list, not only the new lines.
            SetChanged(True)
            ColErrStrecke = CheckData()
            If Not ColErrStrecke Is Nothing Then
                colErr.Add(ColErrStrecke)
            End If
        End If

        FileClose(FileNr)
        If colErr.Count > 0 Then
            If colErr.ErrCode = clsErrCol.ERRCOL_ERROR Then
                strArt = "Fehler"
            Else
                strArt = "Warnung"
            End If
            colErr.Name = strArt & " beim Lesen der Importdatei " & FileBeob
        Else
            colErr = Nothing
        End If
        ImportBeob = colErr
    End Function
    ''' <summary>
    ''' Parses one observation line of ';'-separated fields in this order: Stand, Ziel, Mess1–Mess6,
    ''' TempA, TempE, DruckA, DruckE. For example, "1;2;123.456" gives Stand "1", Ziel "2", Mess1
    ''' "123.456", with the rest unset.
    ''' </summary>
    Public Function AddBeob(ByVal strBeob As String) As clsErrCol
        Dim TokColl As ArrayList
        Dim colErr As clsErrCol = Nothing
        Dim eStrecke As clsLANRERIAStrecke

        Try
            TokColl = TokensToArrayList2(strBeob, ";")
            ' Fewer than three fields means no segment is created or added.
            If Not TokColl.Count >= 3 Then
                colErr = New clsErrCol
                colErr.AddString("Nicht genügend Elemente vorhanden")
                ' Exit Try jumps past the rest of the Try, so Me.Add is skipped and the error
                ' collection is returned.
                Exit Try
            End If
            eStrecke = New clsLANRERIAStrecke

            eStrecke.Stand = CStr(TokColl(0))
            eStrecke.Ziel = CStr(TokColl(1))
            eStrecke.Mess1 = CStr(TokColl(2))

            ' Fields after the third are optional. Reading past the end of an ArrayList throws,
            ' and the empty Catch stops filling there. A line with five fields sets Mess2 and
            ' Mess3 only, and the segment is still added.
            Try
                eStrecke.Mess2 = CStr(TokColl(3))
                eStrecke.Mess3 = CStr(TokColl(4))
                eStrecke.Mess4 = CStr(TokColl(5))
                eStrecke.Mess5 = CStr(TokColl(6))
                eStrecke.Mess6 = CStr(TokColl(7))
                eStrecke.TempA = CStr(TokColl(8))
                eStrecke.TempE = CStr(TokColl(9))
                eStrecke.DruckA = CStr(TokColl(10))
                eStrecke.DruckE = CStr(TokColl(11))
            Catch
            End Try
            Me.Add(eStrecke)


        Catch ex As Exception
            colErr = New clsErrCol
            colErr.AddString(ex.Message)
        End Try


        AddBeob = colErr
    End Function


End Class
