''' <summary>
''' Opens Form1 and checks its designer state: Button5, Button8 and Button9 carry their job
''' captions, Button5 is enabled and Button1 is not.
''' </summary>
Public Class FormTests
    <Fact>
    Public Sub Form1_opens_with_its_buttons()
        Using f As New Form1
            f.Show()
            Application.DoEvents()
            Assert.True(f.Visible)
            Assert.True(f.Controls("Button5").Enabled)
            Assert.Equal("Datafile", f.Controls("Button5").Text)
            Assert.Equal("Produkte", f.Controls("Button8").Text)
            Assert.Equal("Connection", f.Controls("Button9").Text)
            Assert.False(f.Controls("Button1").Enabled)
        End Using
    End Sub
End Class
