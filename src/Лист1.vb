''' <summary>
''' Hosts an Excel worksheet under the Office tools runtime and exposes twelve named cell ranges
''' (price and shop fields) as NamedRange members with events. The runtime drives startup through
''' IStartup. The constructor keeps the service provider. Initialize fetches the host and cache
''' services, publishes the sheet in Globals, restores cached data, creates the ranges and opens a
''' BeginInit batch. InitializeDataBindings binds data and closes that batch, and
''' FinishInitialization runs OnStartup. The ranges exist only after InitializeControls, so
''' everything touching them needs Initialize to have run first.
''' </summary>
<Global.Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(1), _
 Global.System.Security.Permissions.PermissionSetAttribute(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Public NotInheritable Class Лист1
    Inherits Global.Microsoft.Office.Tools.Excel.Worksheet
    Implements Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IStartup

    ''' <summary>
    ''' Each NamedRange field stays Nothing until InitializeControls assigns it; because it is
    ''' declared WithEvents, handlers declared with Handles on it attach at that assignment.
    ''' </summary>
    Friend WithEvents price_cat As Global.Microsoft.Office.Tools.Excel.NamedRange

    Friend WithEvents price_code As Global.Microsoft.Office.Tools.Excel.NamedRange

    Friend WithEvents price_date As Global.Microsoft.Office.Tools.Excel.NamedRange

    Friend WithEvents price_good As Global.Microsoft.Office.Tools.Excel.NamedRange

    Friend WithEvents price_name As Global.Microsoft.Office.Tools.Excel.NamedRange

    Friend WithEvents price_price As Global.Microsoft.Office.Tools.Excel.NamedRange

    Friend WithEvents price_subcat As Global.Microsoft.Office.Tools.Excel.NamedRange

    Friend WithEvents price_vendor As Global.Microsoft.Office.Tools.Excel.NamedRange

    Friend WithEvents shop_mail As Global.Microsoft.Office.Tools.Excel.NamedRange

    Friend WithEvents shop_name As Global.Microsoft.Office.Tools.Excel.NamedRange

    Friend WithEvents shop_phone As Global.Microsoft.Office.Tools.Excel.NamedRange

    Friend WithEvents shop_rate As Global.Microsoft.Office.Tools.Excel.NamedRange

    ''' <summary>
    ''' Service provider passed to the constructor; HostItemHost and DataHost are both looked up
    ''' through it in Initialize.
    ''' </summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>  _
    Private RuntimeCallback As Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IRuntimeServiceProvider

    ''' <summary>
    ''' Set in Initialize and passed to every NamedRange constructor, so it must be assigned before
    ''' InitializeControls runs.
    ''' </summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>  _
    Private HostItemHost As Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IHostItemProvider

    ''' <summary>
    ''' Is Nothing when the runtime offers no ICachedDataProvider; InitializeCachedData returns
    ''' early in that case.
    ''' </summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>  _
    Private DataHost As Global.Microsoft.VisualStudio.Tools.Applications.Runtime.ICachedDataProvider

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New(ByVal RuntimeCallback As Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IRuntimeServiceProvider)
        ' The base constructor fetches the host item provider straight from RuntimeCallback
        ' because the HostItemHost field is not set until Initialize.
        MyBase.New(CType(RuntimeCallback.GetService(GetType(Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IHostItemProvider)), Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IHostItemProvider), RuntimeCallback, "Лист1", Nothing, "Лист1")
        ' Kept so Initialize can fetch the remaining services later.
        Me.RuntimeCallback = RuntimeCallback
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub Initialize() Implements Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IStartup.Initialize
        ' Both services are fetched before the steps below because InitializeCachedData reads
        ' DataHost and InitializeControls hands HostItemHost to every range.
        Me.HostItemHost = CType(Me.RuntimeCallback.GetService(GetType(Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IHostItemProvider)), Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IHostItemProvider)
        Me.DataHost = CType(Me.RuntimeCallback.GetService(GetType(Global.Microsoft.VisualStudio.Tools.Applications.Runtime.ICachedDataProvider)), Global.Microsoft.VisualStudio.Tools.Applications.Runtime.ICachedDataProvider)
        ' Publishes this instance once; calling Initialize again would make the Globals setter
        ' throw NotSupportedException.
        Globals.Лист1 = Me
        Global.System.Windows.Forms.Application.EnableVisualStyles()
        ' Order matters: cached values are restored first, then the ranges are created, then
        ' InitializeComponents runs a complete BeginInit/EndInit pass on them, and finally
        ' BeginInitialization opens a second batch that InitializeDataBindings closes.
        Me.InitializeCachedData()
        Me.InitializeControls()
        Me.InitializeComponents()
        Me.InitializeData()
        Me.BeginInitialization()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub FinishInitialization() Implements Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IStartup.FinishInitialization
        ' The only call to OnStartup in this class, so startup handling runs when the host invokes
        ' FinishInitialization, not during Initialize.
        Me.OnStartup()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>  _
    Public Sub InitializeDataBindings() Implements Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IStartup.InitializeDataBindings
        ' Binding runs while the batch opened in Initialize is still open. If this ran before
        ' Initialize, EndInitialization would call EndInit on ranges that are still Nothing.
        Me.BindToData()
        Me.EndInitialization()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Sub OnShutdown()
        ' Only forwards to the base shutdown handling.
        MyBase.OnShutdown()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeCachedData()
        ' With no cache provider there is nothing to restore, so the restore step is skipped.
        If (Me.DataHost Is Nothing) Then
            Return
        End If
        ' Members are filled only when the host reports its cache as initialized; otherwise they
        ' keep the values they were constructed with.
        If Me.DataHost.IsCacheInitialized Then
            Me.DataHost.FillCachedData(Me)
        End If
    End Sub

    ''' <summary>
    ''' Empty hook that Initialize calls after the ranges exist and before the init batch opens.
    ''' </summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeData()
    End Sub

    ''' <summary>
    ''' Empty hook that InitializeDataBindings calls while the init batch is still open.
    ''' </summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub BindToData()
    End Sub

    ''' <summary>
    ''' Asks DataHost to start caching the member of this sheet named by MemberName; StopCaching
    ''' reverses this and IsCached reports the current state.
    ''' </summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub StartCaching(ByVal MemberName As String)
        Me.DataHost.StartCaching(Me, MemberName)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Private Sub StopCaching(ByVal MemberName As String)
        Me.DataHost.StopCaching(Me, MemberName)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Private Function IsCached(ByVal MemberName As String) As Boolean
        Return Me.DataHost.IsCached(Me, MemberName)
    End Function

    ''' <summary>
    ''' Opens initialization on the sheet first, then on each range. EndInitialization closes them
    ''' in exactly the reverse order, so a new range must be added to both lists at mirrored
    ''' positions.
    ''' </summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub BeginInitialization()
        Me.BeginInit()
        Me.price_cat.BeginInit()
        Me.price_code.BeginInit()
        Me.price_date.BeginInit()
        Me.price_good.BeginInit()
        Me.price_name.BeginInit()
        Me.price_price.BeginInit()
        Me.price_subcat.BeginInit()
        Me.price_vendor.BeginInit()
        Me.shop_mail.BeginInit()
        Me.shop_name.BeginInit()
        Me.shop_phone.BeginInit()
        Me.shop_rate.BeginInit()
    End Sub

    ''' <summary>
    ''' Reverse of BeginInitialization: ranges close last-opened-first and the sheet itself closes
    ''' last, matching the nesting opened in Initialize.
    ''' </summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub EndInitialization()
        Me.shop_rate.EndInit()
        Me.shop_phone.EndInit()
        Me.shop_name.EndInit()
        Me.shop_mail.EndInit()
        Me.price_vendor.EndInit()
        Me.price_subcat.EndInit()
        Me.price_price.EndInit()
        Me.price_name.EndInit()
        Me.price_good.EndInit()
        Me.price_date.EndInit()
        Me.price_code.EndInit()
        Me.price_cat.EndInit()
        Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>  _
    Private Sub InitializeControls()
        ' Each range is created against this sheet with HostItemHost and RuntimeCallback. The
        ' string names it to the host and matches the field name, so renaming the range means
        ' changing the field and both strings together.
        Me.price_cat = New Global.Microsoft.Office.Tools.Excel.NamedRange(Me.HostItemHost, Me.RuntimeCallback, "price_cat", Me, "price_cat")
        Me.price_code = New Global.Microsoft.Office.Tools.Excel.NamedRange(Me.HostItemHost, Me.RuntimeCallback, "price_code", Me, "price_code")
        Me.price_date = New Global.Microsoft.Office.Tools.Excel.NamedRange(Me.HostItemHost, Me.RuntimeCallback, "price_date", Me, "price_date")
        Me.price_good = New Global.Microsoft.Office.Tools.Excel.NamedRange(Me.HostItemHost, Me.RuntimeCallback, "price_good", Me, "price_good")
        Me.price_name = New Global.Microsoft.Office.Tools.Excel.NamedRange(Me.HostItemHost, Me.RuntimeCallback, "price_name", Me, "price_name")
        Me.price_price = New Global.Microsoft.Office.Tools.Excel.NamedRange(Me.HostItemHost, Me.RuntimeCallback, "price_price", Me, "price_price")
        Me.price_subcat = New Global.Microsoft.Office.Tools.Excel.NamedRange(Me.HostItemHost, Me.RuntimeCallback, "price_subcat", Me, "price_subcat")
        Me.price_vendor = New Global.Microsoft.Office.Tools.Excel.NamedRange(Me.HostItemHost, Me.RuntimeCallback, "price_vendor", Me, "price_vendor")
        Me.shop_mail = New Global.Microsoft.Office.Tools.Excel.NamedRange(Me.HostItemHost, Me.RuntimeCallback, "shop_mail", Me, "shop_mail")
        Me.shop_name = New Global.Microsoft.Office.Tools.Excel.NamedRange(Me.HostItemHost, Me.RuntimeCallback, "shop_name", Me, "shop_name")
        Me.shop_phone = New Global.Microsoft.Office.Tools.Excel.NamedRange(Me.HostItemHost, Me.RuntimeCallback, "shop_phone", Me, "shop_phone")
        Me.shop_rate = New Global.Microsoft.Office.Tools.Excel.NamedRange(Me.HostItemHost, Me.RuntimeCallback, "shop_rate", Me, "shop_rate")
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitializeComponents()
        CType(Me.price_cat, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.price_code, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.price_date, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.price_good, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.price_name, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.price_price, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.price_subcat, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.price_vendor, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.shop_mail, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.shop_name, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.shop_phone, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.shop_rate, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.price_cat, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.price_code, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.price_date, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.price_good, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.price_name, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.price_price, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.price_subcat, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.price_vendor, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.shop_mail, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.shop_name, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.shop_phone, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.shop_rate, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, Global.System.ComponentModel.ISupportInitialize).EndInit()
    End Sub

    ''' <summary>
    ''' Asks DataHost whether the member named by MemberName still has to be filled with cached data
    ''' for this sheet.
    ''' </summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function NeedsFill(ByVal MemberName As String) As Boolean
        Return Me.DataHost.NeedsFill(Me, MemberName)
    End Function
End Class
