''' <summary>
''' Every screen whose designer loads resources is created with them.
''' </summary>
Public Class FormTests
    <Fact>
    Public Sub EveryFormWithResourcesIsCreated()
        For Each t In {GetType(frmLANRERIA), GetType(frmLogo), GetType(frmErrCol), GetType(frmErrColBox),
                       GetType(frmEditMessungen), GetType(frmEditLinien), GetType(frmShowFile), GetType(frmEditOptPrg),
                       GetType(frmCompERI), GetType(frmFileToFile), GetType(frmCtrlCreatePDF)}
            ' Each form is built through its parameterless constructor, which runs the designer
            ' and its resource loading; a missing icon or resource fails here, and Using disposes
            ' the form.
            Using frm As Form = CType(Activator.CreateInstance(t), Form)
                Assert.NotNull(frm.Icon)
            End Using
        Next
    End Sub
End Class
