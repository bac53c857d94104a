' Downloads a lottery result feed chosen by the lottery name in 彩票名称 and by 低频线路, and turns its
' text into rows of string arrays. The page text is cut on row markers, and the header piece in
' front of the first row is dropped. Each row is then cut again on "opencode": piece 0 becomes the
' first array item and later pieces become the draw values. Two small helpers keep only the digits
' of a string or only the numeric items of an array. Exceptions raised while parsing are caught,
' so callers get whatever rows were built before the failure.
Imports System.Text

Partial Public Class LotteryScraper


    ''' <summary>
    ''' Tests each character with IsNumeric and appends those that pass, so "a1b2" gives "12"; an
    ''' empty string gives an empty result.
    ''' </summary>
    Private Function ExtractDigits(ByVal text As String) As String
        Dim digits As StringBuilder = New StringBuilder()
        For i = 0 To text.Length - 1
            If IsNumeric(text(i)) Then digits.Append(text(i))
        Next
        Return digits.ToString()
    End Function
    ''' <summary>
    ''' Keeps the items for which IsNumeric is true, in their original order; IsNumeric also accepts
    ''' decimals, so {"12", "x", "3.5"} yields {"12", "3.5"}.
    ''' </summary>
    Private Function FilterNumericItems(ByVal items() As String) As String()
        Dim kept As List(Of String) = New List(Of String)
        For i = 0 To items.Length - 1
            If IsNumeric(items(i)) Then kept.Add(items(i))
        Next
        Return kept.ToArray()
    End Function

    Public Function 返回低频彩票数据(ByVal 低频线路 As Integer) As List(Of String())
        Dim 彩票网址 As String
        Dim 列表() As String

        Dim 临时列表 As New List(Of String)
        Dim 中奖1 As New List(Of String)
        Dim 中奖2 As New List(Of String)
        ' The result list lives outside the Try blocks, so a failure partway through still returns
        ' the rows added before it.
        Dim d As New List(Of String())
        Dim t As New System.Text.StringBuilder
        Dim uu As New 返回网页源码

        If 低频线路 = 0 Then

            If 彩票名称 = "风火轮11选5" Then 彩票网址 = "http://f.apiplus.net/lfh11x5.xml"
            If 彩票名称 = "秒秒彩11选5" Then 彩票网址 = "http://f.apiplus.net/mmc11x5.xml"
            If 彩票名称 = "奇趣快三" Then 彩票网址 = "http://f.apiplus.net/mfk3.xml"
            If 彩票名称 = "秒秒彩分分快三" Then 彩票网址 = "http://f.apiplus.net/mmcffk3.xml"
            If 彩票名称 = "锯齿快三" Then 彩票网址 = "http://f.apiplus.net/mjuk3.xml"
            If 彩票名称 = "秒秒彩3D" Then 彩票网址 = "http://f.apiplus.net/mf3d.xml"
            ' The download call sits before the Try, so an exception it raises is not caught by
            ' this method.
            Dim 临时字符 As String = uu.DownloadPage(彩票网址, System.Text.Encoding.UTF8)
            Try
                ' After splitting on the row marker and line separator, item 0 is the text before
                ' the first row and RemoveAt discards it; an empty page leaves no items, so
                ' RemoveAt throws and the Catch returns an empty list.
                If 彩票名称 = "风火轮11选5" Then
                    临时列表 = 临时字符.Split(New String() {"<row expect=", "\r\n"}, StringSplitOptions.RemoveEmptyEntries).ToList
                    临时列表.RemoveAt(0)
                    For i1 = 0 To 临时列表.Count - 1
                        列表 = 临时列表(i1).Split(New String() {"opencode"}, StringSplitOptions.RemoveEmptyEntries)
                        ' Resize pads with Nothing or truncates to exactly eight pieces, so
                        ' indexes 2 to 7 always exist; a row cut into only two pieces gives two
                        ' empty joins, because Join treats Nothing as an empty string.
                        System.Array.Resize(列表, 8)
                        中奖1.Clear()
                        For i2 = 2 To 4
                            中奖1.Add(列表(i2))
                        Next
                        中奖2.Clear()
                        For i2 = 5 To 7
                            中奖2.Add(列表(i2))
                        Next
                        ' Each row becomes {piece 0, pieces 2-4 joined, pieces 5-7 joined}; piece
                        ' 1 is not used in this branch.
                        d.Add({列表(0), Join(中奖1.ToArray, ""), Join(中奖2.ToArray, "")})
                    Next
                    Return d
                End If


                If 彩票名称 = "秒秒彩11选5" Then
                    临时列表 = 临时字符.Split(New String() {"<row expect=", "\r\n"}, StringSplitOptions.RemoveEmptyEntries).ToList
                    临时列表.RemoveAt(0)
                    For i1 = 0 To 临时列表.Count - 1
                        列表 = 临时列表(i1).Split(New String() {"opencode"}, StringSplitOptions.RemoveEmptyEntries)
                        ' Five slots are just enough for indexes 2 to 4, giving a two-item row.
                        System.Array.Resize(列表, 5)
                        中奖1.Clear()
                        For i2 = 2 To 4
                            中奖1.Add(列表(i2))
                        Next
                        d.Add({列表(0), Join(中奖1.ToArray, "")})
                    Next
                    Return d
                End If
                If 彩票名称 = "奇趣快三" Then
                    临时列表 = 临时字符.Split(New String() {"<row expect=", "\r\n"}, StringSplitOptions.RemoveEmptyEntries).ToList
                    临时列表.RemoveAt(0)
                    For i1 = 0 To 临时列表.Count - 1
                        列表 = 临时列表(i1).Split(New String() {"opencode"}, StringSplitOptions.RemoveEmptyEntries)
                        System.Array.Resize(列表, 7)
                        中奖1.Clear()
                        For i2 = 2 To 6
                            中奖1.Add(列表(i2))
                        Next
                        d.Add({列表(0), Join(中奖1.ToArray, "")})
                    Next
                    Return d
                End If


                If 彩票名称 = "秒秒彩分分快三" Then
                    临时列表 = 临时字符.Split(New String() {"<row expect=", "\r\n"}, StringSplitOptions.RemoveEmptyEntries).ToList
                    临时列表.RemoveAt(0)
                    For i1 = 0 To 临时列表.Count - 1
                        列表 = 临时列表(i1).Split(New String() {"opencode"}, StringSplitOptions.RemoveEmptyEntries)
                        ' Fifteen slots are allocated but only indexes 2 to 8 are joined, so
                        ' pieces 9 to 14 are ignored.
                        System.Array.Resize(列表, 15)
                        中奖1.Clear()
                        For i2 = 2 To 8
                            中奖1.Add(列表(i2))
                        Next
                        d.Add({列表(0), Join(中奖1.ToArray, "")})
                    Next
                    Return d
                End If
                If 彩票名称 = "锯齿快三" Then
                    临时列表 = 临时字符.Split(New String() {"<row expect=", "\r\n"}, StringSplitOptions.RemoveEmptyEntries).ToList
                    临时列表.RemoveAt(0)
                    For i1 = 0 To 临时列表.Count - 1
                        列表 = 临时列表(i1).Split(New String() {"opencode"}, StringSplitOptions.RemoveEmptyEntries)
                        System.Array.Resize(列表, 9)
                        中奖1.Clear()
                        For i2 = 2 To 8
                            中奖1.Add(列表(i2))
                        Next
                        d.Add({列表(0), Join(中奖1.ToArray, "")})
                    Next
                    Return d
                End If
                ' This branch has no Return of its own, so it ends at the final Return d with the
                ' same rows.
                If 彩票名称 = "秒秒彩3D" Then
                    临时列表 = 临时字符.Split(New String() {"<row expect=", "\r\n"}, StringSplitOptions.RemoveEmptyEntries).ToList
                    临时列表.RemoveAt(0)
                    For i1 = 0 To 临时列表.Count - 1
                        列表 = 临时列表(i1).Split(New String() {"opencode"}, StringSplitOptions.RemoveEmptyEntries)
                        System.Array.Resize(列表, 9)
                        中奖1.Clear()
                        For i2 = 2 To 8
                            中奖1.Add(列表(i2))
                        Next
                        d.Add({列表(0), Join(中奖1.ToArray, "")})
                    Next
                End If
            Catch ex As Exception
            End Try
        Else
            If 彩票名称 = "江西快3" Then 彩票网址 = "http://f.apiplus.net/jxk3.xml"
            If 彩票名称 = "国30分快三" Then 彩票网址 = "http://f.apiplus.net/30fk3.xml"
            If 彩票名称 = "数字彩11选5" Then 彩票网址 = "http://f.apiplus.net/zssx5.xml"

            Dim 临时字符 As String = uu.DownloadPage(彩票网址, System.Text.Encoding.UTF8)
            Try
                If 彩票名称 = "江西快3" Then
                    临时列表 = 临时字符.Split(New String() {"<row expect=", "\r\n"}, StringSplitOptions.RemoveEmptyEntries).ToList
                    临时列表.RemoveAt(0)
                    For i1 = 0 To 临时列表.Count - 1
                        列表 = 临时列表(i1).Split(New String() {"opencode"}, StringSplitOptions.RemoveEmptyEntries)
                        ' Piece 1 is kept whole instead of joining later pieces; a row without
                        ' "opencode" has a single piece, so indexing piece 1 throws and the rows
                        ' built so far are returned.
                        d.Add({列表(0), 列表(1)})
                    Next
                    Return d
                End If
                If 彩票名称 = "国30分快三" Then
                    临时列表 = 临时字符.Split(New String() {"<row expect=", "\r\n"}, StringSplitOptions.RemoveEmptyEntries).ToList
                    临时列表.RemoveAt(0)
                    For i1 = 0 To 临时列表.Count - 1
                        列表 = 临时列表(i1).Split(New String() {"opencode"}, StringSplitOptions.RemoveEmptyEntries)
                        ' Only the first three characters of piece 1 are kept; a shorter piece
                        ' makes Substring throw, which ends the loop with the earlier rows.
                        d.Add({列表(0), 列表(1).Substring(0, 3)})
                    Next
                    Return d
                End If
                If 彩票名称 = "数字彩11选5" Then
                    临时列表 = 临时字符.Split(New String() {"<row expect=", "\r\n"}, StringSplitOptions.RemoveEmptyEntries).ToList
                    临时列表.RemoveAt(0)
                    For i1 = 0 To 临时列表.Count - 1
                        列表 = 临时列表(i1).Split(New String() {"opencode"}, StringSplitOptions.RemoveEmptyEntries)
                        d.Add({列表(0), 列表(1)})
                    Next
                End If
            Catch ex As Exception
            End Try
        End If

        ' Reached by the 秒秒彩3D and 数字彩11选5 branches, after any caught exception, and for names
        ' with no branch.
        Return d
    End Function

End Class
