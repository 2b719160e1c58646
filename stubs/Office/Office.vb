' Stand-in for Excel and the VSTO runtime, which do not run here: only the types and members that
' MegaShop calls. The host program in stubs/ExcelHost plays the part of Excel and the runtime.

Namespace Microsoft.VisualStudio.Tools.Applications.Runtime

    ''' <summary>
    ''' What the runtime calls on each startup object, in the order of the members below.
    ''' </summary>
    Public Interface IStartup
        Sub Initialize()
        Sub InitializeDataBindings()
        Sub FinishInitialization()
    End Interface

    ''' <summary>
    ''' The runtime callback handed to each startup object's constructor.
    ''' </summary>
    Public Interface IRuntimeServiceProvider
        Function GetService(ByVal serviceType As Type) As Object
    End Interface

    ''' <summary>
    ''' Gives the host's own objects (the Excel application, its sheets) by type name and cookie.
    ''' </summary>
    Public Interface IHostItemProvider
        Sub GetHostObject(ByVal primaryType As String, ByVal primaryCookie As String, ByRef hostObject As Object)
    End Interface

    ''' <summary>
    ''' Data that the document keeps between sessions.
    ''' </summary>
    Public Interface ICachedDataProvider
        ReadOnly Property IsCacheInitialized() As Boolean
        Sub FillCachedData(ByVal hostItem As Object)
        Sub StartCaching(ByVal hostItem As Object, ByVal memberName As String)
        Sub StopCaching(ByVal hostItem As Object, ByVal memberName As String)
        Function IsCached(ByVal hostItem As Object, ByVal memberName As String) As Boolean
        Function NeedsFill(ByVal hostItem As Object, ByVal memberName As String) As Boolean
    End Interface

    ''' <summary>
    ''' Marks a class that the runtime creates at startup; Index is its place in that order.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class)> _
    Public NotInheritable Class StartupObjectAttribute
        Inherits Attribute

        Public ReadOnly Index As Integer

        Public Sub New(ByVal index As Integer)
            Me.Index = index
        End Sub
    End Class
End Namespace

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' The Excel application; ActiveSheet is the sheet that the host opened.
    ''' </summary>
    Public Class Application
        Public ActiveSheet As Object
    End Class
End Namespace

Namespace Microsoft.Office.Tools

    ''' <summary>
    ''' An object of the document that the runtime binds to the host by its cookie.
    ''' </summary>
    Public Class HostItem
        Implements ISupportInitialize

        Protected ReadOnly HostItemProvider As IHostItemProvider

        Public Event Startup As EventHandler

        Public Sub New(ByVal hostItemProvider As IHostItemProvider, ByVal runtimeCallback As IRuntimeServiceProvider, ByVal primaryCookie As String, ByVal container As Object, ByVal identifier As String)
            Me.HostItemProvider = hostItemProvider
        End Sub

        Protected Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Public Overridable Sub OnShutdown()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ActionsPane
        Inherits HostItem

        Public Sub New(ByVal hostItemProvider As IHostItemProvider, ByVal runtimeCallback As IRuntimeServiceProvider, ByVal primaryCookie As String, ByVal container As Object, ByVal identifier As String)
            MyBase.New(hostItemProvider, runtimeCallback, primaryCookie, container, identifier)
        End Sub
    End Class
End Namespace

Namespace Microsoft.Office.Tools.Excel

    Public Class Workbook
        Inherits Microsoft.Office.Tools.HostItem

        Public Sub New(ByVal hostItemProvider As IHostItemProvider, ByVal runtimeCallback As IRuntimeServiceProvider, ByVal primaryCookie As String, ByVal container As Object, ByVal identifier As String)
            MyBase.New(hostItemProvider, runtimeCallback, primaryCookie, container, identifier)
        End Sub

        ''' <summary>
        ''' The sheet that Excel shows, read late-bound by the caller.
        ''' </summary>
        Public ReadOnly Property ActiveSheet() As Object
            Get
                Dim application As Object = Nothing
                HostItemProvider.GetHostObject("Microsoft.Office.Interop.Excel.Application", "Application", application)
                Return CType(application, Microsoft.Office.Interop.Excel.Application).ActiveSheet
            End Get
        End Property
    End Class

    Public Class Worksheet
        Inherits Microsoft.Office.Tools.HostItem

        Public Sub New(ByVal hostItemProvider As IHostItemProvider, ByVal runtimeCallback As IRuntimeServiceProvider, ByVal primaryCookie As String, ByVal container As Object, ByVal identifier As String)
            MyBase.New(hostItemProvider, runtimeCallback, primaryCookie, container, identifier)
        End Sub
    End Class

    Public Class NamedRange
        Inherits Microsoft.Office.Tools.HostItem

        Public Sub New(ByVal hostItemProvider As IHostItemProvider, ByVal runtimeCallback As IRuntimeServiceProvider, ByVal primaryCookie As String, ByVal container As Object, ByVal identifier As String)
            MyBase.New(hostItemProvider, runtimeCallback, primaryCookie, container, identifier)
        End Sub
    End Class
End Namespace
