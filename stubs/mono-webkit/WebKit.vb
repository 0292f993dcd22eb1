' A stand-in for the browser engine that Mono lacks here. With MONO_BROWSER_ENGINE=webkit,
' Mono.WebBrowser loads this assembly for System.Windows.Forms.WebBrowser. It keeps the page's
' body as text, finds elements by id in it and raises the load and click events the control
' needs. It draws nothing. It runs the page's script blocks with Jint, a JavaScript interpreter,
' with document standing for this document and window.external for the control's
' ObjectForScripting; an element's innerText set by a script is written into the body.
Imports System.Net
Imports System.Reflection
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Activation
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports System.Runtime.Remoting.Services
Imports System.Text.RegularExpressions
Imports Jint
Imports Jint.Runtime.Interop
Imports Mono.WebBrowser
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    ''' <summary>
    ''' The type Mono.WebBrowser creates. VB cannot implement IWebBrowser (its CreateNewWindow
    ''' event returns a value), so the attribute hands out a proxy to an Engine instead.
    ''' </summary>
    <EngineProxy>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    Public Class EngineProxyAttribute
        Inherits ProxyAttribute
        Public Overrides Function CreateInstance(ServerType As Type) As MarshalByRefObject
            Return New Engine().TransparentProxy
        End Function
    End Class

    ''' <summary>
    ''' Forwards interface calls by name to the public members of a plain object. Members it
    ''' lacks answer a default value; events are kept in the object's Handlers.
    ''' </summary>
    Friend Class Proxy
        Inherits RealProxy
        Implements IRemotingTypeInfo
        Private ReadOnly Target As Node

        ''' <summary>
        ''' Typed as the interface, not as the context bound WebBrowser: Mono calls such a proxy
        ''' directly, bypassing Invoke, when a finalizer runs at exit.
        ''' </summary>
        Sub New(Target As Node)
            MyBase.New(Target.InterfaceType)
            Me.Target = Target
        End Sub
        Public Property TypeName As String Implements IRemotingTypeInfo.TypeName
        Public Function CanCastTo(FromType As Type, O As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            Return FromType.IsAssignableFrom(Target.InterfaceType)
        End Function
        Public Overrides Function Invoke(Msg As IMessage) As IMessage
            If TypeOf Msg Is IConstructionCallMessage Then
                Return EnterpriseServicesHelper.CreateConstructionReturnMessage(Msg, GetTransparentProxy())
            End If
            Dim Request = CType(Msg, IMethodCallMessage)
            Dim Method = CType(Request.MethodBase, MethodInfo)
            Dim Name = Method.Name
            Dim Result As Object = Nothing
            If Name.StartsWith("add_") Then
                Target.Handlers(Name.Substring(4)) = [Delegate].Combine(Target.Handler(Name.Substring(4)), Request.Args(0))
            ElseIf Name.StartsWith("remove_") Then
                Target.Handlers(Name.Substring(7)) = [Delegate].Remove(Target.Handler(Name.Substring(7)), Request.Args(0))
            Else
                Dim Found = Target.GetType.GetMethod(Name, Method.GetParameters.Select(Function(P) P.ParameterType).ToArray)
                Try
                    If Found IsNot Nothing Then
                        Result = Found.Invoke(Target, Request.Args)
                    ElseIf Method.ReturnType.IsValueType AndAlso Method.ReturnType IsNot GetType(Void) Then
                        Result = Activator.CreateInstance(Method.ReturnType)
                    End If
                Catch Ex As TargetInvocationException
                    'Pass on the original error//
                    Return New ReturnMessage(Ex.InnerException, Request)
                End Try
                If TypeOf Result Is Node Then Result = CType(Result, Node).TransparentProxy
            End If
            Return New ReturnMessage(Result, Nothing, 0, Request.LogicalCallContext, Request)
        End Function
    End Class

    ''' <summary>
    ''' A plain object behind a proxy that stands for InterfaceType.
    ''' </summary>
    Friend MustInherit Class Node
        Friend ReadOnly InterfaceType As Type
        Friend ReadOnly TransparentProxy As MarshalByRefObject
        Friend ReadOnly Handlers As New Dictionary(Of String, [Delegate])

        Sub New(InterfaceType As Type)
            Me.InterfaceType = InterfaceType
            TransparentProxy = New Proxy(Me).GetTransparentProxy
        End Sub
        Friend Function Handler(Name As String) As [Delegate]
            Return If(Handlers.ContainsKey(Name), Handlers(Name), Nothing)
        End Function
        Friend Sub Raise(Name As String, E As EventArgs)
            'Late bound so a handler's error is not wrapped//
            If Handler(Name) IsNot Nothing Then CObj(Handler(Name)).Invoke(TransparentProxy, E)
        End Sub
    End Class

    Friend Class Engine
        Inherits Node
        Public ReadOnly Property Document As Doc
        ''' <summary>
        ''' WebBrowser.Refresh, which runs when a dialog disables the form, reloads through it.
        ''' </summary>
        Public ReadOnly Property Navigation As Nav
        ''' <summary>
        ''' The WebBrowser control that owns this engine; its ObjectForScripting is window.external.
        ''' </summary>
        Friend Host As System.Windows.Forms.WebBrowser

        Sub New()
            MyBase.New(GetType(IWebBrowser))
            Document = New Doc(Me)
            Navigation = New Nav(Me)
        End Sub
        Public Function Load(Handle As IntPtr, Width As Integer, Height As Integer) As Boolean
            Host = System.Windows.Forms.Control.FromHandle(Handle)
            Return True
        End Function
    End Class

    ''' <summary>
    ''' Only Reload does anything; the other members answer a default value.
    ''' </summary>
    Friend Class Nav
        Inherits Node
        Private ReadOnly Browser As Engine

        Sub New(Browser As Engine)
            MyBase.New(GetType(INavigation))
            Me.Browser = Browser
        End Sub
        ''' <summary>
        ''' WebBrowser.Refresh drops the control's document until the page has loaded again.
        ''' </summary>
        Public Sub Reload(Options As ReloadOption)
            Browser.Document.Load(Browser.Document.Source)
        End Sub
    End Class

    Friend Class Doc
        Inherits Node
        Private ReadOnly Browser As Engine
        Public ReadOnly Property DocumentElement As Elem
        Public ReadOnly Property Body As Elem
        Public Property Active As Elem
        ''' <summary>
        ''' The page last loaded, whole.
        ''' </summary>
        Friend Source As String = ""

        Sub New(Browser As Engine)
            MyBase.New(GetType(IDocument))
            Me.Browser = Browser
            DocumentElement = New Elem(Me, "HTML")
            Body = New Elem(Me, "BODY")
        End Sub
        ''' <summary>
        ''' Takes a whole page; only what is between the body tags is kept. Then the page's script
        ''' blocks run in order in one interpreter.
        ''' </summary>
        Friend Sub Load(Html As String)
            Source = Html
            Body.InnerHTML = Regex.Match(Html, "<body[^>]*>(.*)</body>", RegexOptions.Singleline Or RegexOptions.IgnoreCase).Groups(1).Value
            Active = Nothing
            Dim Script As Jint.Engine = Nothing
            For Each Block As Match In Regex.Matches(Html, "<script[^>]*>(.*?)</script>", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
                If Script Is Nothing Then
                    'Script names are camelCase, the members here are not//
                    Script = New Jint.Engine(Sub(Options) Options.Interop.TypeResolver = New TypeResolver With {.MemberNameComparer = StringComparer.OrdinalIgnoreCase})
                    Script.SetValue("document", Me)
                    Script.SetValue("window", New With {.External = Browser.Host.ObjectForScripting})
                End If
                Script.Execute(Block.Groups(1).Value)
            Next
            Browser.Raise("LoadFinished", New LoadFinishedEventArgs("about:blank"))
        End Sub
        ''' <summary>
        ''' The first start tag in the body whose decoded id matches. Its content runs to the next
        ''' end tag of the same name, so nested tags of that name are not supported.
        ''' </summary>
        Public Function GetElementById(Id As String) As Elem
            Dim Html = Body.InnerHTML
            For Each Tag As Match In Regex.Matches(Html, "<(\w+)([^>]*)>")
                Dim Attr = Regex.Match(Tag.Groups(2).Value, "\bid\s*=\s*(?:'([^']*)'|""([^""]*)""|([^\s'"">]+))", RegexOptions.IgnoreCase)
                If Attr.Success AndAlso WebUtility.HtmlDecode(Attr.Groups(1).Value & Attr.Groups(2).Value & Attr.Groups(3).Value) = Id Then
                    Dim Start = Tag.Index + Tag.Length
                    Dim Close = Html.IndexOf($"</{Tag.Groups(1).Value}>", Start, StringComparison.OrdinalIgnoreCase)
                    Return New Elem(Me, Tag.Groups(1).Value.ToUpper, If(Close < 0, "", Html.Substring(Start, Close - Start)), Id, Start)
                End If
            Next
            Return Nothing
        End Function
    End Class

    Friend Class Elem
        Inherits Node
        Private ReadOnly Page As Doc
        Private ReadOnly Id As String
        ''' <summary>
        ''' Where the element's content starts in the body.
        ''' </summary>
        Private ReadOnly Start As Integer
        Public ReadOnly Property TagName As String
        Public Property InnerHTML As String

        Sub New(Page As Doc, TagName As String, Optional InnerHTML As String = "", Optional Id As String = Nothing, Optional Start As Integer = 0)
            MyBase.New(GetType(IElement))
            Me.Page = Page
            Me.TagName = TagName
            Me.InnerHTML = InnerHTML
            Me.Id = Id
            Me.Start = Start
        End Sub
        ''' <summary>
        ''' WebBrowser.DocumentText sets this on the document element to load a page.
        ''' </summary>
        Public WriteOnly Property OuterHTML As String
            Set(Value As String)
                Page.Load(Value)
            End Set
        End Property
        ''' <summary>
        ''' Set, the text replaces the element's content in the body, HTML-encoded, so that the
        ''' element found again reads it back.
        ''' </summary>
        Public Property InnerText As String
            Get
                Return WebUtility.HtmlDecode(Regex.Replace(InnerHTML, "<[^>]*>", ""))
            End Get
            Set(Value As String)
                Dim Html = WebUtility.HtmlEncode(Value)
                Page.Body.InnerHTML = Page.Body.InnerHTML.Remove(Start, InnerHTML.Length).Insert(Start, Html)
                InnerHTML = Html
            End Set
        End Property
        Public Function GetAttribute(Name As String) As String
            Return If(Name.ToLower = "id", Id, Nothing)
        End Function
        ''' <summary>
        ''' A click makes this the active element and bubbles to the document.
        ''' </summary>
        Public Sub FireEvent(Name As String)
            If Name.ToLower <> "onclick" Then Return
            Page.Active = Me
            Raise("Click", New NodeEventArgs(TransparentProxy))
            Page.Raise("Click", New NodeEventArgs(TransparentProxy))
        End Sub
    End Class

End Namespace
