' Stand-in for a browser engine behind Mono's WebBrowser control (loaded when
' MONO_BROWSER_ENGINE=webkit, as the assembly "mono-webkit"). A plain stand-in, not a renderer: it
' draws nothing. It fetches pages over HTTP, parses them with HtmlAgilityPack, hands out the DOM
' objects that Mono's HtmlDocument and HtmlElement call, and submits forms when a submit input is
' clicked.
Imports System.Collections.Specialized
Imports System.Net
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Activation
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports System.Runtime.Remoting.Services
Imports System.Threading
Imports Mono.WebBrowser
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    ''' <summary> What the engine does; the proxy of WebBrowser hands IWebBrowser's calls to it by name. </summary>
    Public Class Engine
        Implements INavigation

        Private Context As SynchronizationContext
        Private Current As Document

        Public ReadOnly Property Document As IDocument
            Get
                Return Current
            End Get
        End Property

        ''' <summary> Fetches the address (a bare host means http://host/) and loads the answer. </summary>
        Public Sub Go(url As String) Implements INavigation.Go
            If Not url.Contains("://") Then url = "http://" & url
            Request(New Uri(url).ToString(), Nothing)
        End Sub

        ''' <summary> Raises LoadStarted, then fetches on a worker thread and loads the answer on the caller's thread. </summary>
        Friend Sub Request(url As String, form As NameValueCollection, Optional method As String = "GET")
            Dim started As New LoadStartedEventArgs(url, "")
            RaiseEvent LoadStarted(Me, started)
            If started.Cancel Then Return
            Context = If(SynchronizationContext.Current, New SynchronizationContext())
            ThreadPool.QueueUserWorkItem(Sub(state) Fetch(url, form, method))
        End Sub

        Private Sub Fetch(url As String, form As NameValueCollection, method As String)
            Dim html As String
            Dim address = url
            Try
                Using client As New WebClient
                    If method.Equals("POST", StringComparison.OrdinalIgnoreCase) Then
                        html = Text.Encoding.UTF8.GetString(client.UploadValues(url, "POST", form))
                    Else
                        If form IsNot Nothing AndAlso form.Count > 0 Then address = url.Split("?"c)(0) & "?" & String.Join("&", form.AllKeys.Select(Function(k) Uri.EscapeDataString(k) & "=" & Uri.EscapeDataString(form(k))))
                        html = client.DownloadString(address)
                    End If
                End Using
            Catch ex As System.Exception
                html = "<html><head><title>Cannot display the page</title></head><body>" & Web.HttpUtility.HtmlEncode(ex.Message) & "</body></html>"
            End Try
            Context.Post(Sub(state) Finish(address, html), Nothing)
        End Sub

        Private Sub Finish(url As String, html As String)
            Current = New Document(Me, url, html)
            RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(url))
            RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(url))
        End Sub

        Public Function Load(handle As IntPtr, width As Integer, height As Integer) As Boolean
            Return True
        End Function

        Public ReadOnly Property Initialized As Boolean = True
        Public ReadOnly Property Navigation As INavigation
            Get
                Return Me
            End Get
        End Property
        Public ReadOnly Property Window As IWindow
        Public Property Offline As Boolean
        Public Sub Shutdown() : End Sub
        Public Sub FocusIn(focus As FocusOption) : End Sub
        Public Sub FocusOut() : End Sub
        Public Sub Activate() : End Sub
        Public Sub Deactivate() : End Sub
        Public Sub Resize(width As Integer, height As Integer) : End Sub
        Public Sub Render(data As Byte()) : End Sub
        Public Sub Render(html As String) : End Sub
        Public Sub Render(html As String, uri As String, contentType As String) : End Sub
        Public Sub ExecuteScript(script As String) : End Sub
        Public ReadOnly Property CanGoBack As Boolean Implements INavigation.CanGoBack
        Public ReadOnly Property CanGoForward As Boolean Implements INavigation.CanGoForward
        Public ReadOnly Property HistoryCount As Integer Implements INavigation.HistoryCount
        Public Function Back() As Boolean Implements INavigation.Back
            Return False
        End Function
        Public Function Forward() As Boolean Implements INavigation.Forward
            Return False
        End Function
        Public Sub Home() Implements INavigation.Home : End Sub
        Public Sub Reload() Implements INavigation.Reload : End Sub
        Public Sub Reload(options As ReloadOption) Implements INavigation.Reload : End Sub
        Public Sub [Stop]() Implements INavigation.Stop : End Sub
        Public Sub Go(offset As Integer) Implements INavigation.Go : End Sub
        Public Sub Go(offset As Integer, relative As Boolean) Implements INavigation.Go : End Sub
        Public Sub Go(url As String, flags As LoadFlags) Implements INavigation.Go
            Go(url)
        End Sub

        Public Event LoadStarted As LoadStartedEventHandler
        Public Event LoadCommited As LoadCommitedEventHandler
        Public Event LoadFinished As LoadFinishedEventHandler
        Public Event KeyDown As NodeEventHandler
        Public Event KeyPress As NodeEventHandler
        Public Event KeyUp As NodeEventHandler
        Public Event MouseClick As NodeEventHandler
        Public Event MouseDoubleClick As NodeEventHandler
        Public Event MouseDown As NodeEventHandler
        Public Event MouseEnter As NodeEventHandler
        Public Event MouseLeave As NodeEventHandler
        Public Event MouseMove As NodeEventHandler
        Public Event MouseUp As NodeEventHandler
        Public Event Focus As EventHandler
        Public Event Alert As AlertEventHandler
        Public Event ProgressChanged As ProgressChangedEventHandler
        Public Event StatusChanged As StatusChangedEventHandler
        Public Event SecurityChanged As SecurityChangedEventHandler
        Public Event ContextMenuShown As ContextMenuEventHandler
        Public Event NavigationRequested As NavigationRequestedEventHandler
    End Class

    '''
    ''' The engine Mono's browser control creates. IWebBrowser has an event whose delegate returns a
    ''' value (CreateNewWindow), which Visual Basic cannot declare, so the class is created as a
    ''' transparent proxy that casts to IWebBrowser and hands each call to an Engine by name. Calls the
    ''' engine has no member for (CreateNewWindow's handlers) are taken and do nothing.
    '''
    <EngineProxy>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class EngineProxyAttribute
        Inherits ProxyAttribute

        Public Overrides Function CreateInstance(serverType As Type) As MarshalByRefObject
            Return CType(New EngineProxy(serverType).GetTransparentProxy(), MarshalByRefObject)
        End Function
    End Class

    Public Class EngineProxy
        Inherits RealProxy
        Implements IRemotingTypeInfo

        Private ReadOnly Target As New Engine

        Public Sub New(serverType As Type)
            MyBase.New(serverType)
        End Sub

        Public Property TypeName As String Implements IRemotingTypeInfo.TypeName

        Public Function CanCastTo(fromType As Type, o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            Return fromType.IsAssignableFrom(GetType(WebBrowser)) OrElse fromType Is GetType(IWebBrowser)
        End Function

        Public Overrides Function Invoke(message As IMessage) As IMessage
            Dim construction = TryCast(message, IConstructionCallMessage)
            If construction IsNot Nothing Then Return EnterpriseServicesHelper.CreateConstructionReturnMessage(construction, CType(GetTransparentProxy(), MarshalByRefObject))
            Dim [call] = CType(message, IMethodCallMessage)
            Dim method = GetType(Engine).GetMethod([call].MethodName, CType([call].MethodSignature, Type()))
            Dim result As Object = Nothing
            If method IsNot Nothing Then result = method.Invoke(Target, [call].Args)
            Return New ReturnMessage(result, Nothing, 0, [call].LogicalCallContext, [call])
        End Function
    End Class

End Namespace
