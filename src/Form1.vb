' Searches an online business directory page by page in an embedded browser and collects, for each
' listing, the name, address, postal code, locality, phone, website and an e-mail taken from that
' website. The search button builds the base URL, prepares output and navigates. Each completed
' page is scraped with Find, its rows are shown in the list view and written either to an Excel
' sheet driven through late-bound COM or to a semicolon-separated text file, and the next page is
' requested while pages keep yielding listings. The stop button sets a flag that the scraping loop
' checks, and it saves and releases the workbook.
Imports System.Net
Public Class Form1
    Private l_PGbase As String
    ''' <summary>
    ''' Set when a page yields at least one listing; the next page is requested only while it is
    ''' set, so the first page without listings ends the paging.
    ''' </summary>
    Private l_continuaRicerca As Boolean = False
    Private PageIndex As Integer = 1
    Private m_InterrompiRicerca As Boolean = False
    Private m_OutputFile As String
    Private m_OutputFileXLS As String
    ''' <summary>
    ''' Late-bound Excel objects set by OpenXls and released by SaveXls; m_Sheet being Nothing
    ''' selects the text-file output instead.
    ''' </summary>
    Private m_Excel As Object
    Private m_WorkBooks As Object
    Private m_WorkBook As Object
    Private m_SheetS As Object
    Private m_Sheet As Object
    Private m_Range As String

    ''' <summary>
    ''' Returns the trimmed text between StartString and endstring, matched case-insensitively from
    ''' the 1-based positionstart, where 0 counts as 1; an empty endstring means the end of the
    ''' text. Isclass appends a quote and "&gt;" so a class value matches only at its closing. On
    ''' success positionstart moves to the end marker, so repeated calls walk forward; otherwise it
    ''' returns "" and leaves positionstart unchanged. Example: in &lt;span
    ''' class="x"&gt;A&lt;/span&gt;, with "x" and "&lt;", the match is at 14 and start becomes 17,
    ''' so the result is "A" and positionstart becomes 18.
    ''' </summary>
    Private Function Find(ByVal text As String, ByVal StartString As String, ByVal endstring As String, ByRef positionstart As Integer, Optional ByVal Isclass As Boolean = True) As String
        On Error Resume Next
        Dim start As Integer
        Dim fine As Integer

        If positionstart = 0 Then positionstart = 1
        If Isclass Then StartString = StartString & """>"

        Find = ""

        start = InStr(positionstart, text, StartString, CompareMethod.Text)
        If start > 0 Then
            start = start + StartString.Length
            If endstring <> "" Then
                fine = InStr(start, text, endstring, CompareMethod.Text)
            Else
                fine = text.Length + 1
            End If
            If fine > 0 Then
                positionstart = fine
                ' Removes only the ampersand character, not whole entities, along with line
                ' breaks, tabs and strong tags.
                Find = Trim(Replace(Replace(Replace(Replace(Replace(Mid(text, start, fine - start), "&", ""), vbCrLf, ""), vbTab, ""), "<strong>", ""), "</strong>", ""))
            End If
        End If
    End Function


    ''' <summary>
    ''' Avvia la ricerca
    ''' </summary>
    Private Sub TastoCerca_Click(sender As Object, e As EventArgs) Handles TastoCerca.Click
        On Error Resume Next
        TastoCerca.Enabled = False
        tastoInterrompi.Visible = True
        m_InterrompiRicerca = False
        PageIndex = 1
        If TxtCosa.Text.Length > 0 And TxtDove.Text.Length > 0 Then
            ListView1.Items.Clear()
            ' Both output files go to the user's documents folder and are named after the search
            ' terms. Existing files are deleted because later writes append.
            m_OutputFile = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "ListaNominativi_" & TxtCosa.Text & "_" & TxtDove.Text & ".txt")
            If IO.File.Exists(m_OutputFile) Then
                IO.File.Delete(m_OutputFile)
            End If

            m_OutputFileXLS = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "ListaNominativi_" & TxtCosa.Text & "_" & TxtDove.Text & ".xls")
            ' Clears the error so the check below reacts only to a failed delete of the .xls, for
            ' example a locked file, and then a timestamped name is used instead.
            Err.Number = 0
            If IO.File.Exists(m_OutputFileXLS) Then
                IO.File.Delete(m_OutputFileXLS)
            End If

            If Err.Number <> 0 Then
                m_OutputFileXLS = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "ListaNominativi_" & TxtCosa.Text & "_" & TxtDove.Text & Now.ToString("yyyyMMddHHmmss") & ".xls")
            End If

            ' The text file gets a header only when Excel could not be opened.
            If Not OpenXls() Then
                '' si apre un file di testo
                IO.File.AppendAllText(m_OutputFile, "Nome;Indirizzo;CAP;Localita;Telefono;Sito;Mail" & vbCrLf)
            End If

            ' Page 1 is this base URL; later pages append "p-" and the page number.
            l_PGbase = "http://www.paginegialle.it/ricerca/" & TxtCosa.Text & "/" & TxtDove.Text & "/"

            WebBrowser1.Navigate(l_PGbase)
        End If
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Dim pos As Integer
        On Error GoTo en


        ' DocumentCompleted also fires for frames, so only the event whose URL matches the
        ' browser's own document is scraped.
        If e.Url.AbsolutePath = sender.Url.AbsolutePath Then
            Dim l_page As String = WebBrowser1.DocumentText
            Dim l_find As Object
            Do
                ' pos starts at 0 on each event and is advanced past each title, so the loop
                ' visits every listing once.
                l_find = Find(l_page, "fn elementTitle", "</a>", pos, True)
                If l_find <> "" Then
                    Dim Nome As String
                    Nome = Find(l_find, ">", "", 1, False)

                    Dim client As New WebClient()
                    Dim indirizzo As String
                    Dim cap As String
                    Dim LocCom As String
                    Dim telefono As String
                    Dim Sito As String
                    Dim Email As String

                    ' These fields are searched from pos in this order, each starting where the
                    ' previous one ended, so their order must follow the page layout. The search
                    ' stops at the next listing's title, so a missing field takes nothing from it.
                    Dim l_fine As Integer = InStr(pos, l_page, "fn elementTitle"">", CompareMethod.Text)
                    If l_fine = 0 Then l_fine = l_page.Length + 1
                    Dim l_scheda As String = Mid(l_page, 1, l_fine - 1)
                    indirizzo = Find(l_scheda, "streetAddress", "<", pos, True)
                    cap = Find(l_scheda, "postalCode", "<", pos, True)
                    LocCom = Find(l_scheda, "addressLocality", "<", pos, True)
                    telefono = Find(l_scheda, "elementPhone", "<", pos, True)
                    Sito = Find(l_scheda, "sito web"" href=""", """", pos, False)
                    Email = ""
                    If Sito <> "" Then
                        client.Headers.Add("User-Agent: Other")
                        Dim l_filemailto As String
                        ' Downloads each listing's website synchronously. If the download fails,
                        ' the handler resumes at the next statement and Email stays empty.
                        l_filemailto = client.DownloadString(Sito)
                        If l_filemailto <> "" Then
                            ' Only the first mailto link on the site's first page is taken.
                            Email = Find(l_filemailto, "mailto:", """", 1, False)
                        End If
                    End If

                    ListView1.SuspendLayout()
                    ListView1.BeginUpdate()
                    Dim l_ListViewItem As ListViewItem
                    l_ListViewItem = ListView1.Items.Add(Nome)
                    l_ListViewItem.SubItems.Add(indirizzo)
                    l_ListViewItem.SubItems.Add(LocCom)
                    l_ListViewItem.SubItems.Add(cap)
                    l_ListViewItem.SubItems.Add(telefono)
                    l_ListViewItem.SubItems.Add(Sito)
                    l_ListViewItem.SubItems.Add(Email)
                    ListView1.EndUpdate()
                    ListView1.ResumeLayout()

                    If Not m_Sheet Is Nothing Then
                        Dim nRow As Integer
                        ' Row 1 holds the headers and the item is already in the list, so the
                        ' first listing goes to row 2. The sheet adds a search-term column and
                        ' puts locality before the postal code, unlike the text file.
                        nRow = (ListView1.Items.Count + 1)
                        m_Sheet.cells(nRow, 1) = TxtCosa.Text '  "Cosa"
                        m_Sheet.cells(nRow, 2) = Nome '  "Descrizione"
                        m_Sheet.cells(nRow, 3) = indirizzo ' "Indirizzo"
                        m_Sheet.cells(nRow, 4) = LocCom '  "Località"
                        m_Sheet.cells(nRow, 5) = cap '  "CAP"
                        m_Sheet.cells(nRow, 6) = telefono '  "Telefono"
                        m_Sheet.cells(nRow, 7) = Sito ' "Sito"
                        m_Sheet.cells(nRow, 8) = Email '  "e-mail"
                    Else
                        IO.File.AppendAllText(m_OutputFile, Nome & ";" & indirizzo & ";" & cap & ";" & LocCom & ";" & telefono & ";" & Sito & ";" & Email & vbCrLf)
                    End If
                    l_continuaRicerca = True

                End If
                If m_InterrompiRicerca Then
                    Exit Sub
                End If
                ' Lets a click on the stop button be processed during the loop, which the flag
                ' check above then sees.
                Application.DoEvents()
            Loop Until l_find = ""
        End If
        If l_continuaRicerca And Not m_InterrompiRicerca Then
            l_continuaRicerca = False
            PageIndex += 1
            ' This navigation raises this handler again, so paging continues page by page: after
            ' page 1 comes "p-2".
            WebBrowser1.Navigate(l_PGbase & "p-" & PageIndex)
        End If

        Exit Sub
' Resumes after the failing statement, so a single bad field or failed call does not abort the
' page.
en:
        Resume Next
    End Sub

    Private Sub tastoInterrompi_Click(sender As Object, e As EventArgs) Handles tastoInterrompi.Click
        On Error Resume Next
        m_InterrompiRicerca = True
        TastoCerca.Enabled = True
        tastoInterrompi.Visible = False
        If Not m_Sheet Is Nothing Then
            ' The workbook is saved only from here, when Excel is in use.
            SaveXls()
        End If
    End Sub

    ''' <summary>
    ''' Saves under m_OutputFileXLS, then releases the COM references in the reverse order that
    ''' OpenXls acquired them, closing the workbook without saving again and quitting Excel.
    ''' </summary>
    Private Function SaveXls()
        On Error Resume Next
        m_WorkBook.SaveAs(m_OutputFileXLS)
        ReleaseExternalObject(m_Sheet)
        ReleaseExternalObject(m_SheetS)
        m_WorkBook.Close(False)
        ReleaseExternalObject(m_WorkBook)
        ReleaseExternalObject(m_WorkBooks)
        m_Excel.quit
        ReleaseExternalObject(m_Excel)
    End Function

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Public Sub ReleaseExternalObject(ByRef ExternalObject As Object)
        Try
            ' Repeats the release until the reference count reaches zero. Exceptions are
            ' swallowed, and the caller's variable is always cleared through ByRef.
            While System.Runtime.InteropServices.Marshal.ReleaseComObject(ExternalObject) > 0
            End While
        Catch
        Finally
            ExternalObject = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when a first worksheet was obtained. Any failure leaves the default False
    ''' and m_Sheet Nothing, so the caller falls back to the text file.
    ''' </summary>
    Private Function OpenXls() As Boolean
        On Error Resume Next
        m_Excel = CreateObject("excel.application")
        If Not m_Excel Is Nothing Then
            m_Excel.ScreenUpdating = False
            m_WorkBooks = m_Excel.Workbooks
            m_WorkBook = m_WorkBooks.Add
            m_Excel.DisplayAlerts = False
            m_SheetS = m_WorkBook.Worksheets
            m_Excel.DisplayAlerts = True
            m_Sheet = m_SheetS(1)
            If Not m_Sheet Is Nothing Then
                ' These header columns match the order written per listing in DocumentCompleted.
                m_Sheet.cells(1, 1) = "Cosa"
                m_Sheet.cells(1, 2) = "Descrizione"
                m_Sheet.cells(1, 3) = "Indirizzo"
                m_Sheet.cells(1, 4) = "Località"
                m_Sheet.cells(1, 5) = "CAP"
                m_Sheet.cells(1, 6) = "Telefono"
                m_Sheet.cells(1, 7) = "Sito"
                m_Sheet.cells(1, 8) = "e-mail"
                OpenXls = True
            End If

        End If
    End Function
End Class
