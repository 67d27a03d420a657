' Working replacement for the business directory's web site and the listed businesses' own sites,
' which can't be reached here. It listens on http://*:PORT/ (PORT from the first argument) and is
' reached as an HTTP proxy (http_proxy=http://127.0.0.1:PORT), so the requested host tells the sites
' apart. The businesses come from aziende.txt: category;name;street;CAP;locality;phone;site;e-mail;
' a listing shows no phone or site link where the business has none.
Module PagineGialle
    Const DirectoryHost As String = "www.paginegialle.it"
    Const ListingsPerPage As Integer = 3

    Sub Main(ByVal args As String())
        Dim businesses = IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "aziende.txt")).
            Select(Function(line) line.Split(";"c)).ToArray()
        Dim listener As New Net.HttpListener()
        listener.Prefixes.Add("http://*:" & args(0) & "/")
        listener.Start()
        Do
            Dim context = listener.GetContext()
            Dim page = If(context.Request.Url.Host = DirectoryHost, ResultPage(businesses, context.Request.Url), HomePage(businesses, context.Request.Url))
            If page Is Nothing Then
                context.Response.StatusCode = 404
                page = "<html><body>Pagina non trovata</body></html>"
            End If
            Dim body = Text.Encoding.UTF8.GetBytes(page)
            context.Response.ContentType = "text/html; charset=utf-8"
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Loop
    End Sub

    ' /ricerca/<cosa>/<dove>/ is page 1, /ricerca/<cosa>/<dove>/p-<n> page n; past the last page, a
    ' page with no listing.
    Function ResultPage(ByVal businesses As String()(), ByVal url As Uri) As String
        Dim parts = url.AbsolutePath.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries).Select(AddressOf Uri.UnescapeDataString).ToArray()
        Dim pageNumber As Integer = 1
        If parts.Length < 3 OrElse parts.Length > 4 OrElse parts(0) <> "ricerca" OrElse
            (parts.Length = 4 AndAlso Not (parts(3).StartsWith("p-") AndAlso Integer.TryParse(parts(3).Substring(2), pageNumber))) Then
            Return Nothing
        End If
        Dim page As New Text.StringBuilder("<html><body><h1>" & parts(1) & " a " & parts(2) & "</h1>")
        For Each b In businesses.Where(Function(x) String.Equals(x(0), parts(1), StringComparison.OrdinalIgnoreCase) AndAlso
                                                   String.Equals(x(4), parts(2), StringComparison.OrdinalIgnoreCase)).
                                 Skip((pageNumber - 1) * ListingsPerPage).Take(ListingsPerPage)
            page.Append("<div class=""vcard""><h2 class=""fn elementTitle""><a href=""" & b(6) & """>" & b(1) & "</a></h2>" &
                        "<span class=""streetAddress"">" & b(2) & "</span> <span class=""postalCode"">" & b(3) & "</span> " &
                        "<span class=""addressLocality"">" & b(4) & "</span> " &
                        If(b(5) = "", "", "<span class=""elementPhone"">" & b(5) & "</span> ") &
                        If(b(6) = "", "", "<a title=""sito web"" href=""" & b(6) & """>Sito web</a>") & "</div>")
        Next
        Return page.Append("</body></html>").ToString()
    End Function

    ' A business's own site: its home page, with a mailto: link where it has an e-mail.
    Function HomePage(ByVal businesses As String()(), ByVal url As Uri) As String
        Dim b = businesses.FirstOrDefault(Function(x) x(6) <> "" AndAlso New Uri(x(6)).Host = url.Host)
        If b Is Nothing Then Return Nothing
        Return "<html><body><h1>" & b(1) & "</h1><p>" & b(2) & ", " & b(3) & " " & b(4) & "</p>" &
            If(b(7) = "", "", "<p>Scriveteci: <a href=""mailto:" & b(7) & """>" & b(7) & "</a></p>") & "</body></html>"
    End Function
End Module
