Public Class OptionsTests
    <Fact>
    Public Sub LoadOptionsOnMissingFileGivesErrCode2()
        Dim opt As New clsOptPrg
        opt.Filename = Path.Combine(Path.GetTempPath(), "fehlt-" & Guid.NewGuid().ToString() & ".INI")
        Dim err = opt.LoadOptions()
        Assert.NotNull(err)
        Assert.Equal(2, err.ErrCode)
    End Sub
End Class
