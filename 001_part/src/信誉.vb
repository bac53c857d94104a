''' <summary>
''' Shows one fixed external page in a window-filling browser on load.
''' </summary>
Public Class 信誉

    Private Sub 信誉_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.WebBrowser1.Navigate("http://www.lottery-plans.example/xypt2.html")
    End Sub
End Class
