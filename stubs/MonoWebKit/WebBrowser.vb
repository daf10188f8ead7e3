' Stand-in for the browser engine behind Mono's WebBrowser (MONO_BROWSER_ENGINE=webkit):
' it fetches pages but renders nothing and runs no script; InvokeScript prints the script.
Imports System.Net
Imports Mono.WebBrowser
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit
    Public Class WebBrowser
        Implements IWebBrowser, INavigation, IDocument

        Event LoadStarted As LoadStartedEventHandler Implements IWebBrowser.LoadStarted
        Event LoadCommited As LoadCommitedEventHandler Implements IWebBrowser.LoadCommited
        Event LoadFinished As LoadFinishedEventHandler Implements IWebBrowser.LoadFinished
        ReadOnly Property Url As String Implements IDocument.Url
        Property Html As String = ""

        ''' <summary>
        ''' Creates no native view and returns True whatever the handle or size, where the real
        ''' engines build their browser window on this handle.
        ''' </summary>
        Function Load(handle As IntPtr, width As Integer, height As Integer) As Boolean Implements IWebBrowser.Load
            Return True
        End Function

        ReadOnly Property Initialized As Boolean = True Implements IWebBrowser.Initialized
        ReadOnly Property Navigation As INavigation Implements IWebBrowser.Navigation
            Get
                Return Me
            End Get
        End Property
        ReadOnly Property Document As IDocument Implements IWebBrowser.Document
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Unlike a real engine, which loads asynchronously, Go fetches the page synchronously and
        ''' raises all three load events on the calling thread before it returns. An address that is
        ''' not absolute http or https (file:, about:blank) is ignored and raises no event.
        ''' </summary>
        Sub Go(url As String) Implements INavigation.Go
            Dim u As Uri = Nothing
            If Not Uri.TryCreate(url, UriKind.Absolute, u) OrElse (u.Scheme <> "http" AndAlso u.Scheme <> "https") Then Return
            Html = ""
            Try
                Using c As New WebClient With {.Encoding = Text.Encoding.UTF8}
                    Html = c.DownloadString(url)
                End Using
            Catch
            End Try
            _Url = url
            RaiseEvent LoadStarted(Me, New LoadStartedEventArgs(url, ""))
            RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(url))
            RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(url))
        End Sub

        Sub Go(url As String, flags As LoadFlags) Implements INavigation.Go
            Go(url)
        End Sub

        Sub Reload() Implements INavigation.Reload
            Go(Url)
        End Sub

        Sub Reload(o As ReloadOption) Implements INavigation.Reload
            Go(Url)
        End Sub

        ''' <summary>
        ''' Always returns "", where a real engine returns what the script evaluates to.
        ''' </summary>
        Function InvokeScript(script As String) As String Implements IDocument.InvokeScript
            Console.WriteLine(script)
            Console.Out.Flush()
            Return ""
        End Function

        ' Everything below is required by the interfaces and does nothing.
        ' (CreateNewWindow's delegate returns a value: VB only accepts it in this parameter-list form.)
        Event CreateNewWindow(sender As Object, e As CreateNewWindowEventArgs) Implements IWebBrowser.CreateNewWindow
        Event Ev As EventHandler Implements IWebBrowser.Focus, IDocument.LoadStopped
        Event NodeEv As NodeEventHandler Implements IWebBrowser.KeyDown, IWebBrowser.KeyPress, IWebBrowser.KeyUp, IWebBrowser.MouseClick, IWebBrowser.MouseDoubleClick, IWebBrowser.MouseDown, IWebBrowser.MouseEnter, IWebBrowser.MouseLeave, IWebBrowser.MouseMove, IWebBrowser.MouseUp,
            INode.Click, INode.DoubleClick, INode.KeyDown, INode.KeyPress, INode.KeyUp, INode.MouseDown, INode.MouseEnter, INode.MouseLeave, INode.MouseMove, INode.MouseOver, INode.MouseUp, INode.OnBlur, INode.OnFocus
        Event Alert As AlertEventHandler Implements IWebBrowser.Alert
        Event ContextMenuShown As ContextMenuEventHandler Implements IWebBrowser.ContextMenuShown
        Event NavigationRequested As NavigationRequestedEventHandler Implements IWebBrowser.NavigationRequested
        Event ProgressChanged As ProgressChangedEventHandler Implements IWebBrowser.ProgressChanged
        Event SecurityChanged As SecurityChangedEventHandler Implements IWebBrowser.SecurityChanged
        Event StatusChanged As StatusChangedEventHandler Implements IWebBrowser.StatusChanged

        Sub None() Implements IWebBrowser.Activate, IWebBrowser.Deactivate, IWebBrowser.FocusOut, IWebBrowser.Shutdown, INavigation.Home, INavigation.Stop : End Sub
        Sub None(s As String) Implements IWebBrowser.ExecuteScript, IWebBrowser.Render, IDocument.Write, INode.FireEvent : End Sub
        Sub None(html As String, uri As String, type As String) Implements IWebBrowser.Render : End Sub
        Sub None(data As Byte()) Implements IWebBrowser.Render : End Sub
        Sub None(focus As FocusOption) Implements IWebBrowser.FocusIn : End Sub
        Sub None(i As Integer) Implements INavigation.Go : End Sub
        Sub None(i As Integer, j As Integer) Implements IWebBrowser.Resize : End Sub
        Sub None(i As Integer, relative As Boolean) Implements INavigation.Go : End Sub
        Sub None(name As String, h As [Delegate]) Implements INode.AttachEventHandler, INode.DetachEventHandler : End Sub
        Sub None(name As String, h As EventHandler) Implements INode.AttachEventHandler, INode.DetachEventHandler : End Sub
        Function No() As Boolean Implements INavigation.Back, INavigation.Forward : End Function
        Function Same(o As Object) As Boolean Implements INode.Equals : End Function
        Function Hash() As Integer Implements INode.GetHashCode, IDocument.GetHashCode : End Function
        Function NoNode(n As INode) As INode Implements INode.AppendChild, INode.RemoveChild : End Function
        Function NoNode(n As INode, m As INode) As INode Implements INode.InsertBefore, INode.ReplaceChild : End Function
        Function NoAttribute(name As String) As IAttribute Implements IDocument.CreateAttribute : End Function
        Function NoElement(name As String) As IElement Implements IDocument.CreateElement, IDocument.GetElementById : End Function
        Function NoElement(x As Integer, y As Integer) As IElement Implements IDocument.GetElement : End Function
        Function NoElements(name As String) As IElementCollection Implements IDocument.GetElementsByTagName : End Function
        Property Offline As Boolean Implements IWebBrowser.Offline
        Property NoText As String Implements IDocument.ActiveLinkColor, IDocument.BackColor, IDocument.Background, IDocument.Charset, IDocument.Cookie, IDocument.ForeColor, IDocument.LinkColor, IDocument.Title, IDocument.VisitedLinkColor, INode.Value
            Get
                Return Nothing
            End Get
            Set
            End Set
        End Property
        ReadOnly Property NoString As String Implements IDocument.Domain, INode.LocalName
        ReadOnly Property NoWindow As IWindow Implements IWebBrowser.Window, IDocument.Window
        ReadOnly Property NoneElement As IElement Implements IDocument.Active, IDocument.Body, IDocument.DocumentElement
        ReadOnly Property NoneElements As IElementCollection Implements IDocument.Anchors, IDocument.Applets, IDocument.Forms, IDocument.Images, IDocument.Links
        ReadOnly Property NoneNode As INode Implements INode.FirstChild, INode.LastChild, INode.Next, INode.Parent, INode.Previous
        ReadOnly Property Owner As IDocument Implements INode.Owner
        ReadOnly Property Attributes As IAttributeCollection Implements INode.Attributes
        ReadOnly Property ChildNodes As INodeList Implements INode.ChildNodes
        ReadOnly Property Type As NodeType Implements INode.Type
        ReadOnly Property AccessibleObject As IntPtr Implements INode.AccessibleObject
        ReadOnly Property DocType As IDocumentType Implements IDocument.DocType
        ReadOnly Property Implementation As IDOMImplementation Implements IDocument.Implementation
        ReadOnly Property Stylesheets As IStylesheetList Implements IDocument.Stylesheets
        ReadOnly Property CanGoBack As Boolean Implements INavigation.CanGoBack, INavigation.CanGoForward
        ReadOnly Property HistoryCount As Integer Implements INavigation.HistoryCount
    End Class
End Namespace
