Option Explicit On

Imports System.ComponentModel
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.VisualStudio.Tools.Applications.Runtime
Imports System.Data.SqlClient

''' <summary>
''' Reads a price list from the active sheet when the workbook starts and inserts each product row
''' into the MegaShop table through SqlCommand2. Each product row carries up to six enclosing
''' headings taken from outline levels. The designer region wires the host: the constructor keeps
''' the runtime callback, and Initialize uses it to get the services and the Excel application, then
''' builds the connection, the adapter and its four commands. FinishInitialization raises the
''' Startup event, which runs the import. The import relies on the SqlConnection1 and SqlCommand2
''' fields that InitializeComponents creates during Initialize.
''' </summary>
<Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0), _
 System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Public NotInheritable Class ThisWorkbook
    Inherits Microsoft.Office.Tools.Excel.Workbook
    Implements Microsoft.VisualStudio.Tools.Applications.Runtime.IStartup

    ''' <summary>
    ''' Runs the whole import when the workbook starts. Rows from row 5 on are read one row
    ''' ahead, and each row goes either to a heading slot or to the table, depending on the next
    ''' row's outline level.
    ''' </summary>
    Private Sub ThisWorkbook_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup

        Dim J As Integer
        Dim price As String
        Dim cod As String
        Dim COLUMN_CODE As Integer
        Dim name As String
        Dim date_of_price As String
        Dim firm_n As String
        Dim level As Integer
        Dim next_firm_n As String
        Dim next_cod As String
        Dim next_level As Integer
        Dim next_cost As String
        Dim next_name As String
        Dim next_URL As String
        Dim URL As String
        Dim empty_rows As Integer
        Dim headings() As String
        Dim Rw, Cl, PRICE_RAW, COLUMN_FIRM, _
          COLUMN_NAME, COLUMN_COST, COL_URL As Integer
        ' Show is modeless, so the import goes on while the form is visible, and the loop writes
        ' the current row number into its TextBox1.
        Dim new_form As New Form1
        new_form.Show()

        ' The one connection stays open for the whole loop, so every insert reuses it until the
        ' Close after the message box.
        SqlConnection1.Open()
        ' The loop below sets these parameters by name, so every @ name it uses must stay in
        ' SqlCommand2's parameter list or the indexer throws.
        For Each par As SqlParameter In SqlCommand2.Parameters
            ' This marks every parameter of the insert command as nullable, not only those the
            ' loop fills.
            par.IsNullable = True
        Next

        ' Cell B2 holds the price date. Column 1 is the code, 2 the firm, 3 both the name and
        ' its hyperlink, and 4 the cost. Products start at row 5.
        Rw = 2
        Cl = 2
        COLUMN_CODE = 1
        COLUMN_NAME = 3
        COLUMN_FIRM = 2
        COL_URL = 3
        COLUMN_COST = 4
        PRICE_RAW = 5

        ' Text returns the cell as displayed, so the date string depends on the cell's number
        ' format as well as its value.
        date_of_price = Me.ActiveSheet.Cells(Rw, Cl).text
        ' Slots 1 to 6 hold the current heading for each outline level and feed @P1 to @P6, so
        ' heading rows must sit at levels 1 to 6, the array's bounds. Slot 0 is never sent.
        ReDim headings(6)
        ' Row 5 is read before the loop as the first pending row, so the loop starts its
        ' read-ahead at row 6.
        name = Me.ActiveSheet.Cells(PRICE_RAW, COLUMN_NAME).Text
        price = Me.ActiveSheet.Cells(PRICE_RAW, COLUMN_COST).Text
        cod = Me.ActiveSheet.Cells(PRICE_RAW, COLUMN_CODE).Text
        firm_n = Me.ActiveSheet.Cells(PRICE_RAW, COLUMN_FIRM).Text

        ' Only the first hyperlink in the name cell is used. A cell without one gives an empty
        ' string rather than Nothing, and that string is what gets sent as @URL.
        If Me.ActiveSheet.cells(PRICE_RAW, COL_URL).hyperlinks.count > 0 Then
            URL = Me.ActiveSheet.Cells(PRICE_RAW, COL_URL).hyperlinks(1).name
        Else : URL = ""
        End If

        ' Excel reports level 1 for rows outside any outline group, so ungrouped rows count as
        ' top-level.
        level = Me.ActiveSheet.Rows(PRICE_RAW).OutlineLevel

        empty_rows = 0
        ' Row J is only read ahead; the pending row (name, cod, level and the rest) is the one
        ' being decided on. Rows after 20000 are never read, and the row still pending when
        ' the loop ends is never written.
        For J = PRICE_RAW + 1 To 20000 'выбираем все прайсы в порядке строки сортировки цен
            ' The loop runs on the UI thread, so the form has to be repainted by hand.
            new_form.TextBox1.Text = J.ToString
            new_form.Refresh()

            ' Reads the same four columns and the link as the pre-loop read above, this time for
            ' row J.
            next_name = Me.ActiveSheet.Cells(J, COLUMN_NAME).text
            next_cost = Me.ActiveSheet.Cells(J, COLUMN_COST).text
            next_firm_n = Me.ActiveSheet.Cells(J, COLUMN_FIRM).text
            next_cod = Me.ActiveSheet.Cells(J, COLUMN_CODE).text

            next_level = Me.ActiveSheet.Rows(J).OutlineLevel

            If Me.ActiveSheet.Cells(J, COL_URL).Hyperlinks.Count > 0 Then
                next_URL = Me.ActiveSheet.Cells(J, COL_URL).Hyperlinks(1).name
            Else : next_URL = ""
            End If

            ' Slots from the pending row's level down belong to the group before it.
            For K As Integer = level To 6
                ' For example, if the pending row is at level 3, slots 3 to 6 are cleared and
                ' slots 1 and 2 keep the outer headings. A level above 6 runs no iterations and
                ' clears nothing.
                headings(K) = Nothing
            Next

            ' A pending row followed by a deeper row is a heading. For example, take row 5 at
            ' level 1 with code "A" and row 6 at level 2. At J=6, headings(1) becomes "A". At
            ' J=7, if row 7 is not deeper, row 6 is inserted with P1 = "A". The heading slot
            ' keeps the code cell, not the name.
            If next_level - level > 0 Then
                headings(level) = cod
            Else


                ' Only product rows need a name. A heading row is stored by the branch above
                ' even when its name is empty.
                If name <> "" Then


                    ' B2's text is parsed on every insert using the current culture, and text
                    ' that is not a date throws here.
                    SqlCommand2.Parameters("@Date").Value = CDate(date_of_price)
                    ' Empty cells give empty strings here, so @Code, @Firm and @URL get "" rather
                    ' than a database null.
                    SqlCommand2.Parameters("@Code").Value = cod
                    SqlCommand2.Parameters("@Firm").Value = firm_n
                    SqlCommand2.Parameters("@URL").Value = URL
                    SqlCommand2.Parameters("@Name").Value = name
                    ' Val reads the displayed text up to the first character that cannot be
                    ' part of a number, with "." as the only decimal point, so the current
                    ' culture's decimal separator is turned into "." first. "12.50 руб" gives
                    ' 12.5, "12,50" under a comma culture gives 12.5, and an empty cell gives 0.
                    SqlCommand2.Parameters("@Cost").Value = Val(Replace(price, Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, "."))
                    ' An unset slot is sent as a single space, not as null.
                    If Not (headings(1) Is Nothing) Then
                        ' Each slot is checked on its own, so a product can have P1 and P3 set
                        ' while P2 is a space, if no level-2 heading came in between.
                        SqlCommand2.Parameters("@P1").Value = headings(1)
                    Else
                        SqlCommand2.Parameters("@P1").Value = " "
                    End If
                    If Not (headings(2) Is Nothing) Then
                        SqlCommand2.Parameters("@P2").Value = headings(2)
                    Else
                        SqlCommand2.Parameters("@P2").Value = " "
                    End If
                    If Not (headings(3) Is Nothing) Then
                        SqlCommand2.Parameters("@P3").Value = headings(3)
                    Else
                        SqlCommand2.Parameters("@P3").Value = " "
                    End If
                    If Not (headings(4) Is Nothing) Then
                        SqlCommand2.Parameters("@P4").Value = headings(4)
                    Else
                        SqlCommand2.Parameters("@P4").Value = " "
                    End If
                    If Not (headings(5) Is Nothing) Then
                        SqlCommand2.Parameters("@P5").Value = headings(5)
                    Else
                        SqlCommand2.Parameters("@P5").Value = " "
                    End If
                    If Not (headings(6) Is Nothing) Then
                        SqlCommand2.Parameters("@P6").Value = headings(6)
                    Else
                        SqlCommand2.Parameters("@P6").Value = " "
                    End If


                    ' SqlCommand2 is the adapter's InsertCommand but is run directly, one
                    ' round trip per product row.
                    SqlCommand2.ExecuteNonQuery()
                End If

            End If

            ' The row just read becomes the pending row. These assignments must come after the
            ' decision above, which still needs the previous row's values.
            name = next_name

            price = next_cost
            cod = next_cod
            level = next_level
            firm_n = next_firm_n
            URL = next_URL

            ' The count starts again on a row with a name or a cost, so the import stops only
            ' after a run of more than 1000 rows with neither, the end of the list.
            If (name = "" And price = "") Then
                ' For example, if the last product is in row 100, rows 101 onward count up. At J =
                ' 1101 the count reaches 1001 and the loop exits. Row 100 has already been
                ' written, at J = 101.
                empty_rows = empty_rows + 1
                If empty_rows > 1000 Then
                    Exit For

                End If
            Else
                ' A row that has only a code, only a firm or only a level change still counts as
                ' empty here, because only the name and the cost are tested.
                empty_rows = 0
            End If


        Next J

        ' MsgBox is modal, so the connection closes only after the user dismisses the message, and
        ' the message appears only if the loop ran through without an exception.
        MsgBox("Успешное завершение импорта")
        SqlConnection1.Close()
        ' After this, the field holds Nothing, so later code in this instance that touches
        ' SqlCommand2 finds no command.
        SqlCommand2 = Nothing
    End Sub

