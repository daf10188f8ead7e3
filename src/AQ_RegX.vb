' Extracts text with regular expressions. AQRegXList runs a pattern over a text and fills a
' template once per match, replacing [name] placeholders with named-group values. A placeholder
' written [<rule>name] first passes its group value through RegTxtFun together with the whole
' Match. Html2Text turns HTML into plain text, and AQRegX1 reports the url group of a pattern's
' matches.
Imports System.Text.RegularExpressions
Module AQ_RegX
    ''' <summary>
    ''' 正则表达式循环获取变量，[]里面的变量必须是?<>得到的变量，中间支持<id|link>，这样的格式，会自动调用后面的过滤函数。
    ''' </summary>
    ''' <param name="Txt">要搜索的文本</param>
    ''' <returns>ArrayList</returns>
    Public Function AQRegXList(ByVal Txt As String, ByVal Regx As String, Optional ByVal ResF As String = "[p1]-[<f>p2]") As ArrayList
        '1   计算正则表达式中有多少变量
        Dim list1 As New ArrayList
        ' Collects group names written as (?<name>...) in the pattern.
        ' "<id>(?<id>[0-9]{4})</id>(.*?)<link>(?<l>.*?)</link>" gives {"id","l"}.
        Dim M2 As MatchCollection = Regex.Matches(Regx, "\(\?\<(?<p>[\s\S]*?)\>")
        Dim MC_Count As Integer = M2.Count
        Dim RegxArr(0) As String '保存正则表达式中所有的变量
        If MC_Count > 0 Then
            ReDim RegxArr(MC_Count - 1)
            Dim tl As Integer = 0
            For Each MA As Match In M2
                RegxArr(tl) = MA.Groups("p").Value
                tl = tl + 1
            Next
        End If
        M2 = Nothing

        '2   RegxResF是否都在正则表达式中呢? Regx = "<id>(?<id>[0-9]{4})</id>(.*?)<link>(?<l>.*?)</link>"
        Dim M As MatchCollection = Regex.Matches(ResF, "\[(?<p>[\S]*?)\]")
        Dim MT_count As Integer = M.Count
        Dim RX_ok As Boolean = True
        Dim RS_Arr(0) As String '保存要过滤的结果中的所有值
        If MT_count > 0 Then
            ReDim RS_Arr(MT_count - 1)
        End If
        Dim ti As Integer = 0

        For Each MA As Match In M
            Dim str As String = MA.Groups("p").Value
            RS_Arr(ti) = str
            ti = ti + 1 '得到值
            str = Regex.Replace(str, "<[^>]+>", "")
            ' One placeholder naming a group absent from the pattern fails the whole call.
            If Not RegxArr.Contains(str) Then
                RX_ok = False
            End If
        Next
        M = Nothing

        '3	循环运算获取每行结果 
        If Not RX_ok Then '未全部包含 
            ' A mismatch shows a message box and returns an empty list.
            MsgBox("模板中出现变量与正则表达式中出现变量不匹配。")
            Return list1
        End If

        Dim liss As String = ResF
        Dim Li_Count As Integer = 0

        Dim M3 As MatchCollection = Regex.Matches(Txt, Regx)
        Dim CM3 As Integer = M3.Count
        If CM3 > 0 Then

            For Each mm As Match In M3
                Li_Count = Li_Count + 1
                ' This is false only when the template has no placeholders. In that case each
                ' match's full text is added.
                If (MC_Count > 0) And (MT_count > 0) Then
                    Dim tii As Integer = 0
                    liss = ResF
                    For tii = 0 To MT_count - 1
                        '循环处理相关值,得到各自的Byval,然后替换到liss中
                        Dim my As MatchCollection = Regex.Matches(RS_Arr(tii), "<(?<rule>[^>]+)>")
                        If my.Count > 0 Then
                            Dim strRule As String = my(0).Groups("rule").Value
                            Dim strCom As String = Regex.Replace(RS_Arr(tii), "<[^>]+>", "")
                            ' For "[<k,alt>p2]", va becomes {"k","alt"} and then gets the Match
                            ' appended as its last element. ori is group p2's value.
                            Dim va() As Object = strRule.Split(",")
                            Dim ori As String = mm.Groups(strCom).Value
                            Dim ArgCount = va.Length
                            ReDim Preserve va(ArgCount)
                            va(ArgCount) = mm
                            ' va is passed as the ParamArray array itself, so RegTxtFun sees the
                            ' rule name at index 0 and the Match last.
                            Dim outs As String = RegTxtFun(ori, va)
                            ' String.Replace substitutes every occurrence of the placeholder in
                            ' the line.
                            liss = liss.Replace("[" & RS_Arr(tii) & "]", outs)
                        Else
                            Dim str1 As String = mm.Groups(RS_Arr(tii)).Value
                            liss = liss.Replace("[" & RS_Arr(tii) & "]", str1)
                        End If
                    Next
                    list1.Add(liss)
                Else '未设置过滤结果
                    list1.Add(mm.ToString)
                End If
            Next

        End If
        M3 = Nothing
        Return list1
    End Function

    ''' <summary>
    ''' 对RegXListTxt中提取出的文本进行自定义处理.
    ''' </summary>
    Public Function RegTxtFun(ByVal Txt As String, ByVal ParamArray Args() As Object) As String
        Dim str As String = Txt
        Select Case Args(0)
            Case "f"
            Case "k"
                If Txt = "" Then
                    str = CType((Args(Args.Length - 1)), Match).Groups(Args(1).ToString).ToString
                Else
                    str = Txt
                End If
        End Select
        Return str
    End Function

    ''' <summary>
    ''' 从HTML中提取文本信息.
    ''' </summary>
    Public Function Html2Text(ByVal htmlStr As String) As String
        If String.IsNullOrEmpty(htmlStr) Then
            Return ""
        End If

        ' Style and script blocks are removed whole before the generic tag pattern runs, so their
        ' contents do not survive as text. The lazy match stops at the first closing tag.
        Dim regex1 As String = "<style[^>]*?>[\s\S]*?<\/style>" '定义style的正则表达式
        Dim regex2 As String = "<script[^>]*?>[\s\S]*?<\/script>" '定义script的正则表达式
        Dim regex3 As String = "<[^>]+>" '定义HTML标记的正则表达式，过滤Html标签

        htmlStr = Regex.Replace(htmlStr, regex1, "", RegexOptions.IgnoreCase) '删除style
        htmlStr = Regex.Replace(htmlStr, regex2, "", RegexOptions.IgnoreCase) '删除script
        htmlStr = Regex.Replace(htmlStr, regex3, "") '删除html
        ' Only tabs and line feeds are removed; carriage returns, spaces and entities such as
        ' &nbsp; remain.
        htmlStr = Regex.Replace(htmlStr, "\t|\n", "") '删除制表符

        Return htmlStr.Trim() '去除首尾空格
    End Function

    ''' <summary>
    ''' No return type is declared, so the function returns Object. Each match overwrites the result
    ''' with its url group, so the last match's value is returned. The header and count text survive
    ''' only when nothing matches, and an invalid pattern returns the exception message.
    ''' </summary>
    Public Function AQRegX1(ByVal Txt As String, ByVal Regx As String)

        Dim tmpMatchResults As String = "Match Results"
        Dim i As Integer = 0
        Try '获取匹配结果
            Dim mc As MatchCollection = Regex.Matches(Txt, Regx)
            tmpMatchResults &= vbCrLf & "Matches Counts:" & mc.Count.ToString
            For Each myMatch As Match In mc
                i += 1
                tmpMatchResults = myMatch.Groups("url").Value
            Next
        Catch ex As Exception
            tmpMatchResults = ex.Message
        End Try
        Return tmpMatchResults

    End Function


End Module
