' Settings form that copies values between the imported shared settings and its controls. On load
' it fills both combo boxes, loads the stored settings and shows them. Button1 copies the controls
' back into the settings and saves them, while Button2 reloads the stored settings.
Imports ObsaLio.M_Set

Public Class FrmSet

    Private Sub TabPage1_Click(sender As System.Object, e As System.EventArgs) Handles TabPage1.Click

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Copy the controls first so UpdateSetXML saves the edited values.
        CK2SetXML()
        UpdateSetXML()
        MsgBox("成功更新配置")
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        LoadSetXML()
        LoadSetXML2CK()
        MsgBox("成功重新载入配置")
    End Sub

    Function LoadSetXML2CK() As Boolean
        Dim TT As Integer
        ' Indices run 0 to THI inclusive, so SelCk and WebSoSet need THI+1 entries.
        For TT = 0 To THI
            SelCk(TT).Checked = WebSoSet(TT)
        Next
        ' Items are 1 to 10, so WebPstep 3 selects index 2.
        CbPn.SelectedIndex = WebPstep - 1
        ' Index follows the item order added at load.
        CbDieUrl.SelectedIndex = DieUrlTreatWay
        TOut.Text = UrlTimeOUT
        Return True
    End Function

    Function CK2SetXML() As Boolean
        Dim TT As Integer
        For TT = 0 To THI
            WebSoSet(TT) = SelCk(TT).Checked
        Next
        WebPstep = CbPn.Text '搜索页数
        Dim TimeOutValue As Integer
        ' TryParse leaves 0 for blank or invalid text, so the check below falls back to 5.
        Integer.TryParse(TOut.Text, TimeOutValue)
        UrlTimeOUT = TimeOutValue
        If UrlTimeOUT <= 0 Then
            UrlTimeOUT = 5
        End If
        DieUrlTreatWay = CbDieUrl.SelectedIndex
        Return True
    End Function

    Private Sub FrmSet_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim TT As Integer
        '初始化页码选择框
        CbPn.Items.Clear()
        For TT = 1 To 10
            CbPn.Items.Add(TT)
        Next
        '超时选择
        CbDieUrl.Items.Clear()
        CbDieUrl.Items.Add("正常显示")
        CbDieUrl.Items.Add("不显示")
        CbDieUrl.Items.Add("显示但标记")

        LoadSetXML()
        LoadSetXML2CK()
    End Sub

    '关闭
    Private Sub ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton1.Click
        Close()
    End Sub

    Private Sub ToolStripButton2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton2.Click
        FrmTxt.Show()
    End Sub


End Class