#Region "VSTO Designer generated code"

    ''' <summary>
    ''' ActionsPane is created in InitializeControls and joins the BeginInit/EndInit pairing in the
    ''' initialization methods below.
    ''' </summary>
    Friend WithEvents ActionsPane As Microsoft.Office.Tools.ActionsPane
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private RuntimeCallback As IRuntimeServiceProvider
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private HostItemHost As IHostItemProvider
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private DataHost As ICachedDataProvider
    Friend WithEvents ThisApplication As Microsoft.Office.Interop.Excel.Application

    ''' <summary>
    ''' Initializes a new instance of the ThisWorkbook class. This is
    ''' the first code executed in your application.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode()> _
    Public Sub New(ByVal RuntimeCallback As Microsoft.VisualStudio.Tools.Applications.Runtime.IRuntimeServiceProvider)
        ' The base constructor gets the host item provider from the callback. The callback itself
        ' is kept because Initialize resolves its remaining services through it.
        MyBase.New(CType(RuntimeCallback.GetService(GetType(Microsoft.VisualStudio.Tools.Applications.Runtime.IHostItemProvider)), Microsoft.VisualStudio.Tools.Applications.Runtime.IHostItemProvider), RuntimeCallback, "ThisWorkbook", Nothing, "ThisWorkbook")
        Me.RuntimeCallback = RuntimeCallback
    End Sub

    ''' <summary>
    ''' Initializes ThisWorkbook.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode()> _
    Public Sub Initialize() Implements Microsoft.VisualStudio.Tools.Applications.Runtime.IStartup.Initialize
        ' Either service lookup may come back empty. InitializeCachedData checks DataHost for
        ' Nothing, but the caching helpers below do not.
        Me.HostItemHost = CType(Me.RuntimeCallback.GetService(GetType(Microsoft.VisualStudio.Tools.Applications.Runtime.IHostItemProvider)), Microsoft.VisualStudio.Tools.Applications.Runtime.IHostItemProvider)
        Me.DataHost = CType(Me.RuntimeCallback.GetService(GetType(Microsoft.VisualStudio.Tools.Applications.Runtime.ICachedDataProvider)), Microsoft.VisualStudio.Tools.Applications.Runtime.ICachedDataProvider)

        Dim application As Object = Nothing
        Me.HostItemHost.GetHostObject("Microsoft.Office.Interop.Excel.Application", "Application", application)
        ' Excel's Application object is fetched through the host provider by name and cast to the
        ' interop type for the ThisApplication field.
        Me.ThisApplication = CType(application, Microsoft.Office.Interop.Excel.Application)

        ' Globals.ThisWorkbook is set before the components are built, so code reached during the
        ' rest of initialization can already find this instance.
        Globals.ThisWorkbook = Me
        System.Windows.Forms.Application.EnableVisualStyles()
        Me.InitializeCachedData()
        ' Controls must come before components, because InitializeComponents calls BeginInit on
        ' ActionsPane, which InitializeControls creates.
        Me.InitializeControls()
        Me.InitializeComponents()
        Me.InitializeData()
        ' The BeginInit calls made here stay open until EndInitialization runs from
        ' InitializeDataBindings.
        Me.BeginInitialization()
    End Sub

    ''' <summary>
    ''' Completes initialization of ThisWorkbook.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode()> _
    Public Sub FinishInitialization() Implements Microsoft.VisualStudio.Tools.Applications.Runtime.IStartup.FinishInitialization
        ' OnStartup raises the Startup event, so the whole spreadsheet import runs inside this
        ' call.
        Me.OnStartup()
    End Sub

    ''' <summary>
    ''' Performs the initial data binding for ThisWorkbook.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode()> _
    Public Sub InitializeDataBindings() Implements Microsoft.VisualStudio.Tools.Applications.Runtime.IStartup.InitializeDataBindings
        ' Binding happens before EndInitialization, so ActionsPane and the workbook leave their
        ' init state only after data binding.
        Me.BindToData()
        Me.EndInitialization()
    End Sub

    ''' <summary>
    ''' Shuts down ThisWorkbook.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode()> _
    Public Overrides Sub OnShutdown()

        ' The import does its own cleanup inside the Startup handler, so shutdown only defers to
        ' the base class.
        MyBase.OnShutdown()
    End Sub

    ''' <summary>
    ''' Fills the workbook cached data for ThisWorkbook.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode()> _
    Private Sub InitializeCachedData()
        ' With no data host there is no cache to fill, so the method returns without touching the
        ' workbook.
        If (Me.DataHost Is Nothing) Then
            Return
        End If

        ' FillCachedData runs only when the host reports its cache as initialized.
        If Me.DataHost.IsCacheInitialized Then
            Me.DataHost.FillCachedData(Me)
        End If
    End Sub

    ''' <summary>
    ''' Stores updated data for ThisWorkbook.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode()> _
    Private Sub InitializeData()

    End Sub

    ''' <summary>
    ''' Perform data binding for ThisWorkbook.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode()> _
    Private Sub BindToData()

    End Sub

    <EditorBrowsable(EditorBrowsableState.Advanced), DebuggerNonUserCode()> _
    Private Sub StartCaching(ByVal MemberName As String)
        ' Calls straight into DataHost without the null check that InitializeCachedData makes.
        Me.DataHost.StartCaching(Me, MemberName)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Advanced), DebuggerNonUserCode()> _
    Private Sub StopCaching(ByVal MemberName As String)
        Me.DataHost.StopCaching(Me, MemberName)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Advanced), DebuggerNonUserCode()> _
    Private Function IsCached(ByVal MemberName As String) As Boolean
        ' Reports whether the data host is currently caching the named member of this workbook.
        Return Me.DataHost.IsCached(Me, MemberName)
    End Function

    ''' <summary>
    ''' Starts ThisWorkbook initialization.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode()> _
    Private Sub BeginInitialization()
        Me.BeginInit()
        Me.ActionsPane.BeginInit()
    End Sub

    ''' <summary>
    ''' Ends ThisWorkbook initialization.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode()> _
    Private Sub EndInitialization()
        Me.ActionsPane.EndInit()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Initializes ThisWorkbook controls.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode()> _
    Private Sub InitializeControls()
        Me.ActionsPane = New Microsoft.Office.Tools.ActionsPane(Me.HostItemHost, Me.RuntimeCallback, "ActionsPane", Me, "ActionsPane")
    End Sub

    ''' <summary>
    ''' Initializes ThisWorkbook components.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode()> _
    Private Sub InitializeComponents()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(ThisWorkbook))
        Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection
        Me.SqlDataAdapter1 = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlCommand2 = New System.Data.SqlClient.SqlCommand
        Me.SqlCommand3 = New System.Data.SqlClient.SqlCommand
        Me.SqlCommand4 = New System.Data.SqlClient.SqlCommand
        CType(Me.ActionsPane, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'SqlConnection1
        '
        Me.SqlConnection1.ConnectionString = "Data Source=dbserver.example;Initial Catalog=QuadaVik;Integrated Security=True"
        Me.SqlConnection1.FireInfoMessageEventOnUserErrors = False
        '
        'SqlDataAdapter1
        '
        Me.SqlDataAdapter1.DeleteCommand = Me.SqlCommand4
        Me.SqlDataAdapter1.InsertCommand = Me.SqlCommand2
        Me.SqlDataAdapter1.SelectCommand = Me.SqlCommand1
        Me.SqlDataAdapter1.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "MegaShop", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("i", "i"), New System.Data.Common.DataColumnMapping("Code", "Code"), New System.Data.Common.DataColumnMapping("Firm", "Firm"), New System.Data.Common.DataColumnMapping("Name", "Name"), New System.Data.Common.DataColumnMapping("URL", "URL"), New System.Data.Common.DataColumnMapping("Cost", "Cost"), New System.Data.Common.DataColumnMapping("Date", "Date"), New System.Data.Common.DataColumnMapping("P1", "P1"), New System.Data.Common.DataColumnMapping("P2", "P2"), New System.Data.Common.DataColumnMapping("P3", "P3"), New System.Data.Common.DataColumnMapping("P4", "P4"), New System.Data.Common.DataColumnMapping("P5", "P5"), New System.Data.Common.DataColumnMapping("P6", "P6")})})
        Me.SqlDataAdapter1.UpdateCommand = Me.SqlCommand3
        '
        'SqlCommand1
        '
        Me.SqlCommand1.CommandText = "SELECT i, Code, Firm, Name, URL, Cost, Date, P1, P2, P3, P4, P5, P6 FROM dbo.Mega" & _
            "Shop"
        Me.SqlCommand1.Connection = Me.SqlConnection1
        '
        'SqlCommand2
        '
        Me.SqlCommand2.CommandText = resources.GetString("SqlCommand2.CommandText")
        Me.SqlCommand2.Connection = Me.SqlConnection1
        Me.SqlCommand2.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Code", System.Data.SqlDbType.NVarChar, 0, "Code"), New System.Data.SqlClient.SqlParameter("@Firm", System.Data.SqlDbType.NVarChar, 0, "Firm"), New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar, 0, "Name"), New System.Data.SqlClient.SqlParameter("@URL", System.Data.SqlDbType.NVarChar, 0, "URL"), New System.Data.SqlClient.SqlParameter("@Cost", System.Data.SqlDbType.Money, 0, "Cost"), New System.Data.SqlClient.SqlParameter("@Date", System.Data.SqlDbType.SmallDateTime, 0, "Date"), New System.Data.SqlClient.SqlParameter("@P1", System.Data.SqlDbType.NVarChar, 0, "P1"), New System.Data.SqlClient.SqlParameter("@P2", System.Data.SqlDbType.NVarChar, 0, "P2"), New System.Data.SqlClient.SqlParameter("@P3", System.Data.SqlDbType.NVarChar, 0, "P3"), New System.Data.SqlClient.SqlParameter("@P4", System.Data.SqlDbType.NVarChar, 0, "P4"), New System.Data.SqlClient.SqlParameter("@P5", System.Data.SqlDbType.NVarChar, 0, "P5"), New System.Data.SqlClient.SqlParameter("@P6", System.Data.SqlDbType.NVarChar, 0, "P6")})
        '
        'SqlCommand3
        '
        Me.SqlCommand3.CommandText = resources.GetString("SqlCommand3.CommandText")
        Me.SqlCommand3.Connection = Me.SqlConnection1
        Me.SqlCommand3.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Code", System.Data.SqlDbType.NVarChar, 0, "Code"), New System.Data.SqlClient.SqlParameter("@Firm", System.Data.SqlDbType.NVarChar, 0, "Firm"), New System.Data.SqlClient.SqlParameter("@Name", System.Data.SqlDbType.NVarChar, 0, "Name"), New System.Data.SqlClient.SqlParameter("@URL", System.Data.SqlDbType.NVarChar, 0, "URL"), New System.Data.SqlClient.SqlParameter("@Cost", System.Data.SqlDbType.Money, 0, "Cost"), New System.Data.SqlClient.SqlParameter("@Date", System.Data.SqlDbType.SmallDateTime, 0, "Date"), New System.Data.SqlClient.SqlParameter("@P1", System.Data.SqlDbType.NVarChar, 0, "P1"), New System.Data.SqlClient.SqlParameter("@P2", System.Data.SqlDbType.NVarChar, 0, "P2"), New System.Data.SqlClient.SqlParameter("@P3", System.Data.SqlDbType.NVarChar, 0, "P3"), New System.Data.SqlClient.SqlParameter("@P4", System.Data.SqlDbType.NVarChar, 0, "P4"), New System.Data.SqlClient.SqlParameter("@P5", System.Data.SqlDbType.NVarChar, 0, "P5"), New System.Data.SqlClient.SqlParameter("@P6", System.Data.SqlDbType.NVarChar, 0, "P6"), New System.Data.SqlClient.SqlParameter("@Original_i", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "i", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_Code", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "Code", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_Code", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Code", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_Firm", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "Firm", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_Firm", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Firm", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_Name", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "Name", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_Name", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_URL", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "URL", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_URL", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "URL", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_Cost", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "Cost", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_Cost", System.Data.SqlDbType.Money, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Cost", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_Date", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "Date", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_Date", System.Data.SqlDbType.SmallDateTime, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Date", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_P1", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "P1", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_P1", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "P1", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_P2", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "P2", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_P2", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "P2", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_P3", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "P3", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_P3", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "P3", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_P4", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "P4", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_P4", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "P4", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_P5", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "P5", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_P5", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "P5", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_P6", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "P6", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_P6", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "P6", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@i", System.Data.SqlDbType.Int, 4, "i")})
        '
        'SqlCommand4
        '
        Me.SqlCommand4.CommandText = resources.GetString("SqlCommand4.CommandText")
        Me.SqlCommand4.Connection = Me.SqlConnection1
        Me.SqlCommand4.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_i", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "i", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_Code", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "Code", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_Code", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Code", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_Firm", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "Firm", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_Firm", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Firm", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_Name", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "Name", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_Name", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_URL", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "URL", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_URL", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "URL", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_Cost", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "Cost", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_Cost", System.Data.SqlDbType.Money, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Cost", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_Date", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "Date", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_Date", System.Data.SqlDbType.SmallDateTime, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Date", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_P1", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "P1", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_P1", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "P1", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_P2", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "P2", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_P2", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "P2", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_P3", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "P3", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_P3", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "P3", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_P4", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "P4", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_P4", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "P4", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_P5", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "P5", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_P5", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "P5", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@IsNull_P6", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, CType(0, Byte), CType(0, Byte), "P6", System.Data.DataRowVersion.Original, True, Nothing, "", "", ""), New System.Data.SqlClient.SqlParameter("@Original_P6", System.Data.SqlDbType.NVarChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "P6", System.Data.DataRowVersion.Original, Nothing)})
        CType(Me.ActionsPane, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode()> _
    Private Function NeedsFill(ByVal MemberName As String) As Boolean
        ' Asks the data host whether the named member still has to be filled from the cache.
        Return Me.DataHost.NeedsFill(Me, MemberName)
    End Function

#End Region
    ''' <summary>
    ''' This one connection is shared by all four commands, as set in InitializeComponents. Its
    ''' connection string uses integrated security.
    ''' </summary>
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection

    ''' <summary>
    ''' The adapter maps the MegaShop columns and holds the four commands, but the import runs
    ''' SqlCommand2 directly instead of going through the adapter.
    ''' </summary>
    Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter

    ''' <summary>
    ''' SqlCommand4 is set as the adapter's DeleteCommand. It matches rows on their original values
    ''' using the paired IsNull and Original parameters.
    ''' </summary>
    Friend WithEvents SqlCommand4 As System.Data.SqlClient.SqlCommand

    ''' <summary>
    ''' SqlCommand2 takes its command text from the resources. It is filled by parameter name in the
    ''' Startup loop, and that loop sets it to Nothing when it finishes.
    ''' </summary>
    Friend WithEvents SqlCommand2 As System.Data.SqlClient.SqlCommand

    ''' <summary>
    ''' SqlCommand1 is the adapter's SelectCommand and reads all thirteen MegaShop columns,
    ''' including i.
    ''' </summary>
    Friend WithEvents SqlCommand1 As System.Data.SqlClient.SqlCommand

    Friend WithEvents SqlCommand3 As System.Data.SqlClient.SqlCommand
End Class
