''' <summary>
''' Two toolbar buttons pass the address in Turl to AQ_NetG. One shows the GetUrlTxt result and the
''' other shows the GetRedirURL result, both using "utf-8". Each clears RichTextBox1 first and shows
''' any exception's message instead.
''' </summary>
Public Class FrmTxt

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        RichTextBox1.Text = ""
        Try
            RichTextBox1.Text = AQ_NetG.GetUrlTxt(Turl.Text, "utf-8")
        Catch ex As Exception
            RichTextBox1.Text = ex.Message
        End Try
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        RichTextBox1.Text = ""
        Try
            RichTextBox1.Text = AQ_NetG.GetRedirURL(Turl.Text, "utf-8", False)
        Catch ex As Exception
            RichTextBox1.Text = ex.Message
        End Try
    End Sub


End Class
