''' <summary>
''' Loads its own fixed external page into the docked browser on opening.
''' </summary>
Public Class 信誉娱乐

    Private Sub 信誉娱乐_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.WebBrowser1.Navigate("http://www.lottery-plans.example/xypt3.html")
    End Sub
End Class
