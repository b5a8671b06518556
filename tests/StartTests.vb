Public Class StartTests
    <Fact>
    Public Sub Start_OpensNotConnectedWithOnlyPortAboutAndExitEnabled()
        Using d As New FormDriver
            Assert.True(d.Form.Visible)
            Assert.Equal("Not Connected", d.Status())
            For Each name In {"ButtonPORT", "ButtonAbout", "ButtonEXIT"}
                Assert.True(d.Find(Of Button)(name).Enabled, name)
            Next
            For Each name In {"ButtonDL", "ButtonSET", "ButtonERASE", "ButtonGE"}
                Assert.False(d.Find(Of Button)(name).Enabled, name)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub About_ShowsTheHelpAndOkHidesIt()
        Using d As New FormDriver
            ' The status is preset to another text first, so the check after About shows that
            ' showing the help sets it back to "Not Connected".
            d.Find(Of Label)("LabelStatus").Text = "Not Connected - port lost"
            d.Click("ButtonAbout")
            Assert.True(d.Find(Of Panel)("Panel3").Visible)
            Assert.StartsWith("There are 3 basic steps", d.Find(Of TextBox)("TextBox5").Text)
            Assert.Equal("Not Connected", d.Status())
            d.Click("Button4")
            Assert.False(d.Find(Of Panel)("Panel3").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Exit_ClosesTheWindow()
        Using d As New FormDriver
            d.Click("ButtonEXIT")
            ' The form may not hide within the click's own message pump, so the check waits for
            ' it.
            Assert.True(d.WaitFor(Function() Not d.Form.Visible))
        End Using
    End Sub
End Class
