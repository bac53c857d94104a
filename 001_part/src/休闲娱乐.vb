''' <summary>
''' Navigates the full-window browser to one fixed external page whenever this form loads.
''' </summary>
Public Class 休闲娱乐

    Private Sub 在线游戏_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '加载游戏
        Me.WebBrowser1.Navigate("http://www.lottery-plans.example/jd/xxyl/index.html")
    End Sub
End Class
