''' <summary>
''' Fills the window with a browser that opens one fixed external page on load.
''' </summary>
Public Class 彩讯资讯

    Private Sub 飞机大战_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '加载彩讯资讯
        Me.WebBrowser1.Navigate("http://www.lottery-plans.example/jd/cxzx/index.html")
    End Sub
End Class
