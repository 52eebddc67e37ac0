' Starts the program. It loads user options from an INI file in the user's documents folder, then
' loads two data files from the executable's folder. Only when both data files load without error
' does it open the main form, passing the first command-line argument as the file name. Error
' collections returned by the loaders are shown through ShowErrCol2. Error code 2 is treated as a
' missing file, and any other code ends the application. The module also holds the shared options
' object and helpers for error dialogs and date parsing.
Imports System.Runtime.InteropServices
Imports System.String
Imports JaldaVex
Module modLANRERIA
    ''' <summary>
    ''' ANSI Windows INI-file APIs. GetPrivateProfileString copies the value into the caller's
    ''' lpReturnedString buffer, whose capacity is given by nSize.
    ''' </summary>
    Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" _
    (ByVal lpSelectionName As String, _
    ByVal lpKeyName As String, _
    ByVal lpString As String, _
    ByVal lpFileName As String) As Integer

    Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" _
    (ByVal lpSectionName As String, _
    ByVal lpKeyName As String, _
    ByVal lpDefault As String, _
    ByVal lpReturnedString As String, _
    ByVal nSize As Integer, _
    ByVal lpFileName As String) As Integer

    Public PRGDATUM As String = "20160825"
    Public gOptPrg As New clsOptPrg
    Public Sub Main()
        Dim sCurDir As String
        Dim sCmdLine As String
        Dim sCmdLine2 As String
        Dim sLogo As String = ""
        Dim RetColErr As clsErrCol
        Dim frmLANRERIA As frmLANRERIA

        sCurDir = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        ' With product name ABC, the options file is ABC.INI directly in the Personal folder.
        gOptPrg.FilenameUser = sCurDir & "\" & Application.ProductName & ".INI"
        gOptPrg.Filename = gOptPrg.FilenameUser
        RetColErr = gOptPrg.LoadOptions()
        If Not RetColErr Is Nothing Then
            ' Code 2 means a missing INI file: the user is told, and start-up continues on the
            ' built-in settings.
            If RetColErr.ErrCode = 2 Then
                sLogo = "Initialisierungsdatei " & vbLf & vbCr & gOptPrg.Filename & vbLf & vbCr & " nicht gefunden" & vbLf & vbCr
                MessageBox.Show(sLogo & " Es werden die internen Einstellungen verwendet")
            Else
                Call ShowErrCol2(RetColErr)
                Application.Exit()
                Exit Sub
            End If
        End If
        ' Set before LoadVerwDaten so that this file is read as coded data.
        gOptPrg.IsCodedData = True
        RetColErr = gOptPrg.LoadVerwDaten(Application.StartupPath & "\LanreriaVerDaten.dat")
        If Not RetColErr Is Nothing Then
            If (RetColErr.ErrCode = 2) Then
                sLogo = "Datei LanreriaVerDaten.dat nicht gefunden" & vbLf & vbCr
                ShowErrCol2(RetColErr)
            Else
                Call ShowErrCol2(RetColErr)
                Application.Exit()
            End If
        Else
            ' The logo file is tried only after LoadVerwDaten returned no error. A missing file at
            ' either step shows the errors but does not open the main form.
            RetColErr = gOptPrg.LoadLogo(Application.StartupPath & "\LanreriaVerDaten2.dat")
            If Not RetColErr Is Nothing Then
                If (RetColErr.ErrCode = 2) Then
                    sLogo = "Datei LanreriaVerDaten2.dat nicht gefunden" & vbLf & vbCr
                    ShowErrCol2(RetColErr)
                Else
                    Call ShowErrCol2(RetColErr)
                    Application.Exit()
                End If
            Else
                Dim sCmdArgs As Array
                sCmdLine = ""
                sCmdArgs = System.Environment.GetCommandLineArgs
                If sCmdArgs.Length > 1 Then
                    sCmdLine = sCmdArgs(1)
                    If sCmdArgs.Length > 2 Then
                        sCmdLine2 = sCmdArgs(2)
                    End If
                End If
                frmLANRERIA = New frmLANRERIA
                ' Empty string when the program was started without arguments.
                frmLANRERIA.Filename = sCmdLine
                frmLANRERIA.ShowDialog()
            End If
        End If
    End Sub
    Public Sub ShowErrCol2(ByRef colErr As clsErrCol)
        ' Any error while building or showing the dialog jumps to the end, so no exception reaches
        ' the caller.
        On Error GoTo Fehler
        Dim frmErrColl As New frmErrCol
        frmErrColl.Err = colErr
        frmErrColl.Text = "Programm " & Application.ProductName & " - Fehlermeldungen"
        frmErrColl.ShowDialog()
Fehler:
    End Sub
    Public Function ShowErrCol3(ByRef colErr As clsErrCol, ByVal Fragetext As String) As Boolean
        On Error GoTo Fehler
        Dim frmErrColl As New frmErrColBox
        frmErrColl.Err = colErr
        frmErrColl.Fragetext = Fragetext
        frmErrColl.Text = "Programm LANRERIA - Bearbeitungsprotokoll"
        ' True only for a Yes answer. Any other result, or an error, leaves the default False.
        If frmErrColl.ShowDialog() = DialogResult.Yes Then
            ShowErrCol3 = True
        End If
Fehler:
        On Error GoTo 0
    End Function
    Public Function ShowErrCol3(ByRef colErr As clsErrCol) As Boolean
        Return ShowErrCol3(colErr, "Ausführung fortsetzen?")
    End Function

    Public Function StrToDate(ByVal wert As String) As Date
        Try
            ' An empty string, or text CDate cannot parse under the current culture, leaves the
            ' default Date as the result.
            If wert <> "" Then
                StrToDate = CDate(wert)
            End If
        Catch
        End Try
    End Function
End Module
