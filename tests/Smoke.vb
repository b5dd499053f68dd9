Public Class Smoke
    <Fact>
    Public Sub Starts()
        MT1215.modMT1215.sub初期設定()
        Assert.True(MT1215.gobjTANTO IsNot Nothing)
    End Sub
End Class
