Public Module modLANRERIATools
    Public Const USER_STANDARD As Integer = 0
    Public Const USER_POWER As Integer = 2
    Public Const MAX_PATH As Integer = 260
    Public Const SUFFIX_ERI As String = ".ERI" 'Datei von LANRERIA
    Public Const SUFFIX_EIN As String = ".EIN" 'als Einstellungsfile
    Public Const SUFFIX_DAT As String = ".DAT" 'von Prokon
    Public Const SUFFIX_TXT As String = ".TXT" 'Allgemein

    ''' <summary>
    ''' Example: 10 inch × 2.54 = 25.4 cm.
    ''' </summary>
    Public Const ZOLL As Double = 2.54 'Umrechnungsfaktor inch --> cm

    Private Const DLLVERSION As String = "1.1.24"
    'Letzte Veränderung am 30.08.2016
    Private Const DLLDATUM As String = "20160830"
    Public Const FILECODE = "{23, 161, 231, 59, 7}"

    ''' <summary>
    ''' The A aliases take ANSI strings. lpReturnedString must already be nSize characters long, and
    ''' the return value is the count of characters copied. The other strings are passed as plain
    ''' ANSI strings, so that Nothing arrives as a null pointer (a null key deletes a section).
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias _
            "WritePrivateProfileStringA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpSelectionName As String, _
                                          <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, _
                                          <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, _
                                          <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias _
            "GetPrivateProfileStringA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpSectionName As String, _
                                        <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, _
                                        <MarshalAs(UnmanagedType.LPStr)> ByVal lpDefault As String, _
                                        ByVal lpReturnedString As String, _
                                        ByVal nSize As Integer, _
                                        <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer


    ''' <summary>
    ''' Reports the assembly version, not DLLVERSION.
    ''' </summary>
    Public Function GetJALDAVEXVersion() As String
        Dim assembly As System.Reflection.Assembly
        Dim version As System.Version
        assembly = System.Reflection.Assembly.GetExecutingAssembly()
        version = assembly.GetName().Version

        Return version.ToString
    End Function

    Public Function GetJALDAVEXDatum() As String
        Return DLLDATUM
    End Function

    ''' <summary>
    ''' Any negative cursor ends the loop. Adjacent separators keep empty tokens: "a;;b" gives a,
    ''' "", b, and "a;" gives a, "". An empty line gives one empty string.
    ''' </summary>
    Public Function TokensToArrayList2(ByVal zeile As String, Trenner As String) As ArrayList
        Dim text As String
        Dim Inhalt As New ArrayList

        On Error GoTo L1
        Dim pos As Integer = 0
        Do
            text = GetToken(zeile, pos, Trenner)
            If Not text Is Nothing Then
                Inhalt.Add(text)
            End If
        Loop While pos >= 0
        If Inhalt.Count <> 0 Then
            Return Inhalt
        Else
            Inhalt = Nothing
            Return Inhalt
        End If

L1:
        Inhalt = Nothing
        Return Inhalt
    End Function

    ''' <summary>
    ''' pos is a zero-based cursor. Afterwards it holds the start of the next token. It is -1 after
    ''' a last token with no separator, -2 if it was negative on entry, and -3 at or past the end
    ''' (a missing string counts as empty) or with an empty separator. Example: "12;34" with pos 0
    ''' gives "12" and pos 3.
    ''' </summary>
    Public Function GetToken(ByVal SStr As String, ByRef pos As Integer, ByVal trenn As String) As String
        GetToken = ""
        On Error GoTo L0
        Dim exLen As Long
        If pos < 0 Then
            pos = -2 ' Fehler: Cursor nicht gesetzt
            Exit Function
        ElseIf pos >= Len(SStr) Then
            GetToken = ""
            pos = -3 ' Fehler: Cursor aus dem String ?
            Exit Function
        Else
            If trenn = "" Then
                'Wenn trenn = "" ==> Nur 1 Token möglich
                exLen = Len(SStr) - pos
                GetToken = SStr.Substring(pos, exLen)
                pos = -3
            Else
                Dim tpos As Integer
                tpos = SStr.IndexOf(trenn, pos)
                If tpos >= 0 Then
                    exLen = tpos - pos     ' Länge des Tokens
                    If exLen > 0 Then
                        GetToken = SStr.Substring(pos, exLen)
                    Else
                        GetToken = "" ' Kein Byte bis zum Token, Trennzeichen folgt direkt
                    End If
                    If tpos < SStr.Length Then
                        pos = tpos + trenn.Length ' Inhalt
                    Else
                        pos = 0 '= Ende des Strings
                    End If
                Else
                    exLen = SStr.Length - pos
                    GetToken = SStr.Substring(pos, exLen)
                    pos = -1 'kein Token gefunden ==> Ende des Strings
                End If
            End If
        End If
