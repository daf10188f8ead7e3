Module AQ_GSoHtm
    ''' <summary>
    ''' The main window's title. A second launch finds the running copy by it.
    ''' </summary>
    Public FrmMainName As String = "Nx搜索能手"
End Module
