Imports System.Diagnostics
Imports System.Globalization
Imports System.IO
Imports ClosedXML.Excel
Imports Mono.Data.Sqlite
Imports Xunit

''' <summary>
''' Each test makes a price list, starts it through the host in stubs/ExcelHost as Excel would,
''' answers the closing message as a user would, and reads what landed in dbo.MegaShop. The SQL
''' Server and sign-in stand-ins must be running (. stubs/services.sh), with a display.
''' </summary>
Public Class ImportTests

    ''' <summary>
    ''' Writes a product or heading row: code, firm, name, cost, grouped depth rows deep, with a link.
    ''' </summary>
    Private Shared Sub Put(ByVal sheet As IXLWorksheet, ByVal row As Integer, ByVal code As String, ByVal name As String, Optional ByVal cost As String = "", Optional ByVal depth As Integer = 0, Optional ByVal link As String = Nothing)
        sheet.Cell(row, 1).SetValue(code)
        sheet.Cell(row, 2).SetValue("Firm " & code)
        sheet.Cell(row, 3).SetValue(name)
        sheet.Cell(row, 4).SetValue(cost)
        sheet.Row(row).OutlineLevel = depth
        If link IsNot Nothing Then sheet.Cell(row, 3).SetHyperlink(New XLHyperlink(New Uri(link)))
    End Sub

    ''' <summary>
    ''' Imports a price list dated 1 December 2026 whose rows fill writes, and gives the stored rows
    ''' in order as Code, Firm, Name, URL, Cost, Date, P1 to P6.
    ''' </summary>
    Private Shared Function Import(ByVal fill As Action(Of IXLWorksheet)) As List(Of String())
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        Dim book As String = Path.Combine(here, "price.xlsx")
        Using workbook As New XLWorkbook
            Dim sheet As IXLWorksheet = workbook.AddWorksheet("Лист1")
            sheet.Cell(2, 2).SetValue(New DateTime(2026, 12, 1)).Style.NumberFormat.Format = "dd.mm.yyyy"
            fill(sheet)
            workbook.SaveAs(book)
        End Using

        Using database As New SqliteConnection("Data Source=" & Environment.GetEnvironmentVariable("MEGASHOP_DB"))
            database.Open()
            Call New SqliteCommand("DELETE FROM MegaShop", database).ExecuteNonQuery()

            Dim start As New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" ""{2}""", Path.Combine(here, "ExcelHost.exe"), book, Path.Combine(here, "MegaShop.dll"))) With {.UseShellExecute = False}
            start.EnvironmentVariables("LANG") = "ru_RU.UTF-8"
            Using host As Process = Process.Start(start)
                ' The progress window stays up through the import; the user answers
                ' "Успешное завершение импорта" with Enter once it shows.
                Dim progressShown As Boolean = False
                Do Until host.WaitForExit(500)
                    progressShown = progressShown OrElse Xdotool("search --name ^ getwindowname %@").Contains("Выполняется импорт")
                    Xdotool("search --name ^MegaShop$ key --window %1 Return")
                Loop
                Assert.Equal(0, host.ExitCode)
                Assert.True(progressShown)
            End Using

            Dim rows As New List(Of String())
            Using reader As SqliteDataReader = New SqliteCommand("SELECT Code, Firm, Name, URL, Cost, Date, P1, P2, P3, P4, P5, P6 FROM MegaShop ORDER BY i", database).ExecuteReader()
                Do While reader.Read()
                    rows.Add(Enumerable.Range(0, 12).Select(Function(column) Convert.ToString(reader(column), CultureInfo.InvariantCulture)).ToArray())
                Loop
            End Using
            Return rows
        End Using
    End Function

    <Fact()> _
    Public Sub ImportsProductRowsUnderTheirHeading()
        Dim rows = Import(Sub(sheet)
                              Put(sheet, 5, "A", "Tools")
                              Put(sheet, 6, "A1", "Hammer", "12.50 руб", 1, "http://shop.example/hammer")
                              Put(sheet, 7, "A2", "Saw", "7", 1)
                              ' Shown with the sheet's decimal comma, as 7,25.
                              Put(sheet, 8, "A3", "Drill", "", 1)
                              sheet.Cell(8, 4).SetValue(7.25).Style.NumberFormat.Format = "0.00"
                          End Sub)
        Assert.Equal(3, rows.Count)
        Assert.Equal({"A1", "Firm A1", "Hammer", "http://shop.example/hammer", "12.5", "2026-12-01 00:00:00", "A", " ", " ", " ", " ", " "}, rows(0))
        Assert.Equal({"A2", "Firm A2", "Saw", "", "7", "2026-12-01 00:00:00", "A", " ", " ", " ", " ", " "}, rows(1))
        Assert.Equal("7.25", rows(2)(4))
    End Sub

    Private Shared Function Xdotool(ByVal arguments As String) As String
        Using command As Process = Process.Start(New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return command.StandardOutput.ReadToEnd()
        End Using
    End Function

    <Fact()> _
    Public Sub HeadingsFillTheSlotsOfTheirOutlineLevel()
        Dim rows = Import(Sub(sheet)
                              Put(sheet, 5, "A", "Tools")
                              Put(sheet, 6, "A1", "", "", 1)
                              Put(sheet, 7, "A1a", "Hammer", "5", 2)
                              Put(sheet, 8, "A2", "Saws", "", 1)
                              Put(sheet, 9, "A2a", "Saw", "7", 2)
                              Put(sheet, 10, "A2b", "", "9", 2)
                              Put(sheet, 11, "A3", "Glue", "4", 1)
                              Put(sheet, 12, "B", "Paint")
                              Put(sheet, 13, "B1", "Brush", "3", 1)
                          End Sub)
        ' A2b has no name, so it is skipped. A3 and B clear the slots their group left below them.
        Assert.Equal({"A1a", "A2a", "A3", "B1"}, rows.Select(Function(row) row(0)))
        Assert.Equal({"A", "A1", " ", " ", " ", " "}, rows(0).Skip(6))
        Assert.Equal({"A", "A2", " ", " ", " ", " "}, rows(1).Skip(6))
        Assert.Equal({"A", " ", " ", " ", " ", " "}, rows(2).Skip(6))
        Assert.Equal({"B", " ", " ", " ", " ", " "}, rows(3).Skip(6))
    End Sub

    <Fact()> _
    Public Sub ImportEndsOnlyAfterARunOfMoreThan1000EmptyRows()
        ' Runs of 1000 empty rows, 2000 in all, lie between the first three products; a run of
        ' 1001 comes before the last.
        Dim rows = Import(Sub(sheet)
                              Put(sheet, 5, "P1", "First", "1")
                              Put(sheet, 1006, "P2", "Second", "2")
                              Put(sheet, 2007, "P3", "Third", "3")
                              Put(sheet, 3009, "P4", "Fourth", "4")
                          End Sub)
        Assert.Equal({"P1", "P2", "P3"}, rows.Select(Function(row) row(0)))
    End Sub
End Class
