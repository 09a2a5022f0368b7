Imports System.Threading
Imports WindowsApplication1

Public Class ASCIIGrid2XYZTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own random temp folder, because xUnit builds a new instance of the class
    ''' for every test, and Dispose removes the folder with everything in it.
    ''' </summary>
    Private ReadOnly folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    Private ReadOnly main As New ASCIIGrid2XYZ

    Public Sub New()
        ' The form is shown before any test runs, so ClickThrough can click its buttons.
        main.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        main.Dispose()
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>
    ''' Entries are joined by "|", which Grid turns into line feeds.
    ''' </summary>
    Private Const GoodHeader As String = "ncols 3|nrows 2|xllcorner 100|yllcorner 200|cellsize 10|NODATA_value -9999"

    ' Two rows of three cells, the top row first; one nodata cell.
    Private Function Grid(Optional header As String = GoodHeader) As String
        Dim name = Path.Combine(folder, "grid.asc")
        ' With xllcorner 100, yllcorner 200 and cellsize 10, the cell centres are x = 105, 115,
        ' 125; y = 215 for the top row and 205 for the bottom row.
        File.WriteAllText(name, header.Replace("|", vbLf) & vbLf & "1.5 2 -9999" & vbLf & "4 5.25 6" & vbLf)
        Return name
    End Function

    <Fact>
    Sub EntryPointOpensTheMainWindow()
        main.Close()
        ' The entry point runs on its own STA thread, which Windows Forms needs, because its
        ' message loop blocks until the main window closes.
        Dim program As New Thread(Sub() GetType(ASCIIGrid2XYZ).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}}))
        program.SetApartmentState(ApartmentState.STA)
        program.Start()
        Dim window As ASCIIGrid2XYZ = Nothing
        ' Polls every 100 ms, up to 20 seconds in all, for the window to become visible.
        For wait = 1 To 200
            Thread.Sleep(100)
            window = Application.OpenForms.OfType(Of ASCIIGrid2XYZ)().FirstOrDefault(Function(f) f.Visible)
            If window IsNot Nothing Then Exit For
        Next
        Assert.NotNull(window)
        Assert.False(window.Controls("Start_3").Enabled)
        ' The window belongs to the other thread, so it is closed through Invoke; that ends the
        ' program's loop, and Join then proves the thread finished.
        window.Invoke(Sub() window.Close())
        Assert.True(program.Join(20000))
    End Sub

    ' The first case ticks no box and clicks OK: comma is ticked at first.
    <Theory>
    <InlineData("NODATA_value", "", ",")>
    <InlineData("nodata_value", "tab", vbTab)>
    Sub ConvertsToXyzWithTheChosenDelimiter(keyword As String, box As String, delimiter As String)
        Dim output = Path.Combine(folder, "out.xyz")
        ' The second case spells the keyword in lower case, and the conversion must still accept
        ' it.
        Dim grid = Me.Grid(GoodHeader.Replace("NODATA_value", keyword))
        Assert.Equal(1, ClickThrough(main, "Start_1", {grid, output}, box))
        Dim expected = {"105 215 1.5", "115 215 2", "105 205 4", "115 205 5.25", "125 205 6"}
        ' The -9999 cell at the end of the top row has no line, so five points remain.
        Assert.Equal(expected.Select(Function(l) l.Replace(" ", delimiter)), File.ReadAllLines(output))
        Assert.True(main.Enabled)
    End Sub

    <Fact>
    Sub ConvertsToBilRowAfterRowWithItsHeader()
        Dim output = Path.Combine(folder, "out.bil")
        Assert.Equal(1, ClickThrough(main, "Start_2", {Grid(), output}))
        Dim bytes = File.ReadAllBytes(output)
        ' Unlike XYZ, BIL keeps the nodata cell: it writes six 4-byte floats, top row first.
        Assert.Equal({1.5F, 2.0F, -9999.0F, 4.0F, 5.25F, 6.0F}, Enumerable.Range(0, bytes.Length \ 4).Select(Function(i) BitConverter.ToSingle(bytes, i * 4)))
        ' Each row takes 12 bytes (3 columns × 4 bytes), and ULXMAP/ULYMAP are the centre of the
        ' upper-left cell (105, 215).
        Assert.Equal({"BYTEORDER      I", "LAYOUT         BIL", "NROWS          2", "NCOLS          3",
                      "NBANDS         1", "NBITS          32", "PIXELTYPE      FLOAT", "BANDROWBYTES   12",
                      "TOTALROWBYTES  12", "BANDGAPBYTES   0", "NODATA         -9999", "ULXMAP          105", "ULYMAP          215",
                      "XDIM            10", "YDIM            10"}, File.ReadAllLines(Path.Combine(folder, "out.hdr")))
    End Sub

    <Fact>
    Sub BilNameWithoutExtensionGetsBilAndHdr()
        ClickThrough(main, "Start_2", {Grid(), Path.Combine(folder, "out")})
        Assert.Equal({"grid.asc", "out.bil", "out.hdr"}, Directory.GetFiles(folder).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n, StringComparer.Ordinal))
    End Sub

    ' The last case closes the delimiter dialog instead of clicking OK: no message then.
    <Theory>
    <InlineData("Start_1", "out.xyz", "nrows 2|ncols 3|xllcorner 100|yllcorner 200|cellsize 10|NODATA_value -9999", 1)>
    <InlineData("Start_2", "out.bil", "ncols 3|nrows 2|xllcorner 100|yllcorner 200|cellsize 10|Nodata_value -9999", 1)>
    <InlineData("Start_1", "out.xyz", GoodHeader, 0)>
    Sub BrokenHeaderOrClosedDelimiterDialogWritesNothing(button As String, name As String, header As String, messages As Integer)
        ' The first case swaps nrows and ncols, and the second spells Nodata_value in mixed case
        ' for BIL; each gives one message and no output.
        Assert.Equal(messages, ClickThrough(main, button, {Grid(header), Path.Combine(folder, name)}))
        Assert.Equal({Path.Combine(folder, "grid.asc")}, Directory.GetFiles(folder))
        Assert.True(main.Enabled)
    End Sub

    <Theory>
    <InlineData("Start_1", "out.xyz")>
    <InlineData("Start_2", "out.bil")>
    Sub BodyShorterThanTheHeaderIsReportedAndClosesTheFiles(button As String, name As String)
        ' The header claims three rows but the body holds two.
        Dim grid = Me.Grid(GoodHeader.Replace("nrows 2", "nrows 3"))
        Assert.Equal(1, ClickThrough(main, button, {grid, Path.Combine(folder, name)}, "comma"))
        Assert.True(main.Enabled)
        ' Opening the grid with FileShare.None fails if the conversion left it open.
        File.Open(grid, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
    End Sub
End Class
