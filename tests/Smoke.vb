Imports Xunit
Public Class Smoke
    <Fact> Public Sub MsgBoxAnswered()
        TestDb.Init()
        Dim r As MsgBoxResult
        Dim n = TestDb.Answer(Sub() r = MsgBox("Delete it?", MsgBoxStyle.YesNo, "Q"), DialogResult.Yes)
        Assert.Equal(MsgBoxResult.Yes, r)
        Assert.Equal(1, n)
        Assert.Contains("Delete it?", TestDb.LastShown())
        n = TestDb.Answer(Sub() r = MsgBox("Delete it?", MsgBoxStyle.YesNo, "Q"), DialogResult.No)
        Assert.Equal(MsgBoxResult.No, r)
    End Sub
End Class
