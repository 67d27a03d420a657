' Form1 as the program shows it, searching through the directory replacement (stubs/PagineGialle),
' which runs in this process on 127.0.0.1 as the HTTP proxy.
Public Class Form1Tests
    ''' <summary>
    ''' The tests expect Form1 to write its lists to the user's personal folder, named after Cosa
    ''' and Dove, and each test that searches deletes them afterwards.
    ''' </summary>
    Private Shared ReadOnly Documents As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    Private Shared ReadOnly TextFile As String = IO.Path.Combine(Documents, "ListaNominativi_idraulici_Milano.txt")
    ''' <summary>
    ''' With three listings a page and five plumbers in Milano, page 1 lists three, p-2 two and p-3
    ''' none; that empty third page is what ends a search, so all three paths are expected.
    ''' </summary>
    Private Shared ReadOnly BothPages As String() = {"/ricerca/idraulici/Milano/", "/ricerca/idraulici/Milano/p-2", "/ricerca/idraulici/Milano/p-3"}

    ''' <summary>
    ''' Runs once, before any test: picks a free loopback port, starts the directory server on it
    ''' inside this process and routes every web request through it as the proxy.
    ''' </summary>
    Shared Sub New()
        ' Port 0 makes the system pick an unused port, and the probe is stopped again so the
        ' server can listen on it.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Dim server = Reflection.Assembly.LoadFrom(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PagineGialle.exe"))
        ' The server's Main never returns, so it runs on a background thread, which does not keep
        ' the test process alive.
        Dim serving As New Threading.Thread(Sub() server.EntryPoint.Invoke(Nothing, {New String() {CStr(port)}})) With {.IsBackground = True}
        serving.Start()
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & port)
        ' Waits up to 20 seconds until the server accepts a connection; the result is not checked,
        ' so a server that never starts shows up as failing searches.
        Pump(Function()
                 Try
                     Using client As New Net.Sockets.TcpClient("127.0.0.1", port)
                         Return True
                     End Using
                 Catch ex As Net.Sockets.SocketException
                     Return False
                 End Try
             End Function)
    End Sub

    ''' <summary>
    ''' Keeps the message loop running while waiting, so that callbacks posted with BeginInvoke,
    ''' such as DocumentCompleted, get to run on this thread; the condition is read once more at the
    ''' end, so a last-moment success still counts.
    ''' </summary>
    Private Shared Function Pump(ByVal done As Func(Of Boolean), Optional ByVal seconds As Double = 20) As Boolean
        Dim deadline = Now.AddSeconds(seconds)
        Do Until done() OrElse Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return done()
    End Function

    ''' <summary>
    ''' Showing the form and pumping once creates its window handle, which BeginInvoke needs before
    ''' any page can complete.
    ''' </summary>
    Private Shared Function ShownForm() As Form1
        Dim form As New Form1()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ' Types Cosa and Dove, presses Cerca and returns the paths of the pages the browser completed,
    ' once a page has listed nothing (the end of the paging) or the time is up.
    Private Shared Function Search(ByVal form As Form1, ByVal cosa As String, ByVal dove As String, Optional ByVal seconds As Double = 20) As List(Of String)
        Dim pages As New List(Of String)
        Dim rowsBefore = 0, finished = False
        ' A page that adds no row to ListView1 marks the end: 0→3 rows after page 1, 3→5 after
        ' p-2, and 5→5 after p-3 sets finished.
        AddHandler form.WebBrowser1.DocumentCompleted,
            Sub(sender, e)
                pages.Add(e.Url.AbsolutePath)
                finished = form.ListView1.Items.Count = rowsBefore
                rowsBefore = form.ListView1.Items.Count
            End Sub
        form.TxtCosa.Text = cosa
        form.TxtDove.Text = dove
        form.TastoCerca.PerformClick()
        ' On timeout the pages completed so far are returned without failing here.
        Pump(Function() finished, seconds)
        Return pages
    End Function

    <Fact>
    Public Sub StartOpensForm1WithFieldsButtonsAndColumns()
        Using form = ShownForm()
            Assert.True(form.TxtCosa.Visible And form.TxtDove.Visible And form.TastoCerca.Visible And form.WebBrowser1.Visible)
            Assert.False(form.tastoInterrompi.Visible)
            Dim names = form.ListView1.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text)
            Assert.Equal({"Nome", "Indirizzo", "Località", "CAP", "Telefono", "Sito", "Mail"}, names)
        End Using
    End Sub

    <Fact>
    Public Sub SearchListsBothPagesWithTheSitesMailAndWritesTheTextFile()
        Using form = ShownForm()
            Try
                Assert.Equal(BothPages, Search(form, "idraulici", "Milano"))
                ' The query is lazy, so reading rows again after the second search shows the list
                ' as it is then.
                Dim rows = form.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text)))
                Assert.Equal({"Idraulica Rossi|Via Torino 12|Milano|20123|02 8051234|http://www.idraulicarossi.it/|info@idraulicarossi.it",
                              "Bianchi Impianti|Corso Buenos Aires 40|Milano|20124|02 2046789|http://www.bianchimpianti.it/|bianchi@bianchimpianti.it",
                              "Verdi Termoidraulica|Viale Monza 88|Milano|20127|02 2614455|http://www.verditermo.it/|",
                              "Idro Service Colombo|Via Padova 3|Milano|20127|02 2891122|http://www.idroservicecolombo.it/|colombo@idroservicecolombo.it",
                              "Galli Riparazioni|Via Novara 150|Milano|20153|02 4527788|http://www.galliriparazioni.it/|galli@galliriparazioni.it"}, rows)
                Dim lines = IO.File.ReadAllLines(TextFile)
                ' A header line and one line per listing; the text file puts CAP before the
                ' locality, and a missing e-mail leaves the line ending in a semicolon.
                Assert.Equal(6, lines.Length)
                Assert.Equal("Nome;Indirizzo;CAP;Localita;Telefono;Sito;Mail", lines(0))
                Assert.Equal("Verdi Termoidraulica;Viale Monza 88;20127;Milano;02 2614455;http://www.verditermo.it/;", lines(3))
                ' A listing with no phone and no site takes nothing from the next one, which is listed too.
                form.tastoInterrompi.PerformClick()
                Search(form, "ristoranti", "Milano")
                Assert.Equal({"Osteria del Ponte|Via Larga 7|Milano|20122|||",
                              "Trattoria Da Mario|Via Solferino 5|Milano|20121|02 6598765|http://www.trattoriadamario.it/|prenota@trattoriadamario.it"}, rows)
            Finally
                ' File.Delete does not fail on a missing file, so cleanup works even when an
                ' assertion stopped the test early.
                IO.File.Delete(TextFile)
                IO.File.Delete(IO.Path.Combine(Documents, "ListaNominativi_ristoranti_Milano.txt"))
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CercaWithDoveEmptyRequestsAndListsNothing()
        Using form = ShownForm()
            ' No page may complete, so finished stays false and the search waits out its whole two
            ' seconds.
            Assert.Empty(Search(form, "idraulici", "", 2))
            Assert.Equal(0, form.ListView1.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub InterrompiAfterTheFirstListingStopsThePagingAndEnablesCerca()
        ' The one-millisecond timer fires during Pump's DoEvents and presses Interrompi as soon as
        ' a row is listed while the button shows.
        Using form = ShownForm(), stopper As New Timer() With {.Interval = 1}
            AddHandler stopper.Tick, Sub() If form.ListView1.Items.Count > 0 And form.tastoInterrompi.Visible Then form.tastoInterrompi.PerformClick()
            stopper.Start()
            Assert.Equal({"/ricerca/idraulici/Milano/"}, Search(form, "idraulici", "Milano", 3))
            ' The click may land after one or two rows of the first page.
            Assert.InRange(form.ListView1.Items.Count, 1, 2)
            Assert.True(form.TastoCerca.Enabled)
            Assert.False(form.tastoInterrompi.Visible)
        End Using
        IO.File.Delete(TextFile)
    End Sub

    <Fact>
    Public Sub ASecondSearchWalksAllItsPagesAgain()
        Using form = ShownForm()
            ' Interrompi ends the first search; the second must again walk all pages and list five
            ' rows, not ten.
            Search(form, "idraulici", "Milano")
            form.tastoInterrompi.PerformClick()
            Assert.Equal(BothPages, Search(form, "idraulici", "Milano"))
            Assert.Equal(5, form.ListView1.Items.Count)
        End Using
        IO.File.Delete(TextFile)
    End Sub

    <Fact>
    Public Sub InterrompiSavesTheWorkbookWhenExcelStarts()
        ' CreateObject finds the Excel stand-in in the program's folder only during this test.
        Dim excel = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Excel.dll")
        Dim workbook = IO.Path.Combine(Documents, "ListaNominativi_idraulici_Milano.xls")
        ' The build output path is relative to the test's own output folder, and an earlier copy
        ' is overwritten.
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/Excel/bin/Debug/net48/Excel.dll"), excel, True)
        Try
            Using form = ShownForm()
                Search(form, "idraulici", "Milano")
                form.tastoInterrompi.PerformClick()
            End Using
            Using file = IO.File.OpenRead(workbook)
                Dim sheet = New NPOI.HSSF.UserModel.HSSFWorkbook(file).GetSheetAt(0)
                ' Row and cell order are read as written, one row a listing after the header.
                Dim rows = Enumerable.Range(0, sheet.LastRowNum + 1).Select(Function(r) String.Join("|", sheet.GetRow(r).Cells.Select(Function(c) c.StringCellValue))).ToArray()
                Assert.Equal(6, rows.Length)
                Assert.Equal("Cosa|Descrizione|Indirizzo|Località|CAP|Telefono|Sito|e-mail", rows(0))
                Assert.Equal("idraulici|Idraulica Rossi|Via Torino 12|Milano|20123|02 8051234|http://www.idraulicarossi.it/|info@idraulicarossi.it", rows(1))
                Assert.Equal("idraulici|Galli Riparazioni|Via Novara 150|Milano|20153|02 4527788|http://www.galliriparazioni.it/|galli@galliriparazioni.it", rows(5))
            End Using
            Assert.False(IO.File.Exists(TextFile))
        Finally
            ' Removing the copy keeps the other tests running without it.
            IO.File.Delete(excel)
            IO.File.Delete(workbook)
        End Try
    End Sub
End Class
