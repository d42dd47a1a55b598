Imports System.Drawing

Public Class FormTests
    <Fact>
    Public Sub StartOpensWindowWithImagesAndDownloadedBanner()
        WithForm(Sub(form)
                     Assert.True(form.Visible)
                     Assert.NotNull(form.BackgroundImage)
                     Assert.NotNull(form.picConnBtn.BackgroundImage)
                     Assert.NotNull(form.Icon)
                     Assert.Equal(New Size(215, 102), form.picBanner.Image.Size)
                     Assert.Equal("V 1.0", form.lblVersion.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ConnectShowsAccountAndConnectionAndCountsTime()
        WithForm(Sub(form)
                     SignIn(form, "member", "member123")
                     Assert.True(Until(Function() form.timerConnect.Enabled))
                     Assert.True(Connected())
                     Assert.Equal("프리미엄 30M/TIGER", form.lblProductName.Text)
                     Assert.Equal("2099-12-31", form.lblVpnEndDate.Text)
                     Assert.Equal("127.0.0.1", form.lblNASIP.Text)
                     Assert.Equal("127.0.0.1", form.lblUseIP.Text)
                     Assert.StartsWith("만료 -", form.lblRemainDay.Text)
                     Assert.Equal(Date.Now.ToString("yyyy년 MM월 dd일"), form.lblConnStartTime1.Text)
                     Assert.Empty(Messages)
                     Assert.True(Until(Function() form.lblConnTime.Text = "00:00:01", 3))
                 End Sub)
    End Sub
End Class
