''' <summary>
''' Sets AppName and AppVer, calls CheckAdServer, fills FrmMain ads if Ad_show, then sets FrmMain's
''' title.
''' </summary>
Module AQ_APPset_Templ


    Public Sub ADLoad_Temple()
        AppName = "GitRepM"
        AppVer = "1.0"
        CheckAdServer()
        If Ad_show Then
            FillAd(FrmMain, Url_ad_txt, 3)
        End If
        FrmMain.Text = GetRandLine(Url_title_txt, "T")
    End Sub

End Module
