''' <summary>
''' The position and item lists that the plan windows share, and the helpers that walk them.
''' </summary>
Module publicfunction
    ''' <summary>
    ''' The five positions in draw order: 定位胆's positions are its characters, 五星's position is
    ''' the whole string, and 任选's choices are combinations of it.
    ''' </summary>
    Public Const 全部位置 As String = "万千百十个"
    Public 全部计划类型() As String = {"胆码", "复式", "大小", "单双", "和尾"}

    ''' <summary>
    ''' Every combination of 个数 characters, each keeping the characters' order, listed in that
    ''' order: 万千百 taken 2 at a time gives 万千, 万百, 千百.
    ''' </summary>
    Public Function combination(ByVal 字符() As Char, ByVal 个数 As Integer) As String()
        If 个数 = 0 Then Return {""}
        Dim 结果 As New List(Of String)
        For i = 0 To 字符.Length - 个数
            For Each 其余 In combination(字符.Skip(i + 1).ToArray, 个数 - 1)
                结果.Add(字符(i) & 其余)
            Next
        Next
        Return 结果.ToArray
    End Function

    ''' <summary>
    ''' The controls in 容器 whose type name is 类型名: its direct children, or all its descendants
    ''' when 递归 is True.
    ''' </summary>
    Public Function Findcontrol(ByVal 递归 As Boolean, ByVal 容器 As Control, ByVal 类型名 As String) As Control()
        Dim 结果 As New List(Of Control)
        For Each c As Control In 容器.Controls
            If c.GetType.Name = 类型名 Then 结果.Add(c)
            If 递归 Then 结果.AddRange(Findcontrol(True, c, 类型名))
        Next
        Return 结果.ToArray
    End Function
End Module
