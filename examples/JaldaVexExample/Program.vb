''' <summary>
''' Example for the library JaldaVex: reads a measurement file in the AED format, evaluates it on
''' a calibration line and writes the results table and the observations as text protocols.
''' Usage: JaldaVexExample.exe Datei.AED Kalibriereinrichtung Ausgabeordner
''' </summary>
Module Program
    Function Main(ByVal args() As String) As Integer
        If args.Length <> 3 Then
            Console.WriteLine("Aufruf: JaldaVexExample.exe Datei.AED Kalibriereinrichtung Ausgabeordner")
            Return 1
        End If
        ' Options as LANRERIA loads them: the user's settings file (a missing one leaves the
        ' built-in settings), then the operator data and calibration lines.
        Dim opt As New clsOptPrg
        opt.Filename = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\LANRERIA.INI"
        Zeige(opt.LoadOptions(), 2)
        opt.IsCodedData = True
        Zeige(opt.LoadVerwDaten(AppDomain.CurrentDomain.BaseDirectory & "LanreriaVerDaten.dat"))

        ' The AED format holds no calibration line, so it is given on the command line.
        Dim prj As New clsLANRERIAProjekt
        prj.OptPrg = opt
        Zeige(prj.ReadFromAED(args(0)))
        prj.KeyEichlinie = CInt(args(1))
        Zeige(prj.StarteAuswertung(opt.Nant))

        Dim prot As New clsProtokoll
        prot.Projekt = prj
        prot.Protmodus = opt.Protmodus
        Directory.CreateDirectory(args(2))
        prot.WriteProtToFile(Path.Combine(args(2), prj.Name & "_Ergebnisse.txt"))
        prot.WriteProtokollToFile(Path.Combine(args(2), prj.Name & "_Beobachtungen.txt"))
        Return 0
    End Function

    ''' <summary>
    ''' Prints the messages of an error collection, unless it carries the error code Ausser.
    ''' </summary>
    Private Sub Zeige(ByVal err As clsErrCol, Optional ByVal Ausser As Integer = -99)
        If err Is Nothing OrElse err.ErrCode = Ausser Then Exit Sub
        Console.WriteLine(err.Name & err.GetStringAll2("  "))
    End Sub
End Module
