' Stand-in for Excel and the VSTO runtime starting the customization: it opens a price-list
' workbook through ClosedXML, serves its active sheet, and creates and starts the classes that
' carry StartupObjectAttribute as the runtime would.
' Usage: mono ExcelHost.exe <price list .xlsx> <MegaShop.dll>
Imports System.Reflection
Imports ClosedXML.Excel
Imports Microsoft.VisualStudio.Tools.Applications.Runtime

Module ExcelHost

    <STAThread()> _
    Sub Main(ByVal args() As String)
        Dim book As New XLWorkbook(args(0))
        Dim active As IXLWorksheet = If(book.Worksheets.FirstOrDefault(Function(s) s.TabActive), book.Worksheet(1))
        Dim runtime As New Runtime(New Microsoft.Office.Interop.Excel.Application With {.ActiveSheet = New Sheet(active)})

        ' Each startup object is created in its attribute's order, then all of them pass through
        ' each stage of the start before any goes on to the next.
        Dim items As List(Of IStartup) = (From t In Assembly.LoadFrom(args(1)).GetTypes()
                                          Let attribute = t.GetCustomAttribute(Of StartupObjectAttribute)()
                                          Where attribute IsNot Nothing
                                          Order By attribute.Index
                                          Select CType(Activator.CreateInstance(t, runtime), IStartup)).ToList()
        items.ForEach(Sub(item) item.Initialize())
        items.ForEach(Sub(item) item.InitializeDataBindings())
        items.ForEach(Sub(item) item.FinishInitialization())
        items.ForEach(Sub(item) CType(item, Microsoft.Office.Tools.HostItem).OnShutdown())
    End Sub
End Module

''' <summary>
''' The runtime callback and host item provider that the startup objects are given. No data is
''' cached in the workbook, so no cached data provider is served.
''' </summary>
Public Class Runtime
    Implements IRuntimeServiceProvider, IHostItemProvider

    Private ReadOnly Application As Microsoft.Office.Interop.Excel.Application

    Public Sub New(ByVal application As Microsoft.Office.Interop.Excel.Application)
        Me.Application = application
    End Sub

    Public Function GetService(ByVal serviceType As Type) As Object Implements IRuntimeServiceProvider.GetService
        If serviceType Is GetType(IHostItemProvider) Then Return Me
        Return Nothing
    End Function

    Public Sub GetHostObject(ByVal primaryType As String, ByVal primaryCookie As String, ByRef hostObject As Object) Implements IHostItemProvider.GetHostObject
        If primaryType = GetType(Microsoft.Office.Interop.Excel.Application).FullName Then hostObject = Application
    End Sub
End Class

''' <summary>
''' Excel's worksheet as the customization reads it late-bound, answered from the ClosedXML sheet.
''' </summary>
Public Class Sheet
    Private ReadOnly Source As IXLWorksheet

    Public Sub New(ByVal source As IXLWorksheet)
        Me.Source = source
    End Sub

    Public ReadOnly Property Cells(ByVal row As Integer, ByVal column As Integer) As Cell
        Get
            Return New Cell(Source.Cell(row, column))
        End Get
    End Property

    Public ReadOnly Property Rows(ByVal row As Integer) As Row
        Get
            Return New Row With {.OutlineLevel = Source.Row(row).OutlineLevel + 1}
        End Get
    End Property
End Class

Public Class Cell
    ''' <summary>The text the cell displays, its number format applied.</summary>
    Public ReadOnly Text As String
    ''' <summary>Numbered from 1, as Excel counts them.</summary>
    Public ReadOnly Hyperlinks As New Dictionary(Of Integer, Hyperlink)

    Public Sub New(ByVal source As IXLCell)
        Text = source.GetFormattedString()
        If source.HasHyperlink Then
            Dim link As XLHyperlink = source.GetHyperlink()
            Hyperlinks.Add(1, New Hyperlink With {.Name = If(link.IsExternal, link.ExternalAddress.OriginalString, link.InternalAddress)})
        End If
    End Sub
End Class

Public Class Hyperlink
    ''' <summary>The link's address.</summary>
    Public Name As String
End Class

''' <summary>
''' A row of the sheet; OutlineLevel counts as Excel does, 1 for a row in no group.
''' </summary>
Public Class Row
    Public OutlineLevel As Integer
End Class
