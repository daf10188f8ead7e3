Imports System.Runtime.InteropServices
''' <summary>
''' Drives another program's windows through user32, for the second launch's hand-over.
''' </summary>
Module AQ_CtrO
    Private Const WM_SETTEXT As Integer = &HC
    Private Const BM_CLICK As Integer = &HF5

    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Private Function FindWindowEx(ByVal hwndParent As IntPtr, ByVal hwndChildAfter As IntPtr, ByVal lpszClass As String, ByVal lpszWindow As String) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Private Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As String) As IntPtr
    End Function

    ''' <summary>
    ''' Walks down one window level per entry: entry 0 is a top-level window, each next entry a
    ''' child of the window found before, matched on class name and window text ("" is any).
    ''' Returns the window found last, or IntPtr.Zero.
    ''' </summary>
    Public Function ExeFindHwnd(ByVal ClassNames() As String, ByVal WindowTexts() As String) As IntPtr
        Dim Hwnd As IntPtr = IntPtr.Zero
        For i As Integer = 0 To ClassNames.Length - 1
            Hwnd = FindWindowEx(Hwnd, IntPtr.Zero, If(ClassNames(i) = "", Nothing, ClassNames(i)), If(WindowTexts(i) = "", Nothing, WindowTexts(i)))
            If Hwnd = IntPtr.Zero Then Return IntPtr.Zero
        Next
        Return Hwnd
    End Function

    ''' <summary>
    ''' "settext" sets the window's text to Args(0), "click" clicks it.
    ''' </summary>
    Public Sub ExeDoHwnd(ByVal Action As String, ByVal Hwnd As IntPtr, ByVal ParamArray Args() As Object)
        Select Case Action
            Case "settext"
                SendMessage(Hwnd, WM_SETTEXT, IntPtr.Zero, Args(0).ToString)
            Case "click"
                SendMessage(Hwnd, BM_CLICK, IntPtr.Zero, Nothing)
        End Select
    End Sub
End Module