L0:
        Exit Function
    End Function

    ''' <summary>
    ''' Replaces every comma, e.g. "3,14" becomes "3.14". Only the copy in temp is changed.
    ''' </summary>
    Public Function KToP(ByVal str As String) As String
        Dim pos, tLen As Long
        Dim t2 As String
        Dim temp As String = str
        tLen = Len(str)
        If tLen > 0 Then
            For pos = 1 To tLen
                t2 = Mid(temp, pos, 1)
                If t2 = "," Then
                    Mid(temp, pos, 1) = "."
                End If
            Next
        End If
        Return temp
    End Function

    Public Function PToK(ByVal str As String) As String
        Dim pos, tLen As Long
        Dim t2 As String
        Dim temp As String = str
        tLen = Len(str)
        If tLen > 0 Then
            For pos = 1 To tLen
                t2 = Mid(temp, pos, 1)
                If t2 = "." Then
                    Mid(temp, pos, 1) = ","
                End If
            Next
        End If
        Return temp
    End Function

    ''' <summary>
    ''' Formats with f, turns the first comma into a point and right-aligns the text in a field as
    ''' wide as f. Example: 3.5 with "##0.0" gives "  3.5".
    ''' </summary>
    Public Function Format2(ByVal wert As Object, ByVal f As String) As String

        On Error GoTo L0
        Dim len1, pos As Integer
        Dim stemp As String
        len1 = Len(f)
        stemp = New String(" "c, len1)
        Format2 = Format(wert, f)
        pos = InStr(Format2, ",")
        If pos > 0 Then
            Mid(Format2, pos, 1) = "."
        End If
        Mid(stemp, len1 - Len(Format2) + 1) = Format2
        Format2 = stemp
        Exit Function
' Also reached when the formatted text is wider than f. The result is then unpadded and keeps the
' current culture's separator.
L0:
        Format2 = CStr(wert)
        Exit Function
    End Function

    'Format der Datumswerte ist deutsch!! (für LANRERIA gewollt) TT.MM.JJJJ
    Public Function StrToDate(ByVal wert As String) As Date
        Try
            If wert <> "" Then
                StrToDate = CDate(wert)
            End If
        Catch
        End Try
    End Function

    'Erstellt aus Strings, die kürzer bzw. länger als Laenge sind, einen String mit der Laenge
    Public Function AdaptStrLeft(ByVal str1 As String, ByVal laenge As Integer) As String
        Dim rstr As String = str1
        If rstr IsNot Nothing Then
            If rstr.Length > laenge Then
                rstr = rstr.Substring(0, laenge)
            End If
            rstr = rstr.PadRight(laenge, " "c)
        End If
        Return rstr
    End Function

    ''' <summary>
    ''' Keeps the left part when cutting and pads on the left: "Ab", 4 gives "  Ab", and "Abcdef", 4
    ''' gives "Abcd".
    ''' </summary>
    Public Function AdaptStrRight(ByVal str1 As String, ByVal laenge As Integer) As String
        Dim rstr As String = str1
        If rstr IsNot Nothing Then
            If rstr.Length > laenge Then
                rstr = rstr.Substring(0, laenge)
            End If
            rstr = rstr.PadLeft(laenge, " "c)
        End If
        Return rstr
    End Function

End Module
