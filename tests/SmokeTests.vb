Imports Xunit
Public Class SmokeTests
    <Fact>
    Public Sub Constructs()
        Using c As New PWCATALOGUE.ctrlDeviceCatalogue()
            Assert.Equal(7, c.imgTree.Images.Count)
            Assert.Equal(2, c.imgShowTreeView.Images.Count)
        End Using
    End Sub
End Class
