''' <summary>
''' The main window: the draws of the chosen lottery in dgv1, newest first, the plan formulas in
''' TabControl1's nested tabs, 计算 to apply one, and a menu that opens every other window.
''' </summary>
Public Class Form1
    Dim 下载器 As New Updater.LotteryScraper

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 定位胆 to 四星 each hold, as Controls(0), a TabControl of positions in formulafavorite's
        ' order, and each position tab a TabControl of items.
        Dim 位置表()() As String = {全部位置.Select(Function(c) CStr(c)).ToArray, New String() {"前二", "后二"}, New String() {"前三", "中三", "后三"}, New String() {"前四", "后四"}}
        For i = 0 To 3
            Dim 位置页 As New TabControl With {.Dock = DockStyle.Fill}
            For Each 位置 In 位置表(i)
                Dim 页 As New TabPage(位置)
                页.Controls.Add(添加项目页(New TabControl With {.Dock = DockStyle.Fill}, If(i = 0, {"胆码", "大小", "单双", "和尾"}, 全部计划类型)))
                位置页.TabPages.Add(页)
            Next
            TabControl1.TabPages(i).Controls.Add(位置页)
        Next
        添加项目页(TabControl18, 全部计划类型)
        添加项目页(TabControl19, 全部计划类型)

        下载器.StatusLabel = ToolStripStatusLabel1
        ComboBox1.Items.AddRange(下载器.全部彩票名称)
        ComboBox1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Adds one tab for each item, each holding one TextBox for the formula.
    ''' </summary>
    Private Function 添加项目页(ByVal 项目页 As TabControl, ByVal 项目() As String) As TabControl
        For Each 项 In 项目
            Dim 页 As New TabPage(项)
            页.Controls.Add(New TextBox With {.Location = New Point(6, 6), .Width = 300})
            项目页.TabPages.Add(页)
        Next
        Return 项目页
    End Function

    '下载最新100期
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        下载器.彩票名称 = CStr(ComboBox1.SelectedItem)
        Dim 开奖 As List(Of String()) = 下载器.手动下载数据("多期", 100, 0)
        dgv1.Rows.Clear()
        For i = 开奖.Count - 1 To 0 Step -1
            dgv1.Rows.Add(开奖(i))
        Next
    End Sub

    '计算
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim 位置 As String, 项目页 As TabControl
        Select Case TabControl1.SelectedTab.Text
            Case "五星"
                位置 = 全部位置 : 项目页 = TabControl18
            Case "任选"
                位置 = String.Join("", From c As CheckBox In Panel5.Controls Where c.Checked Select c.Text)
                项目页 = TabControl19
            Case Else
                Dim 位置页 As TabControl = TabControl1.SelectedTab.Controls(0)
                位置 = 位置页.SelectedTab.Text : 项目页 = 位置页.SelectedTab.Controls(0)
        End Select
        formulasearch.applyformula(TabControl1.SelectedTab.Text, 位置, 项目页.SelectedTab.Text, Findcontrol(False, 项目页.SelectedTab, "TextBox")(0).Text, "计划")
    End Sub

    Private Sub 号码直选ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 号码直选ToolStripMenuItem.Click
        号码直选.Show()
    End Sub

    Private Sub 数据收藏夹ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 数据收藏夹ToolStripMenuItem.Click
        ' Modal, because its 使用 button goes on reading its own controls after Close.
        formulafavorite.ShowDialog()
    End Sub

    Private Sub 天津缩水ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 天津缩水ToolStripMenuItem.Click
        天津缩水.Show()
    End Sub

    Private Sub 上海时时乐缩水ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 上海时时乐缩水ToolStripMenuItem.Click
        上海时时乐缩水.Show()
    End Sub

    Private Sub 彩讯资讯ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 彩讯资讯ToolStripMenuItem.Click
        彩讯资讯.Show()
    End Sub

    Private Sub 休闲娱乐ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 休闲娱乐ToolStripMenuItem.Click
        休闲娱乐.Show()
    End Sub

    Private Sub 信誉ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 信誉ToolStripMenuItem.Click
        信誉.Show()
    End Sub

    Private Sub 信誉娱乐ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 信誉娱乐ToolStripMenuItem.Click
        信誉娱乐.Show()
    End Sub
End Class
