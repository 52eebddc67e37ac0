Imports System, System.IO
Public Class clsFileCoder
    Public Const ERR_NOERROR As Integer = 0
    Public Const ERR_FILENOTFOUND As Integer = -1
    Public Const ERR_FILEREAD As Integer = -2
    Public Const ERR_CODING As Integer = -3
    Public Const ERR_FILEWRITE As Integer = -4
    Public Const ERR_LENCODE As Integer = -5
    Public Const ERR_NODATA As Integer = -6
    Public Const ERR_ERROR As Integer = -99

    ''' <summary>
    ''' Returns one of the ERR_ constants and stops at the first failing step, so FileOut is written
    ''' only after reading and coding succeeded. A Nothing key ends in the outer Catch as ERR_ERROR.
    ''' </summary>
    Public Shared Function CodiereFile(ByVal FileIn As String, ByVal FileOut As String, ByVal codeZahlen As Byte()) As Integer

        Try
            If codeZahlen.Length = 0 Then
                Return ERR_LENCODE
            End If

            If File.Exists(FileIn) = False Then
                Return ERR_FILENOTFOUND
            End If

            Dim Bytes() As Byte
            Try
                Bytes = File.ReadAllBytes(FileIn)
            Catch
                Return ERR_FILEREAD
            End Try

            If Bytes.Length = 0 Then
                Return ERR_NODATA
            End If

            Try
                clsFileCoder.CodiereByteFeld(Bytes, codeZahlen)
            Catch
                Return ERR_CODING
            End Try
            Try
                File.WriteAllBytes(FileOut, Bytes)
            Catch
                Return ERR_FILEWRITE
            End Try
        Catch
            Return ERR_ERROR
        End Try
        Return ERR_NOERROR
    End Function
    ''' <summary>
    ''' Runs the same checks and coding as CodiereFile but hands the coded bytes back in rBytes
    ''' instead of writing a file. On ERR_NODATA, rBytes holds the empty array read from disk.
    ''' </summary>
    Public Shared Function CodiereFileToBytefield(ByVal FileIn As String, ByVal codeZahlen As Byte(), ByRef rBytes As Byte()) As Integer

        Try
            If codeZahlen.Length = 0 Then
                Return ERR_LENCODE
            End If
            If File.Exists(FileIn) = False Then
                Return ERR_FILENOTFOUND
            End If
            Try
                rBytes = File.ReadAllBytes(FileIn)
            Catch
                Return ERR_FILEREAD
            End Try
            If rBytes.Length = 0 Then
                Return ERR_NODATA
            End If
            Try
                clsFileCoder.CodiereByteFeld(rBytes, codeZahlen)
            Catch
                Return ERR_CODING
            End Try

        Catch
            Return ERR_ERROR
        End Try
        Return ERR_NOERROR
    End Function

    ''' <summary>
    ''' Codes the array in place, and since XOR is its own inverse, the same call with the same key
    ''' decodes. The key index p wraps after the last key byte: with a 3-byte key and 7 data bytes
    ''' it runs 0,1,2,0,1,2,0. An empty key would fail at Codezahlen(0), which is why both file
    ''' methods check its length first.
    ''' </summary>
    Public Shared Sub CodiereByteFeld(ByRef wert As Byte(), ByVal Codezahlen As Byte())
        Dim i As Integer
        Dim p As Integer = 0
        Dim len As Integer
        Dim cod As Integer
        len = wert.Length
        cod = Codezahlen.Length


        For i = 0 To len - 1
            wert(i) = CodiereByte(wert(i), Codezahlen(p))
            If p < cod - 1 Then
                p += 1
            Else
                p = 0
            End If
        Next
    End Sub
    ''' <summary>
    ''' Example: 12 Xor 10 gives 6, and 6 Xor 10 gives 12 again.
    ''' </summary>
    Private Shared Function CodiereByte(ByVal wert As Byte, ByVal codezahl As Byte) As Byte
        Return wert Xor codezahl
    End Function

    ''' <summary>
    ''' Any code outside the ERR_ constants falls to the Case Else text.
    ''' </summary>
    Public Shared Function GetErrString(ByVal errcode As Integer) As String
        Dim g As String = ""
        Select Case errcode
            Case ERR_NOERROR : g = "Kein Fehler"
            Case ERR_FILENOTFOUND : g = "Eingabedatei nicht gefunden"
            Case ERR_FILEREAD : g = "Fehler beim Lesen der Eingabedatei"
            Case ERR_FILEWRITE : g = "Fehler beim Schreiben der Ergebnisdatei"
            Case ERR_CODING : g = "Fehler beim Codieren bzw. Decodieren"
            Case ERR_LENCODE : g = "Zahlencode zu kurz"
            Case ERR_NODATA : g = "Keine Daten zum Codieren bzw. Decodieren vorhanden"
            Case ERR_ERROR : g = "Allgemeiner Fehler"
            Case Else : g = "Fehler nicht dokumentiert"
        End Select
        GetErrString = g
    End Function
End Class
