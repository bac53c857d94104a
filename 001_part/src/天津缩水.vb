''' <summary>
''' Points the docked browser at one fixed external page once the form loads.
''' </summary>
Public Class 天津缩水

    Private Sub 天津缩水_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.WebBrowser1.Navigate("http://tools.cjcp.com.cn/gl/ssc/tj.html")
    End Sub

End Class
