Imports telvivik

Public Class SearchTests
    Public Sub New()
        StartProgram()
    End Sub

    <Fact>
    Public Sub BrowseByLength()
        SelectNode("字数\4字")
        Assert.Equal("查到记录数：123", MeNet.mnuText.Text)
        Assert.Contains("一马当先", GridWords())
    End Sub
End Class
