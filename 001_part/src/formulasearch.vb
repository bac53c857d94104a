''' <summary>
''' Applies a plan formula to the draws in Form1.dgv1 (column 1: five digits in the order of
''' 全部位置) and keeps the share of draws that it hits in 正确率.
''' </summary>
Module formulasearch
    Public 正确率 As String

    ''' <summary>
    ''' 位置 is 前二 … 后四, or the characters of 全部位置 to use. The items: 胆码, some chosen digit
    ''' is in the formula; 复式, every one is; 大小 and 单双, some chosen digit's class (5 to 9 大,
    ''' odd 单) is; 和尾, the last digit of their sum is. 正确率 is empty with no draws; mode "计划"
    ''' also shows the result in Form1's status label, "测试" only computes.
    ''' </summary>
    Public Sub applyformula(ByVal 类型 As String, ByVal 位置 As String, ByVal 项目 As String, ByVal 公式 As String, ByVal 模式 As String)
        Dim 选位() As Integer
        Select Case 位置
            Case "前二" : 选位 = {0, 1}
            Case "后二" : 选位 = {3, 4}
            Case "前三" : 选位 = {0, 1, 2}
            Case "中三" : 选位 = {1, 2, 3}
            Case "后三" : 选位 = {2, 3, 4}
            Case "前四" : 选位 = {0, 1, 2, 3}
            Case "后四" : 选位 = {1, 2, 3, 4}
            Case Else : 选位 = Enumerable.Range(0, 5).Where(Function(i) 位置.Contains(全部位置(i))).ToArray
        End Select
        Dim 期数, 命中 As Integer
        For Each 行 As DataGridViewRow In Form1.dgv1.Rows
            Dim 号码 As String = 行.Cells(1).Value.ToString
            Dim 数字() As Integer = 选位.Select(Function(i) CInt(CStr(号码(i)))).ToArray
            Dim 中 As Boolean
            Select Case 项目
                Case "胆码" : 中 = 数字.Any(Function(d) 公式.Contains(CStr(d)))
                Case "复式" : 中 = 数字.All(Function(d) 公式.Contains(CStr(d)))
                Case "大小" : 中 = 数字.Any(Function(d) 公式.Contains(If(d >= 5, "大", "小")))
                Case "单双" : 中 = 数字.Any(Function(d) 公式.Contains(If(d Mod 2 = 1, "单", "双")))
                Case "和尾" : 中 = 公式.Contains(CStr(数字.Sum Mod 10))
            End Select
            期数 += 1
            If 中 Then 命中 += 1
        Next
        正确率 = If(期数 = 0, "", Format(命中 / 期数, "0.00%"))
        If 模式 = "计划" Then Form1.ToolStripStatusLabel1.Text = 类型 & " " & 位置 & " " & 项目 & " " & 公式 & " 正确率：" & 正确率
    End Sub
End Module
