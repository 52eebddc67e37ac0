''' <summary>
''' Keeps the set of calibration lines in a SortedList keyed by each line's integer Key, so
''' iteration runs in key order with baselines before rails. The constructor fills the list with
''' built-in baselines and rails through IniLinien. ReadFromIniFile discards those and rebuilds the
''' set from an INI file, one numbered KAL section per line. Both paths place each line with Add
''' under its Key, so a duplicate key raises an exception, which only ReadFromIniFile catches and
''' reports. Reading problems are collected into a clsErrCol, and a result of Nothing means none
''' were found.
''' </summary>
Public Class clsLANRERIALinien

    Inherits SortedList

    ''' <summary>
    ''' Minimum accepted value of the Version key. The comparison is between strings, so a value of
    ''' the same eight-digit form orders like a number, while a value of a different length may not.
    ''' </summary>
    Const VERSION_ERICHLINIEN As String = "20150224"
    ''' <summary>
    ''' Section that holds Version and AnzKals. Each line lives in its own section named KAL
    ''' followed by its 1-based number, for example [KAL3].
    ''' </summary>
    Const SEKT_ERICHKALS As String = "ERICHKALS"
    Const SEKT_KAL As String = "KAL"

    Private mName As String

    ''' <summary>
    ''' Starts with the built-in set, so an instance is usable without a file. ReadFromIniFile later
    ''' replaces that set entirely.
    ''' </summary>
    Sub New()
        mName = "Kalibriereinrichtungen NRW"
        IniLinien()
    End Sub

    ''' <summary>
    ''' Returns Nothing on success; otherwise it returns all collected messages under one name, with
    ''' ErrCode 2 marking a missing file. Within a section, a failure inside the Try skips that
    ''' line, and the loop continues with the next section.
    ''' </summary>
    Public Function ReadFromIniFile(ByVal Pfad As String) As clsErrCol
        Dim StrIniSektion As String
        Dim StrIniKey As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim strVers As String
        Dim myBuf As String
        Dim myErrC As clsErrCol
        Dim myRetErrC As clsErrCol
        Dim myErg As Integer
        Dim myLinie As clsLANRERIALinie
        Dim AnzFolgeStrecken As Integer
        Dim StrIniKeyI As String
        Dim mystr1 As String = ""

        myRetErrC = New clsErrCol
        ' Clear runs first, so the built-in lines are gone even when the file is missing or
        ' invalid, and the caller then holds an empty or partial set.
        Me.Clear()

        If Not System.IO.File.Exists(Pfad) Then
            ' gibt es nicht
            myRetErrC.AddString("Datei " & Pfad & " nicht gefunden")
            myRetErrC.ErrCode = 2
        Else


            ' A buffer of MAX_PATH null characters, matching the size passed to each call.
            ' GetPrivateProfileString returns the number of characters copied, so Left trims the
            ' buffer to the value. Longer values are cut at MAX_PATH - 1 characters, which is why long
            ' distance lists go into continuation keys.
            myBuf = vbNullChar
            For i = 1 To MAX_PATH - 1
                myBuf = myBuf & vbNullChar
            Next i


            StrIniSektion = SEKT_ERICHKALS
            StrIniKey = "Version"
            ' The default is the empty mystr1, so a missing Version key makes the call return 0,
            ' which is reported.
            myErg = GetPrivateProfileString(StrIniSektion, StrIniKey, mystr1, myBuf, MAX_PATH, Pfad)
            If (myErg = 0) Then
                myRetErrC.AddString("Versionskennung zu Kalibrierstrecken nicht in Datei gefunden")
                myRetErrC.AddString("Überprüfen Sie die Datei " & Pfad)
            Else
                strVers = Left(myBuf, myErg)
                If strVers < VERSION_ERICHLINIEN Then
                    myRetErrC.AddString("Version zu Kalibrierstrecken veraltet")
                Else
                    ' j is still 0 here, so a missing AnzKals key yields the default "0", and the
                    ' j < 1 check reports it.
                    mystr1 = CStr(j)
                    StrIniKey = "AnzKals"
                    myErg = GetPrivateProfileString(StrIniSektion, StrIniKey, mystr1, myBuf, MAX_PATH, Pfad)
                    strVers = Left(myBuf, myErg)

                    ' A non-numeric AnzKals makes CInt throw. This line lies outside the
                    ' per-section Try, so the exception leaves ReadFromIniFile instead of being
                    ' collected.
                    j = CInt(strVers)
                    If j < 1 Then
                        myRetErrC.AddString("AnzKals < 1")
                    Else
                        For i = 1 To j

                            Try

                                StrIniSektion = SEKT_KAL & i.ToString
                                myLinie = New clsLANRERIALinie
                                mystr1 = ""
                                StrIniKey = "Key"
                                ' When Key is missing, the line keeps Key 0, is treated as a
                                ' baseline and is still added under key 0. A second section
                                ' without a key then fails as a duplicate.
                                myErg = GetPrivateProfileString(StrIniSektion, StrIniKey, mystr1, myBuf, MAX_PATH, Pfad)
                                If myErg > 0 Then
                                    myLinie.Key = CInt(Left(myBuf, myErg))
                                Else
                                    myRetErrC.AddString("Kein Schlüssel für die Kalibriereinrichtung in der Sektion [" & StrIniSektion & "] vorhanden")
                                End If

                                mystr1 = "Name Einrichtung" & i.ToString
                                StrIniKey = "Name"
                                ' If the Name key is absent, GetPrivateProfileString copies the
                                ' default "Name Einrichtung<i>" and returns its length, so no
                                ' message is added. Only a key that is present but empty gives
                                ' myErg = 0 and the message.
                                myErg = GetPrivateProfileString(StrIniSektion, StrIniKey, mystr1, myBuf, MAX_PATH, Pfad)
                                If myErg = 0 Then
                                    myRetErrC.AddString("Kein Name für die Kalibriereinrichtung in der Sektion [" & StrIniSektion & "] vorhanden")
                                End If
                                myLinie.Name = Left(myBuf, myErg)

                                ' Heights are read only for baselines; rails get zero heights
                                ' further down.
                                If myLinie.Key < clsLANRERIALinie.MINKEYSCHIENE Then
                                    mystr1 = ""
                                    StrIniKey = "Hoehen"
                                    ' The default is empty, so a missing Hoehen key returns 0 and
                                    ' is reported instead of leaving the list silently empty.
                                    myErg = GetPrivateProfileString(StrIniSektion, StrIniKey, mystr1, myBuf, MAX_PATH, Pfad)
                                    If myErg > 0 Then
                                        mystr1 = Left(myBuf, myErg)
                                        myErrC = myLinie.AddHoehen(mystr1)
                                        If Not myErrC Is Nothing Then
                                            myRetErrC.Add(myErrC)
                                        End If
                                    Else
                                        myRetErrC.AddString("Keine Höhendaten in der Sektion [" & StrIniSektion & "] vorhanden")
                                    End If
                                End If

                                mystr1 = ""
                                ' Both kinds of line need this key, and its tokens are appended in
                                ' order after any entries already present.
                                StrIniKey = "Strecken"
                                myErg = GetPrivateProfileString(StrIniSektion, StrIniKey, mystr1, myBuf, MAX_PATH, Pfad)
                                If myErg > 0 Then
                                    mystr1 = Left(myBuf, myErg)
                                    myErrC = myLinie.AddStrecken(mystr1)
                                    If Not myErrC Is Nothing Then
                                        myRetErrC.Add(myErrC)
                                    End If
                                Else
                                    myRetErrC.AddString("Keine Streckendaten in der Sektion [" & StrIniSektion & "] vorhanden")
                                End If

                                mystr1 = ""
                                ' Optional. When present, the keys Strecken1 to Strecken<n>
                                ' continue the list; for example, AnzFStrecken=2 appends the
                                ' tokens of Strecken, Strecken1 and Strecken2 in that order.
                                StrIniKey = "AnzFStrecken"
                                myErg = GetPrivateProfileString(StrIniSektion, StrIniKey, mystr1, myBuf, MAX_PATH, Pfad)
                                If myErg > 0 Then
                                    AnzFolgeStrecken = CInt(Left(myBuf, myErg))
                                    If AnzFolgeStrecken > 0 Then
                                        mystr1 = ""
                                        For k = 1 To AnzFolgeStrecken
                                            StrIniKeyI = "Strecken" & k.ToString
                                            myErg = GetPrivateProfileString(StrIniSektion, StrIniKeyI, "", myBuf, MAX_PATH, Pfad)
                                            If myErg = 0 Then
                                                myRetErrC.AddString("Keine Folgezeile " & (k).ToString & " mit Streckendaten in der Sektion [" & StrIniSektion & "] vorhanden")
                                            End If
                                            ' A missing continuation key is reported, and
                                            ' AddStrecken is still called with the empty text that
                                            ' Left returns for myErg = 0.
                                            mystr1 = Left(myBuf, myErg)
                                            myErrC = myLinie.AddStrecken(mystr1)  ' appends Strecken
                                            If Not myErrC Is Nothing Then
                                                myRetErrC.Add(myErrC)
                                            End If
                                        Next k
                                    End If
                                End If

                                If myLinie.Key >= clsLANRERIALinie.MINKEYSCHIENE Then  ' Schiene: Abstand der Marken aus Punkten berechnen
                                    mystr1 = ""
                                    StrIniKey = "KoeffAusdehnung"
                                    myErg = GetPrivateProfileString(StrIniSektion, StrIniKey, mystr1, myBuf, MAX_PATH, Pfad)
                                    If myErg > 0 Then
                                        mystr1 = Left(myBuf, myErg)
                                        ' Like the distances and heights, the coefficient goes
                                        ' through PToK, so a decimal point reads as a comma.
                                        myLinie.KoeffAusdehnung = CDbl(PToK(mystr1))
                                    End If
                                    ' Rails store no heights in the file. One zero height per
                                    ' distance entry keeps AnzahlPunkte equal to the number of
                                    ' marks.
                                    For k = 0 To myLinie.Strecken.Count - 1
                                        myLinie.AddHoehe("0.000")
                                    Next k

                                    ' Must run after all continuation lines are appended, because
                                    ' the spacing uses the first and last distance entries and
                                    ' their count.
                                    myLinie.BerechneAbstandMarken()
                                End If

                                ' SortedList.Add throws on a duplicate key. The message is
                                ' collected and the loop goes on, so the first section with a
                                ' given key is the one kept.
                                Try
                                    Me.Add(myLinie.Key, myLinie)
                                Catch e1 As Exception
                                    myRetErrC.AddString(e1.Message)
                                End Try
                            Catch e As Exception
                                ' Any other failure in the section, such as CInt on a non-numeric
                                ' Key or AnzFStrecken, drops this line and moves on to the next
                                ' section.
                                myRetErrC.AddString(e.Message)
                            End Try
                        Next i

                    End If

                End If

            End If

        End If

        ' Any message turns the collection into the named error result; an empty one becomes
        ' Nothing.
        If myRetErrC.Count > 0 Then
            myRetErrC.Name = "Fehler beim Lesen der Datei " & Pfad
        Else
            myRetErrC = Nothing
        End If
        ReadFromIniFile = myRetErrC

    End Function

    ''' <summary>
    ''' Rebuilds the built-in set: nine baselines numbered 1 to 9 by AddLinie in the order listed,
    ''' then four rails with fixed keys 50 to 53. The baselines must come first, because AddLinie
    ''' takes Count + 1 as the key; after the four rails, the first baseline would get key 5.
    ''' </summary>
    Public Sub IniLinien()
        Dim myLinie As clsLANRERIALinie
        Dim i As Integer

        Me.Clear()
        myLinie = New clsLANRERIALinie
        myLinie.Name = "FH Bochum"
        myLinie.AddHoehen("168.422 168.425")
        myLinie.AddStrecken("075.8780 212.8416")
        AddLinie(myLinie)

        myLinie = New clsLANRERIALinie
        myLinie.Name = "Unna-Hemmerde"
        ' Baseline distances are cumulative from pillar 1, so 10 heights and 9 distances describe
        ' 10 pillars. Between pillars 2 and 3, GetSollStrecke gives 60.0861 - 35.3022 = 24.7839.
        myLinie.AddHoehen("93.329 93.221 93.141 92.865 92.669 92.189 91.492 90.562 90.752 91.416")
        myLinie.AddStrecken("35.3022 60.0861 141.2046 193.2701 317.7054 529.4415 776.4745 1129.4668 1200.0404")
        AddLinie(myLinie)

        myLinie = New clsLANRERIALinie
        myLinie.Name = "Emsquellen"
        myLinie.AddHoehen("125.746 126.041 126.877 128.596 129.968 130.510 130.732 130.767 130.866")
        myLinie.AddStrecken("70.7372 242.6868 515.7310 738.2122 824.3526 859.6170 866.8334 879.8480")
        AddLinie(myLinie)

        myLinie = New clsLANRERIALinie
        myLinie.Name = "D'dorf, Hammer Deich"
        myLinie.AddHoehen("39.547 39.541 39.493 39.402 39.333 39.302 39.251")
        myLinie.AddStrecken("20.0086 70.0011 180.0080 319.9929 400.0008 710.0057")
        AddLinie(myLinie)

        myLinie = New clsLANRERIALinie
        myLinie.Name = "Grefrath-Flugplatz"
        myLinie.AddHoehen("33.310 33.021 32.726 32.554 32.540 32.562")
        myLinie.AddStrecken("61.2015 203.9996 387.6109 489.6059 510.0065")
        AddLinie(myLinie)

        myLinie = New clsLANRERIALinie
        myLinie.Name = "Bonn-Röttgen"
        myLinie.AddHoehen("168.422 168.725 169.293 170.123 170.910 171.449 171.678 174.167 178.150")
        myLinie.AddStrecken("75.8780 212.8416 410.8775 578.3736 684.7639 730.0090 1173.3870 1849.6730")
        AddLinie(myLinie)

        myLinie = New clsLANRERIALinie
        myLinie.Name = "Köln-Dünnwald"
        myLinie.AddHoehen("58.051 57.948 57.726 57.472 57.118 56.573 56.450")
        myLinie.AddStrecken("32.4628 105.0033 187.5286 299.9546 469.9295 514.9094")
        AddLinie(myLinie)

        myLinie = New clsLANRERIALinie
        myLinie.Name = "Meckenheim-Merl"
        myLinie.AddHoehen("183.402 182.772 181.552 181.494 181.538 181.632 181.718")
        myLinie.AddStrecken("50.8039 162.7283 335.8344 478.3217 559.7298 580.0161")
        AddLinie(myLinie)

        myLinie = New clsLANRERIALinie
        myLinie.Name = "Westladbergen"
        myLinie.AddHoehen("53.022 53.019 53.018 53.018 53.018 53.016 53.017 53.018 53.020")
        myLinie.AddStrecken("59.9918 199.9862 420.0045 549.9764 599.9877 629.9912 700.0130 719.9918")
        AddLinie(myLinie)

        myLinie = New clsLANRERIALinie
        ' A key from 50 upward makes this a rail, so GetSollStrecke returns Nothing for it and its
        ' heights are all zero.
        myLinie.Key = 50
        myLinie.Name = "Mess-Schiene 3m"
        ' 92 zero heights, one per mark, matching the 92 distance entries below.
        For i = 0 To 91
            myLinie.AddHoehe("0.000")
        Next i
        myLinie.AddStrecke("0.00000")
        myLinie.AddStrecke("0.03123")
        myLinie.AddStrecke("0.06249")
        myLinie.AddStrecke("0.09374")
        myLinie.AddStrecke("0.12500")
        myLinie.AddStrecke("0.15628")
        myLinie.AddStrecke("0.18752")
        myLinie.AddStrecke("0.21881")
        myLinie.AddStrecke("0.25001")
        myLinie.AddStrecke("0.28131")
        myLinie.AddStrecke("0.31256")
        myLinie.AddStrecke("0.34380")
        myLinie.AddStrecke("0.37503")
        myLinie.AddStrecke("0.40632")
        myLinie.AddStrecke("0.43754")
        myLinie.AddStrecke("0.46879")
        myLinie.AddStrecke("0.50007")
        myLinie.AddStrecke("0.53126")
        myLinie.AddStrecke("0.56253")
        myLinie.AddStrecke("0.59380")
        myLinie.AddStrecke("0.62503")
        myLinie.AddStrecke("0.65632")
        myLinie.AddStrecke("0.68754")
        myLinie.AddStrecke("0.71880")
        myLinie.AddStrecke("0.75005")
        myLinie.AddStrecke("0.78131")
        myLinie.AddStrecke("0.81259")
        myLinie.AddStrecke("0.84384")
        myLinie.AddStrecke("0.87507")
        myLinie.AddStrecke("0.90632")
        myLinie.AddStrecke("0.93759")
        myLinie.AddStrecke("1.00006")
        myLinie.AddStrecke("1.03133")
        myLinie.AddStrecke("1.06260")
        myLinie.AddStrecke("1.09387")
        myLinie.AddStrecke("1.12509")
        myLinie.AddStrecke("1.15636")
        myLinie.AddStrecke("1.18762")
        myLinie.AddStrecke("1.21886")
        myLinie.AddStrecke("1.25011")
        myLinie.AddStrecke("1.28138")
        myLinie.AddStrecke("1.31263")
        myLinie.AddStrecke("1.34388")
        myLinie.AddStrecke("1.37512")
        myLinie.AddStrecke("1.40639")
        myLinie.AddStrecke("1.43759")
        myLinie.AddStrecke("1.46886")
        myLinie.AddStrecke("1.50012")
        myLinie.AddStrecke("1.53136")
        myLinie.AddStrecke("1.56262")
        myLinie.AddStrecke("1.59388")
        myLinie.AddStrecke("1.62514")
        myLinie.AddStrecke("1.65637")
        myLinie.AddStrecke("1.68764")
        myLinie.AddStrecke("1.71889")
        myLinie.AddStrecke("1.75016")
        myLinie.AddStrecke("1.78138")
        myLinie.AddStrecke("1.81263")
        myLinie.AddStrecke("1.84390")
        myLinie.AddStrecke("1.87517")
        myLinie.AddStrecke("1.90639")
        myLinie.AddStrecke("1.93767")
        myLinie.AddStrecke("2.00016")
        myLinie.AddStrecke("2.03143")
        myLinie.AddStrecke("2.06271")
        myLinie.AddStrecke("2.09398")
        myLinie.AddStrecke("2.12521")
        myLinie.AddStrecke("2.15648")
        myLinie.AddStrecke("2.18773")
        myLinie.AddStrecke("2.21897")
        myLinie.AddStrecke("2.25020")
        myLinie.AddStrecke("2.28148")
        myLinie.AddStrecke("2.31273")
        myLinie.AddStrecke("2.34398")
        myLinie.AddStrecke("2.37519")
        myLinie.AddStrecke("2.40650")
        myLinie.AddStrecke("2.43774")
        myLinie.AddStrecke("2.46897")
        myLinie.AddStrecke("2.50023")
        myLinie.AddStrecke("2.53146")
        myLinie.AddStrecke("2.56273")
        myLinie.AddStrecke("2.59401")
        myLinie.AddStrecke("2.62523")
        myLinie.AddStrecke("2.65651")
        myLinie.AddStrecke("2.68777")
        myLinie.AddStrecke("2.71900")
        myLinie.AddStrecke("2.75026")
        myLinie.AddStrecke("2.78152")
        myLinie.AddStrecke("2.81276")
        myLinie.AddStrecke("2.84405")
        myLinie.AddStrecke("2.87532")
        myLinie.AddStrecke("2.90653")
        ' Spacing is (2.90653 - 0.00000) / 91, about 0.031940.
        myLinie.BerechneAbstandMarken()
        Me.Add(myLinie.Key, myLinie)

        myLinie = New clsLANRERIALinie
        myLinie.Key = 51
        myLinie.Name = "Mess-Schiene 25m"
        ' The only built-in line with a nonzero expansion coefficient, so only its temperature
        ' clones change the distance values.
        myLinie.KoeffAusdehnung = 0.0000115
        For i = 0 To 23
            myLinie.AddHoehe("0.000")
        Next i
        myLinie.AddStrecke(" 0.0000")
        myLinie.AddStrecke(" 1.5264")
        myLinie.AddStrecke(" 2.5165")
        myLinie.AddStrecke(" 3.5168")
        myLinie.AddStrecke(" 4.5165")
        myLinie.AddStrecke(" 5.5164")
        myLinie.AddStrecke(" 6.5162")
        myLinie.AddStrecke(" 7.5171")
        myLinie.AddStrecke(" 8.5170")
        myLinie.AddStrecke(" 9.5174")
        myLinie.AddStrecke("10.5170")
        myLinie.AddStrecke("11.5174")
        myLinie.AddStrecke("12.5176")
        myLinie.AddStrecke("13.5179")
        myLinie.AddStrecke("14.5183")
        myLinie.AddStrecke("15.5178")
        myLinie.AddStrecke("16.5180")
        myLinie.AddStrecke("17.5178")
        myLinie.AddStrecke("18.5167")
        myLinie.AddStrecke("19.5181")
        myLinie.AddStrecke("20.5179")
        myLinie.AddStrecke("21.5164")
        myLinie.AddStrecke("22.5172")
        myLinie.AddStrecke("23.5183")
        ' 24 entries, so the spacing is 23.5183 / 23, about 1.02253.
        myLinie.BerechneAbstandMarken()
        Me.Add(myLinie.Key, myLinie)

        myLinie = New clsLANRERIALinie
        myLinie.Key = 52
        myLinie.Name = "Mess-Schiene 1m Arnsberg"
        For i = 0 To 33
            myLinie.AddHoehe("0.000")
        Next i
        myLinie.AddStrecke("0.00000")
        myLinie.AddStrecke("0.02777")
        myLinie.AddStrecke("0.05550")
        myLinie.AddStrecke("0.08328")
        myLinie.AddStrecke("0.11112")
        myLinie.AddStrecke("0.13886")
        myLinie.AddStrecke("0.16662")
        myLinie.AddStrecke("0.19442")
        myLinie.AddStrecke("0.22221")
        myLinie.AddStrecke("0.24996")
        myLinie.AddStrecke("0.27776")
        myLinie.AddStrecke("0.30552")
        myLinie.AddStrecke("0.33329")
        myLinie.AddStrecke("0.36107")
        myLinie.AddStrecke("0.38888")
        myLinie.AddStrecke("0.41666")
        myLinie.AddStrecke("0.44444")
        myLinie.AddStrecke("0.47219")
        myLinie.AddStrecke("0.49998")
        myLinie.AddStrecke("0.52776")
        myLinie.AddStrecke("0.55559")
        myLinie.AddStrecke("0.58336")
        myLinie.AddStrecke("0.61112")
        myLinie.AddStrecke("0.63892")
        myLinie.AddStrecke("0.66668")
        myLinie.AddStrecke("0.69445")
        myLinie.AddStrecke("0.72228")
        myLinie.AddStrecke("0.75007")
        myLinie.AddStrecke("0.77779")
        myLinie.AddStrecke("0.80558")
        myLinie.AddStrecke("0.83339")
        myLinie.AddStrecke("0.86112")
        myLinie.AddStrecke("0.88894")
        myLinie.AddStrecke("0.91671")

        ' 34 entries, so the spacing is 0.91671 / 33, about 0.027779.
        myLinie.BerechneAbstandMarken()
        Me.Add(myLinie.Key, myLinie)

        myLinie = New clsLANRERIALinie
        myLinie.Key = 53
        myLinie.Name = "Mess-Schiene 10m Arnsberg"
        For i = 0 To 9
            myLinie.AddHoehe("0.000")
        Next i
        myLinie.AddStrecke("0.0000")
        myLinie.AddStrecke("0.9170")
        myLinie.AddStrecke("1.9167")
        myLinie.AddStrecke("2.9168")
        myLinie.AddStrecke("4.0002")
        myLinie.AddStrecke("5.0002")
        myLinie.AddStrecke("6.0002")
        myLinie.AddStrecke("7.0003")
        myLinie.AddStrecke("8.0003")
        myLinie.AddStrecke("9.0004")
        ' 10 entries, so the spacing is 9.0004 / 9, about 1.000044.
        myLinie.BerechneAbstandMarken()
        Me.Add(myLinie.Key, myLinie)

    End Sub

    ''' <summary>
    ''' Numbers lines from the current count, overwriting the Key the line came with. The key equals
    ''' the line's position only while no other keys are present.
    ''' </summary>
    Private Sub AddLinie(ByVal rLinie As clsLANRERIALinie)
        rLinie.Key = Me.Count + 1
        Me.Add(rLinie.Key, rLinie)
    End Sub

    ''' <summary>
    ''' Adds a fixed test baseline under key 40, with the Unna-Hemmerde distances except 193.2703
    ''' for the fourth entry, and every height 0.008 lower. SortedList.Add throws if key 40 is
    ''' already present, and nothing here catches it, so calling this twice raises an exception.
    ''' </summary>
    Public Sub AddTestLinie()
        Dim myLinie As clsLANRERIALinie

        myLinie = New clsLANRERIALinie
        myLinie.Key = 40
        myLinie.Name = "TestUnna"
        myLinie.AddHoehen("93.321 93.213 93.133 92.857 92.661 92.181 91.484 90.554 90.744 91.408")
        myLinie.AddStrecken("35.3022 60.0861 141.2046 193.2703 317.7054 529.4415 776.4745 1129.4668 1200.0404")

        Me.Add(myLinie.Key, myLinie)

    End Sub


End Class
