Imports Xunit
Public Class Smoke
    <Fact> Public Sub Opens()
        Dim f As New Form
        f.Show()
        Assert.True(f.Visible)
        f.Close()
    End Sub
End Class
