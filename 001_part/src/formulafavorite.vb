Imports System.Xml
''' <summary>
''' Each grid row is one saved formula. Column 0 holds the formula text, column 1 holds a key of
''' star type, position and search item joined by "-", and column 2 holds the accuracy, which is
''' only filled by the test button and is never written to disk.
''' </summary>
Public Class formulafavorite
    ''' <summary>
    ''' Rebuilds the whole file each time. Each row becomes an element gs1, gs2, … under the root
    ''' gs, holding "formula$key". For example, a formula "12" with the key "二星-前二-胆码" is saved as
    ''' &lt;gs1&gt;12$二星-前二-胆码&lt;/gs1&gt;. Both cells of every row must hold a value.
    ''' </summary>
    Friend Sub saveformula()
        Dim xmldoc As New XmlDocument
        xmldoc.AppendChild(xmldoc.CreateXmlDeclaration("1.0", "gb2312", ""))
        xmldoc.AppendChild(xmldoc.CreateElement("gs"))
        For i = 0 To dgv1.RowCount - 1
            Dim a As XmlElement
            a = xmldoc.CreateElement("gs" & (i + 1))
            a.InnerText = dgv1.Item(0, i).Value.ToString & "$" & dgv1.Item(1, i).Value.ToString
            xmldoc.DocumentElement.AppendChild(a)
        Next
        xmldoc.Save(Application.StartupPath & "\gs.xml")
    End Sub

    ''' <summary>
    ''' Saving here covers every way the dialog ends, including the close done by the 使用 button.
    ''' </summary>
    Private Sub formulafavorite_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        saveformula()
    End Sub

    Private Sub formulafavorite_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim xmldoc As New XmlDocument
        xmldoc.Load(Application.StartupPath & "\gs.xml")
        ' The grid is cleared first so that loading again does not duplicate rows.
        dgv1.Rows.Clear()
        Dim a As XmlElement
        a = xmldoc.DocumentElement
        For i = 0 To a.ChildNodes.Count - 1
            ' The split on "$" fills the cells in order, so a "$" inside the formula text would
            ' push part of it into the key column.
            dgv1.Rows.Add(a.ChildNodes(i).InnerText.Split("$"c))
        Next
        a = Nothing
        ' The first row became current while it was still empty, so it is loaded here.
        dgv1_CurrentCellChanged(dgv1, EventArgs.Empty)
    End Sub

    Private Sub dgv1_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgv1.CurrentCellChanged
        Dim l As String
        ' Mono's grid makes a new row current before it sets the row's values.
        If Me.dgv1.CurrentCell Is Nothing OrElse Me.dgv1.CurrentRow.Cells(1).Value Is Nothing Then Exit Sub

        ' The key must split into exactly three parts, as written by the add button.
        l = dgv1.Item(1, Me.dgv1.CurrentCell.RowIndex).Value.ToString

        Dim a() As String = l.Split("-"c)
        ' The type is set before the other two, because its change handler rebinds their lists.
        Me.sc_ComboBox4.Text = a(0)
        Me.sc_ComboBox2.Text = a(1)
        Me.sc_ComboBox1.Text = a(2)
        Me.TextBox1.Text = Me.dgv1.Item(0, Me.dgv1.CurrentCell.RowIndex).Value.ToString
    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' The key is built in the same order that the cell-change handler splits it.
        dgv1.Rows.Add(Me.TextBox1.Text, Me.sc_ComboBox4.Text & "-" & Me.sc_ComboBox2.Text & "-" & Me.sc_ComboBox1.Text)
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If MsgBox("将要删除当前公式，你确认了吗？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' The grid selects one full row at a time, so SelectedRows(0) is the current row.
            dgv1.Rows.Remove(dgv1.SelectedRows(0))
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If Me.dgv1.CurrentCell Is Nothing Or Me.TextBox1.Text = "" Then MsgBox("请先选择要使用的公式。") : Exit Sub
        ' Closing first runs the save in FormClosing, and DoEvents lets the close finish before
        ' the main window is driven.
        Me.Close()
        Application.DoEvents()
        Dim a() As Control
        With Form1
            ' The type index picks the matching tab, so TabControl1's tab order must follow the
            ' type list, from 定位胆 as 0 up to 任选 as 5.
            .TabControl1.SelectedIndex = Me.sc_ComboBox4.SelectedIndex

            If Me.sc_ComboBox4.Text = "任选" Then
                ' A checkbox stays checked only when its caption occurs in the position string;
                ' for example, "万千" checks 万 and 千 and clears the rest.
                For Each c As CheckBox In .Panel5.Controls
                    If Me.sc_ComboBox2.Text.Contains(c.Text) Then
                        c.Checked = True
                    Else
                        c.Checked = False
                    End If
                Next
                .TabControl19.SelectedIndex = Me.sc_ComboBox1.SelectedIndex
                a = Findcontrol(False, .TabControl19.SelectedTab, "TextBox")
                ' The first TextBox found in the selected item tab receives the formula.
                a(0).Text = Me.dgv1.CurrentRow.Cells(0).Value.ToString
                a = Findcontrol(False, .TabControl19.SelectedTab, "NumericUpDown")
            ElseIf Me.sc_ComboBox4.Text = "五星" Then

                .TabControl18.SelectedIndex = Me.sc_ComboBox1.SelectedIndex
                a = Findcontrol(False, .TabControl18.SelectedTab, "TextBox")
                a(0).Text = Me.dgv1.CurrentRow.Cells(0).Value.ToString
                a = Findcontrol(False, .TabControl18.SelectedTab, "NumericUpDown")
            Else
                ' For the other types, the selected tab holds a nested TabControl of positions,
                ' whose selected tab holds another TabControl of items. Both indexes come from the
                ' combos, and the formula goes into the innermost tab.
                CType(.TabControl1.SelectedTab.Controls(0), TabControl).SelectedIndex = Me.sc_ComboBox2.SelectedIndex
                CType(CType(.TabControl1.SelectedTab.Controls(0), TabControl).SelectedTab.Controls(0), TabControl).SelectedIndex = Me.sc_ComboBox1.SelectedIndex
                a = Findcontrol(False, CType(CType(.TabControl1.SelectedTab.Controls(0), TabControl).SelectedTab.Controls(0), TabControl).SelectedTab, "TextBox")
                a(0).Text = Me.dgv1.CurrentRow.Cells(0).Value.ToString
                a = Findcontrol(False, CType(CType(.TabControl1.SelectedTab.Controls(0), TabControl).SelectedTab.Controls(0), TabControl).SelectedTab, "NumericUpDown")

            End If

            ' Runs the main window's action with the settings just applied.
            .Button3.PerformClick()
        End With
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        For i = 0 To Me.dgv1.RowCount - 1
            ' The row is made current and loaded into the combos and textbox, as Load does, since
            ' the cell-change handler does not fire for the row that is already current. Those are
            ' then read as this row's settings, and the resulting 正确率 is written to column 2.
            Me.dgv1.CurrentCell = Me.dgv1.Item(0, i)
            dgv1_CurrentCellChanged(dgv1, EventArgs.Empty)
            formulasearch.applyformula(Me.sc_ComboBox4.Text, Me.sc_ComboBox2.Text, Me.sc_ComboBox1.Text, Me.TextBox1.Text, "测试")
            Me.dgv1.Item(2, i).Value = formulasearch.正确率

            Application.DoEvents()
        Next
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub sc_ComboBox4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sc_ComboBox4.SelectedIndexChanged
        Dim list As New List(Of String)
        Select Case Me.sc_ComboBox4.Text
            Case "定位胆"
                ' Each character of 全部位置 becomes one position choice.
                Me.sc_ComboBox2.DataSource = 全部位置.ToCharArray
            Case "二星"
                Me.sc_ComboBox2.DataSource = New String() {"前二", "后二"}
            Case "三星"
                Me.sc_ComboBox2.DataSource = New String() {"前三", "中三", "后三"}
            Case "四星"
                Me.sc_ComboBox2.DataSource = New String() {"前四", "后四"}
            Case "五星"
                Me.sc_ComboBox2.DataSource = New String() {"万千百十个"}
            Case "任选"
                ' For 任选, every combination of 1 to 5 positions from 全部位置 is listed, smallest
                ' groups first.
                For j = 1 To 5
                    Dim matrix() As String = combination(全部位置.ToCharArray, j)
                    For y As Integer = 0 To matrix.Length - 1
                        list.Add(matrix(y))
                    Next
                Next
                Me.sc_ComboBox2.DataSource = list.ToArray
        End Select
        Select Case Me.sc_ComboBox4.Text
            Case "定位胆"
                Me.sc_ComboBox1.DataSource = New String() {"胆码", "大小", "单双", "和尾"}
            Case "五星"
                Me.sc_ComboBox1.DataSource = New String() {"胆码", "复式", "大小", "单双", "和尾"}
            Case Else
                Me.sc_ComboBox1.DataSource = 全部计划类型
        End Select

    End Sub

    Private Sub sc_ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sc_ComboBox1.SelectedIndexChanged
        Dim a As ComboBox = sender
        With Form1
            ' Rows 19, 39 and 99 are the 20th, 40th and 100th rows, so the main grid must have at
            ' least that many rows for these choices.
            If a.Text = "最近20期" Then
                a.Text = .dgv1.Item(0, 19).Value.ToString
            ElseIf a.Text = "最近40期" Then
                a.Text = .dgv1.Item(0, 39).Value.ToString
            ElseIf a.Text = "最近100期" Then
                a.Text = .dgv1.Item(0, 99).Value.ToString
            End If
        End With
    End Sub
End Class
