''' <summary>
''' The program's windows as its user drives them, on the main window's default instance, which
''' formulafavorite and formulasearch use too.
''' </summary>
Public Class PartTests
    ''' <summary>
    ''' gs.xml lies beside the program, where formulafavorite reads it and saves it back.
    ''' </summary>
    Private Shared ReadOnly 收藏文件 As String = IO.Path.Combine(Application.StartupPath, "gs.xml")
    ''' <summary>
    ''' Their digits give the worked rates below; for example the 百 digits are 2, 7, 5 and 4.
    ''' </summary>
    Private Shared ReadOnly 开奖号码() As String = {"01234", "56789", "13579", "02468"}

    Private Shared Function 主窗口() As Form1
        ' The default instance is the one that the favourites window and formulasearch read, so
        ' the tests fill this grid and no new Form1.
        Dim f = 宗师计划.My.MyProject.Forms.Form1
        If Not f.Visible Then f.Show()
        ' DoEvents lets the Load and Shown work of a newly shown window run before the test reads
        ' it.
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Puts the test's draws into the main window's grid.</summary>
    Private Shared Function 放入开奖(ByVal ParamArray 号码() As String) As Form1
        Dim f = 主窗口()
        ' Issues are numbered 20261215-001 upward in the order the draws are given.
        f.dgv1.Rows.Clear()
        For i = 0 To 号码.Length - 1
            f.dgv1.Rows.Add("20261215-" & Format(i + 1, "000"), 号码(i), "")
        Next
        Return f
    End Function

    Private Shared Sub 写收藏(ByVal 行() As String)
        ' Each row becomes gs1, gs2 and so on, in the form formula$type-position-item, written in
        ' gb2312 as the header declares.
        IO.File.WriteAllText(收藏文件, "<?xml version=""1.0"" encoding=""gb2312""?><gs>" &
            String.Join("", 行.Select(Function(r, i) "<gs" & (i + 1) & ">" & r & "</gs" & (i + 1) & ">")) & "</gs>", Encoding.GetEncoding("gb2312"))
    End Sub

    ''' <summary>Writes gs.xml with these rows and opens the favourites on it.</summary>
    Private Shared Function 打开收藏夹(ByVal ParamArray 行() As String) As formulafavorite
        写收藏(行)
        Dim f As New formulafavorite
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Answers the next message box with Yes, from a timer on this thread.</summary>
    Private Shared Sub 下个提示答是()
        ' A message box blocks the test's thread, so a timer on that thread polls the open windows
        ' every 100 ms; it stops before clicking, so only one box is answered.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   For Each b In f.Controls.OfType(Of Button)()
                                       If b.Text.Replace("&", "") = "Yes" Then t.Stop() : b.PerformClick() : Exit Sub
                                   Next
                               Next
                           End Sub
        t.Start()
    End Sub

    <Fact>
    Public Sub Form1_shows_the_latest_100_draws_of_the_chosen_lottery()
        Dim f = 主窗口()
        ' Changing the selection reloads the grid, and the stub seeds its digits with the class
        ' id, so two lotteries show different draws.
        Assert.Equal({"重庆时时彩", "天津时时彩", "新疆时时彩", "江西时时彩"}, f.ComboBox1.Items.Cast(Of String))
        f.ComboBox1.SelectedIndex = 1
        Dim 天津 = f.dgv1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value.ToString).ToList
        f.ComboBox1.SelectedIndex = 0
        Assert.Equal(100, f.dgv1.RowCount)
        Assert.Equal(100, 天津.Count)
        Assert.NotEqual(天津, f.dgv1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value.ToString).ToList)
        For i = 1 To 99
            ' The grid lists the newest draw first, so each issue sorts after the one below it.
            Assert.True(String.CompareOrdinal(f.dgv1.Item(0, i - 1).Value, f.dgv1.Item(0, i).Value) > 0)
        Next
        Assert.Matches("^\d{5}$", f.dgv1.Item(1, 0).Value)
        Assert.DoesNotContain("失败", f.ToolStripStatusLabel1.Text)
    End Sub

    <Fact>
    Public Sub The_menu_opens_every_window()
        Dim f = 主窗口()
        Dim 收藏夹已开 As Boolean
        ' This window is opened modally, so PerformClick would not return; closing it from Shown
        ' lets the loop go on.
        AddHandler 宗师计划.My.MyProject.Forms.formulafavorite.Shown, Sub(s, e)
                                                                      收藏夹已开 = True
                                                                      CType(s, Form).Close()
                                                                  End Sub
        For Each item As ToolStripMenuItem In f.MenuStrip1.Items
            item.PerformClick()
            Application.DoEvents()
            If item.Text <> "数据收藏夹" Then
                ' Each other window is found by a Name equal to the menu text; Single fails if
                ' none or more than one matches.
                Dim 窗口 = Application.OpenForms.Cast(Of Form).Single(Function(w) w.Name = item.Text)
                Assert.True(窗口.Visible)
                窗口.Close()
            End If
        Next
        Assert.True(收藏夹已开)
    End Sub

    <Fact>
    Public Sub 号码直选_lists_each_box_into_the_results()
        Dim f As New 号码直选
        f.Show()
        f.Hmzx_TextBox1.Text = "123" & vbCrLf & "456"
        f.Hmzx_TextBox3.Text = "789"
        ' Button1 puts box 1 into the results and Button3 puts box 3, each replacing what was
        ' there.
        f.Button1.PerformClick()
        Assert.Equal("123" & vbCrLf & "456", f.Hmzx_TextBox4.Text)
        f.Button3.PerformClick()
        Assert.Equal("789", f.Hmzx_TextBox4.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub The_favourites_load_add_delete_and_save_on_close()
        Dim f = 打开收藏夹("12$二星-前二-胆码", "大$五星-万千百十个-大小")
        Assert.Equal(2, f.dgv1.RowCount)
        ' Column 1 holds the part after $ and column 0 the formula.
        Assert.Equal("五星-万千百十个-大小", f.dgv1.Item(1, 1).Value)

        f.sc_ComboBox4.Text = "任选" : f.sc_ComboBox2.Text = "万十" : f.sc_ComboBox1.Text = "和尾"
        f.TextBox1.Text = "35"
        f.Button5.PerformClick()
        ' A new row joins the type, position and item with dashes, takes its formula from
        ' TextBox1, and is added at the end.
        Assert.Equal("任选-万十-和尾", f.dgv1.Item(1, 2).Value)

        f.dgv1.CurrentCell = f.dgv1.Item(0, 0)
        下个提示答是()
        ' The delete asks for confirmation, which the timer answers Yes, so the current first row
        ' goes and 大 moves up.
        f.Button4.PerformClick()
        Assert.Equal(2, f.dgv1.RowCount)
        Assert.Equal("大", f.dgv1.Item(0, 0).Value)

        f.Close()
        Dim doc As New Xml.XmlDocument
        doc.Load(收藏文件)
        Assert.Equal({"大$五星-万千百十个-大小", "35$任选-万十-和尾"}, doc.DocumentElement.ChildNodes.Cast(Of Xml.XmlNode).Select(Function(n) n.InnerText))
        ' The file is rewritten on close with the rows numbered again, so the last element is gs2
        ' and not gs3.
        Assert.Equal("gs2", doc.DocumentElement.LastChild.Name)
    End Sub

    <Fact>
    Public Sub The_type_combo_refills_the_position_and_item_lists()
        Dim f = 打开收藏夹()
        Dim 列表 = Function(c As ComboBox) c.Items.Cast(Of Object).Select(Function(o) o.ToString).ToArray
        f.sc_ComboBox4.SelectedIndex = 0
        Assert.Equal({"万", "千", "百", "十", "个"}, 列表(f.sc_ComboBox2))
        Assert.Equal({"胆码", "大小", "单双", "和尾"}, 列表(f.sc_ComboBox1))
        f.sc_ComboBox4.SelectedIndex = 2
        Assert.Equal({"前三", "中三", "后三"}, 列表(f.sc_ComboBox2))
        Assert.Equal({"胆码", "复式", "大小", "单双", "和尾"}, 列表(f.sc_ComboBox1))
        f.sc_ComboBox4.SelectedIndex = 5
        Dim 任选 = 列表(f.sc_ComboBox2)
        ' 任选 offers every non-empty set of the five positions, 2^5 - 1 = 31, from single positions
        ' up to 万千百十个.
        Assert.Equal(31, 任选.Length)
        Assert.Equal({"万", "千", "百", "十", "个", "万千", "万百"}, 任选.Take(7))
        Assert.Equal({"千百十个", "万千百十个"}, 任选.Skip(29))
        f.Close()
    End Sub

    <Theory>
    <InlineData(0, "大$定位胆-百-大小", 1, "50.00%")>
    <InlineData(4, "大$五星-万千百十个-大小", 2, "75.00%")>
    <InlineData(5, "3$任选-万十-和尾", 4, "50.00%")>
    Public Sub 使用_puts_the_formula_into_the_matching_tab_and_calculates(ByVal 类型 As Integer, ByVal 行 As String, ByVal 项目 As Integer, ByVal 正确率 As String)
        ' Each case scores the formula on the four draws; for example 万 plus 十 gives tails 3, 3, 8
        ' and 6, so formula 3 hits 2 of 4, 50%.
        Dim 主 = 放入开奖(开奖号码)
        写收藏({行})
        ' Modal as the menu opens it, since 使用 reads the dialog's controls after Close.
        Dim f As New formulafavorite
        ' The dialog is shown modally, so its 使用 button is clicked from Shown.
        AddHandler f.Shown, Sub() f.Button3.PerformClick()
        f.ShowDialog()

        Assert.Equal(类型, 主.TabControl1.SelectedIndex)
        Dim 项目页 As TabControl
        If 类型 = 0 Then
            Dim 位置页 As TabControl = 主.TabControl1.SelectedTab.Controls(0)
            Assert.Equal("百", 位置页.SelectedTab.Text)
            项目页 = 位置页.SelectedTab.Controls(0)
        ElseIf 类型 = 4 Then
            项目页 = 主.TabControl18
        Else
            项目页 = 主.TabControl19
            ' For 任选 the positions are given by which checkboxes in Panel5 are ticked.
            Assert.Equal({"万", "十"}, 主.Panel5.Controls.Cast(Of CheckBox).Where(Function(c) c.Checked).Select(Function(c) c.Text))
        End If
        Assert.Equal(项目, 项目页.SelectedIndex)
        Assert.Equal(行.Split("$"c)(0), 项目页.SelectedTab.Controls(0).Text)
        Assert.EndsWith("正确率：" & 正确率, 主.ToolStripStatusLabel1.Text)
    End Sub

    <Fact>
    Public Sub 全部测试准确率_fills_the_accuracy_of_every_row()
        放入开奖(开奖号码)
        Dim f = 打开收藏夹("2$定位胆-百-胆码", "0156$二星-前二-复式", "3$任选-万十-和尾")
        ' The current first row must be scored with its own cells, not with what is being edited.
        f.TextBox1.Text = "9"
        ' With TextBox1 used instead, 9 would score 0% on 百; the row's own formula 2 hits only
        ' 01234, giving 25%.
        f.Button1.PerformClick()
        Assert.Equal({"25.00%", "50.00%", "50.00%"}, f.dgv1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(2).Value.ToString))
        f.Close()
    End Sub

    <Fact>
    Public Sub 计算_applies_the_formula_of_the_selected_tab()
        Dim f = 放入开奖(开奖号码)
        f.TabControl1.SelectedIndex = 3
        Dim 位置页 As TabControl = f.TabControl1.SelectedTab.Controls(0)
        位置页.SelectedIndex = 1
        Dim 项目页 As TabControl = 位置页.SelectedTab.Controls(0)
        项目页.SelectedIndex = 3
        项目页.SelectedTab.Controls(0).Text = "双"
        f.Button3.PerformClick()
        ' 后四 of 01234, 56789, 13579, 02468: only 3579 has no even digit.
        Assert.Equal("四星 后四 单双 双 正确率：75.00%", f.ToolStripStatusLabel1.Text)
    End Sub

    <Theory>
    <InlineData("定位胆", "百", "胆码", "2", "25.00%")>
    <InlineData("二星", "前二", "复式", "0156", "50.00%")>
    <InlineData("二星", "后二", "大小", "大", "75.00%")>
    <InlineData("三星", "中三", "单双", "单", "75.00%")>
    <InlineData("三星", "后三", "和尾", "9", "25.00%")>
    <InlineData("任选", "万十", "和尾", "3", "50.00%")>
    Public Sub Each_rule_counts_the_draws_that_it_hits(ByVal 类型 As String, ByVal 位置 As String, ByVal 项目 As String, ByVal 公式 As String, ByVal 正确率 As String)
        放入开奖(开奖号码)
        ' On 中三 the rule 单 hits 123, 678 and 357 but not 246, since a draw counts once it has any
        ' odd digit.
        formulasearch.applyformula(类型, 位置, 项目, 公式, "测试")
        Assert.Equal(正确率, formulasearch.正确率)
    End Sub

    <Fact>
    Public Sub An_empty_grid_leaves_the_accuracy_empty()
        放入开奖()
        formulasearch.applyformula("五星", 全部位置, "胆码", "1", "测试")
        ' With no draws there is nothing to divide by, so the rate stays empty and is not shown as
        ' 0%.
        Assert.Equal("", formulasearch.正确率)
    End Sub
End Class
