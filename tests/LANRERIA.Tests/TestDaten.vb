''' <summary>
''' Shared set-up for the tests: the options as modLANRERIA.Main loads them, temporary files and
''' measurement data made from the nominal distances of a calibration line.
''' </summary>
Module TestDaten
    Public ReadOnly Property ExeDir As String
        Get
            Return Path.GetDirectoryName(GetType(TestDaten).Assembly.Location)
        End Get
    End Property

    ''' <summary>Options with the shipped data file, loaded as Main loads them.</summary>
    Public Function Optionen() As clsOptPrg
        Dim opt As New clsOptPrg
        opt.Filename = TempDatei("LANRERIA.INI")
        opt.IsCodedData = True
        Assert.Null(opt.LoadVerwDaten(Path.Combine(ExeDir, "LanreriaVerDaten.dat")))
        Return opt
    End Function

    ''' <summary>The sample project (tests/data/Unna.ERI), opened as PrjOpen opens it.</summary>
    Public Function BeispielProjekt(ByVal opt As clsOptPrg) As clsLANRERIAProjekt
        Dim prj As New clsLANRERIAProjekt
        prj.OptPrg = opt
        Assert.Null(prj.OpenProjekt(Path.Combine(ExeDir, "data", "Unna.ERI")))
        Return prj
    End Function

    Public Function TempDatei(ByVal name As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "lanreria-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return Path.Combine(dir, name)
    End Function

    ''' <summary>
    ''' A baseline project on line 2 whose horizontal measurements follow from the nominal
    ''' distances with the additive constant k10 and the scale k20: s + k10 + k20 * s = soll.
    ''' </summary>
    Public Function BasisProjekt(ByVal opt As clsOptPrg, ByVal k10 As Double, ByVal k20 As Double,
                                 ByVal ParamArray paare() As Integer) As clsLANRERIAProjekt
        Dim prj As New clsLANRERIAProjekt
        prj.OptPrg = opt
        prj.KeyEichlinie = 2
        prj.IsMetkor = True
        prj.IsReduz = True
        Dim linie As clsLANRERIALinie = opt.KalStrecken(2)
        For i As Integer = 0 To paare.Length - 1 Step 2
            Dim soll As Double = linie.GetSollStrecke(paare(i), paare(i + 1))
            Dim s As Double = (soll - k10) / (1 + k20)
            prj.Messung.AddBeob(paare(i) & ";" & paare(i + 1) & ";" & s.ToString("0.00000", Globalization.CultureInfo.InvariantCulture))
        Next
        Return prj
    End Function

    Public ReadOnly AllePaare() As Integer = {1, 2, 1, 3, 1, 4, 1, 5, 1, 6, 1, 7, 1, 8, 1, 9, 1, 10, 2, 4, 2, 6, 3, 7, 4, 8, 5, 9, 6, 10}
End Module
