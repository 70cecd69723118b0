Public Class StartTests
    <Fact>
    Sub BannerOpensOverDimmedBackingAndFades()
        Dim b As frmMiniT = StartBanner(300)
        Ui.Run(Sub()
                   Dim back As frmBack = TETRAinfo.My.MyProject.Forms.frmBack
                   Assert.Equal("TETRAcontrol® - (c) " & Now.ToString("yyyy") & " Example Corp", b.lbl1.Text)
                   Assert.Equal(FormBorderStyle.None, b.FormBorderStyle)
                   Assert.True(back.Visible)
                   Assert.Equal(b.Bounds, back.Bounds)
                   Assert.Equal(0.4, back.Opacity, 2)
                   Assert.NotNull(b.notifyIcon1.Icon)
               End Sub)
        Assert.True(WaitFor(Function() Not b.Visible, 20000))
    End Sub
End Class
