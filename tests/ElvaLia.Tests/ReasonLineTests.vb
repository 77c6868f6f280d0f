Imports System.Drawing
Imports Xunit

' 失敗畫面：標題下的說明行（失敗原因）要畫出來
Public Class ReasonLineTests
    <Fact>
    Public Sub FailureScreen_DrawsItsReasonLine()
        Using install As New TestInstall()
            ' The reason line must not be empty before checking that it is drawn.
            Dim model = UpdaterScreenModels.BuildFailure(install.CompatibilityOptions(), "UPDATER_STARTUP_FAILED", UpdateLaunchDecision.ForFailure("UPDATER_STARTUP_FAILED", False))
            Assert.NotEqual("", model.Description)
            Using form As New UpdaterPreviewForm(), bmp As New Bitmap(UpdaterPreviewForm.LogicalWidth, 420)
                ' A scale of 1.0 makes logical units equal bitmap pixels, so the fixed pixel band
                ' below lines up with the layout.
                form.ApplyScale(1.0F)
                form.SetModel(model)
                form.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
                ' 說明行：卡片頂 74 + 16 + 標題 28 + 4 起，一行高；文字是淺色
                Dim lit = 0
                ' 74 + 16 + 28 + 4 = 122 gives the top of the band, and rows 122 to 140 cover one
                ' line. More than 50 bright pixels in that band counts as drawn text.
                For x = 46 To 594
                    For y = 122 To 140
                        If bmp.GetPixel(x, y).GetBrightness() > 0.4F Then lit += 1
                    Next
                Next
                Assert.True(lit > 50, $"說明行沒有畫出：{lit}")
            End Using
        End Using
    End Sub
End Class
