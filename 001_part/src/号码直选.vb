''' <summary>
''' Copies either the pool list or the hand-filtered list into the results box, chosen by which
''' button is pressed, without parsing the text.
''' </summary>
Public Class 号码直选
    '列出结果
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Replaces any earlier result word for word; an empty source clears the box.
        Hmzx_TextBox4.Text = Hmzx_TextBox1.Text
    End Sub

    '列出结果
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Hmzx_TextBox4.Text = Hmzx_TextBox3.Text
    End Sub

    Private Sub 号码直选_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub
End Class
