''' <summary>
''' Loads one fixed external web page into the window-filling browser on open.
''' </summary>
Public Class 上海时时乐缩水

    Private Sub 上海时时乐缩水_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.WebBrowser1.Navigate("http://tools.cjcp.com.cn/gl/ssl/")
    End Sub
End Class
