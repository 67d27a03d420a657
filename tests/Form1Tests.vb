Public Class Form1Tests
    <Fact>
    Public Sub StartOpensForm1WithFieldsButtonsAndColumns()
        Using form As New Form1()
            form.Show()
            Application.DoEvents()
            Assert.True(form.TxtCosa.Visible And form.TxtDove.Visible And form.TastoCerca.Visible And form.WebBrowser1.Visible)
            Assert.False(form.tastoInterrompi.Visible)
            Dim names = form.ListView1.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text)
            Assert.Equal({"Nome", "Indirizzo", "Località", "CAP", "Telefono", "Sito", "Mail"}, names)
        End Using
    End Sub
End Class
