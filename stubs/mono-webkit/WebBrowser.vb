' Stand-in for the browser engine that Mono's WebBrowser control loads (MONO_BROWSER_ENGINE=webkit,
' assembly mono-webkit found through MONO_PATH). It renders nothing: Navigation.Go fetches the page
' over HTTP, its text becomes the document, then LoadFinished is raised; a failed fetch gives an
' empty document. Every other member answers the default of its type.
' Visual Basic can't declare IWebBrowser's CreateNewWindow event (its delegate returns a value), so
' the engine is a proxy that answers the calls of IWebBrowser and INavigation.
Imports System.Net
Imports System.Reflection
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports Mono.WebBrowser

Namespace Mono.WebKit

    <Engine()>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Friend Class EngineAttribute
        Inherits ProxyAttribute

        Public Overrides Function CreateInstance(ByVal serverType As Type) As MarshalByRefObject
            Return CType(New Engine().GetTransparentProxy(), MarshalByRefObject)
        End Function
    End Class

    Friend Class Engine
        Inherits RealProxy
        Implements IRemotingTypeInfo

        Private finished As LoadFinishedEventHandler
        Private page As Object

        Public Sub New()
            MyBase.New(GetType(WebBrowser))
        End Sub

        Public Property TypeName As String Implements IRemotingTypeInfo.TypeName

        Public Function CanCastTo(ByVal fromType As Type, ByVal o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            Return fromType Is GetType(IWebBrowser) OrElse fromType Is GetType(DOM.INavigation)
        End Function

        Public Overrides Function Invoke(ByVal msg As IMessage) As IMessage
            If TypeOf msg Is Activation.IConstructionCallMessage Then
                Return Services.EnterpriseServicesHelper.CreateConstructionReturnMessage(msg, CType(GetTransparentProxy(), MarshalByRefObject))
            End If
            Dim [call] = CType(msg, IMethodCallMessage)
            Dim result As Object = Nothing
            Select Case [call].MethodName
                Case "Load", "get_Initialized" : result = True
                Case "get_Navigation" : result = GetTransparentProxy()
                Case "get_Document" : result = page
                Case "add_LoadFinished" : finished = [Delegate].Combine(finished, [call].Args(0))
                Case "remove_LoadFinished" : finished = [Delegate].Remove(finished, [call].Args(0))
                Case "Go"
                    If TypeOf [call].Args(0) Is String Then Go([call].Args(0))
                Case Else : result = DefaultOf([call].MethodBase)
            End Select
            Return New ReturnMessage(result, Nothing, 0, [call].LogicalCallContext, [call])
        End Function

        Private Sub Go(ByVal url As String)
            Dim text As String = ""
            Try
                Using client As New WebClient With {.Encoding = System.Text.Encoding.UTF8}
                    text = client.DownloadString(url)
                End Using
            Catch ex As WebException
            End Try
            page = New Node(GetType(DOM.IDocument), text, url).GetTransparentProxy()
            If finished IsNot Nothing Then finished(Me.GetTransparentProxy(), New LoadFinishedEventArgs(url))
        End Sub

        Friend Shared Function DefaultOf(ByVal method As MethodBase) As Object
            Dim type = CType(method, MethodInfo).ReturnType
            If type.IsValueType AndAlso type IsNot GetType(Void) Then Return Activator.CreateInstance(type)
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' The fetched page as an IDocument whose DocumentElement's OuterHTML is the page's text and whose
    ''' Url is the address.
    ''' </summary>
    Friend Class Node
        Inherits RealProxy

        Private ReadOnly text, url As String

        Public Sub New(ByVal type As Type, ByVal text As String, ByVal url As String)
            MyBase.New(type)
            Me.text = text
            Me.url = url
        End Sub

        Public Overrides Function Invoke(ByVal msg As IMessage) As IMessage
            Dim [call] = CType(msg, IMethodCallMessage)
            Dim result As Object
            Select Case [call].MethodName
                Case "get_DocumentElement" : result = New Node(GetType(DOM.IElement), text, url).GetTransparentProxy()
                Case "get_OuterHTML", "get_InnerHTML", "get_InnerText", "get_OuterText" : result = text
                Case "get_Url" : result = url
                Case Else : result = Engine.DefaultOf([call].MethodBase)
            End Select
            Return New ReturnMessage(result, Nothing, 0, [call].LogicalCallContext, [call])
        End Function
    End Class
End Namespace
