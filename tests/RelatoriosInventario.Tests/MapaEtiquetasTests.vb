''' <summary>
''' Builds MapaEtiquetas reports and checks the layout they produce, read back through the Painel
''' module, whose Itens returns the items on the detail section's panel and whose EmMm rounds a
''' Unit's value to two decimals. DadosDe gives each test the same A4 setup of 38 mm bars and 10 mm
''' margins, which the test then alters. The tests cover placement in rows and columns, text and
''' logo below each bar, paper height, distinct codes, empty fields and wrapping.
''' </summary>
Public Class MapaEtiquetasTests

    ' Labels for n assets: 38 mm bars, 10 mm margins, full labels with text.
    Private Shared Function DadosDe(n As Integer, Optional colunas As Integer = 4) As MapaEtiquetas.Dados
        ' With 10 mm side margins, A4 leaves 190 mm, so four columns are 47.5 mm wide, which is
        ' the X step the tests expect.
        Dim D As New MapaEtiquetas.Dados With {
            .AlturaBarra_mm = 38, .NumColunas = colunas, .ImprimirCodigosDistintos = True,
            .MargemEsq_mm = 10, .MargemDir_mm = 10, .MargemSup_mm = 10, .MargemInf_mm = 10}
        For i = 1 To n
            D.LstDados.Add(New MapaEtiquetas.Dados.DadosDoBem With {
                .Codigo = CStr(100 + i), .Designacao = "Mesa " & i, .Atividade = "1",
                .Classificacao = "Mobiliario", .Localizacao = "Sala " & i})
        Next
        Return D
    End Function

    ' Designation lines of a label: its text less the activity line and the location lines.
    Private Shared Function LinhasDesignacao(T As TextBox, linhasLocalizacao As Integer) As String()
        Dim Linhas = T.Value.Split({vbCrLf}, StringSplitOptions.None)
        ' The text is split on vbCrLf, and dropping the last 1 + linhasLocalizacao lines leaves
        ' the designation lines at the start. That count is one line for activity and
        ' classification plus the location lines.
        Return Linhas.Take(Linhas.Length - 1 - linhasLocalizacao).ToArray
    End Function

    <Fact>
    Public Sub EtiquetasComCodigoETextoEmColunas()
        Dim R As New MapaEtiquetas(DadosDe(5))
        Dim Barras = Itens(R).OfType(Of Barcode).ToList
        Dim Textos = Itens(R).OfType(Of TextBox).ToList

        Assert.Equal({"000000000101", "000000000102", "000000000103", "000000000104", "000000000105"}, Barras.Select(Function(b) b.Value))
        Assert.IsType(Of Barcodes.EAN13Encoder)(Barras(0).Encoder)
        Assert.Equal({47.5, 0.0, 47.5, 38.0}, {EmMm(Barras(1).Location.X), EmMm(Barras(1).Location.Y), EmMm(Barras(1).Width), EmMm(Barras(1).Height)})
        ' The fifth bar starts the second row, so X returns to 0 and Y moves down by one 38 mm bar
        ' height.
        Assert.Equal({0.0, 38.0}, {EmMm(Barras(4).Location.X), EmMm(Barras(4).Location.Y)})

        ' The text takes the bottom padding of the bars (12 mm plus half the 2 mm spacing).
        Assert.Equal(5, Textos.Count)
        ' The text lines are the designation, then "AT." with the activity and the classification
        ' after a comma, then the location.
        Assert.Equal("Mesa 2" & vbCrLf & "AT.1, Mobiliario" & vbCrLf & "Sala 2", Textos(1).Value)
        ' Y is 25 because the 13 mm text area ends at the 38 mm bottom of the label.
        Assert.Equal({47.5, 25.0, 13.0}, {EmMm(Textos(1).Location.X), EmMm(Textos(1).Location.Y), EmMm(Textos(1).Height)})
    End Sub

    <Fact>
    Public Sub LogotipoSobeAsBarrasEFicaSobOTexto()
        Dim D = DadosDe(2)
        D.AlturaBarra_mm = 20
        D.Logotipo = {1, 2, 3}
        Dim R As New MapaEtiquetas(D)

        ' The constructor writes back into the Dados, since the logo raises the 20 mm bar height
        ' to 38 mm.
        Assert.Equal(38.0, D.AlturaBarra_mm)
        Assert.Same(D, R.DataSource)
        Dim Barra = Itens(R).OfType(Of Barcode).First
        Dim Texto = Itens(R).OfType(Of TextBox).First
        Dim Imagens = Itens(R).OfType(Of PictureBox).ToList
        Assert.Equal(2, Imagens.Count)
        Assert.Equal({"Value", "=Fields.Logotipo"}, {Imagens(0).Bindings(0).PropertyPath, Imagens(0).Bindings(0).Expression})
        ' Padding holds 13 mm of text and the 14 mm logo under it.
        Assert.Equal(27.0, EmMm(Barra.Style.Padding.Bottom))
        ' Text from 11 to 24 mm and then the 14 mm logo from 24 to 38 mm fill the label's lower 27
        ' mm.
        Assert.Equal({11.0, 13.0}, {EmMm(Texto.Location.Y), EmMm(Texto.Height)})
        Assert.Equal({0.0, 24.0, 48.0, 14.0}, {EmMm(Imagens(0).Location.X), EmMm(Imagens(0).Location.Y), EmMm(Imagens(0).Width), EmMm(Imagens(0).Height)})
    End Sub

    <Fact>
    Public Sub PapelDeRoloSegueAsLinhasEA4AjustaAMargem()
        Dim DRolo = DadosDe(40)
        DRolo.RollPaper = True
        ' Forty assets in four columns make 10 rows, so the roll height follows the rows.
        Dim Rolo As New MapaEtiquetas(DRolo)
        ' 10 rows of 38 mm plus both margins.
        Assert.Equal({210.0, 400.0}, {EmMm(Rolo.PageSettings.PaperSize.Width), EmMm(Rolo.PageSettings.PaperSize.Height)})
        Assert.Equal(10.0, EmMm(Rolo.PageSettings.Margins.Bottom))

        Dim DCurto = DadosDe(5)
        DCurto.RollPaper = True
        ' Five assets need only 96 mm with margins, yet the height stays at the 297 mm of A4.
        Assert.Equal(297.0, EmMm(New MapaEtiquetas(DCurto).PageSettings.PaperSize.Height))

        ' A4: 277 mm hold 7 rows (266 mm), and the 11 mm left go into the bottom margin.
        Dim A4 As New MapaEtiquetas(DadosDe(5))
        Assert.Equal(297.0, EmMm(A4.PageSettings.PaperSize.Height))
        Assert.Equal(21.0, EmMm(A4.PageSettings.Margins.Bottom))
        Assert.Equal(266.0, EmMm(CType(CType(A4.Items(0), DetailSection).Items(0), Panel).Height))
    End Sub

    <Fact>
    Public Sub SoCodigosDistintosSemTexto()
        Dim D = DadosDe(3)
        ' The third code now repeats the first, and False keeps only distinct codes and prints no
        ' text.
        D.LstDados(2).Codigo = "101"
        D.ImprimirCodigosDistintos = False
        Dim R As New MapaEtiquetas(D)

        Assert.Equal({"000000000101", "000000000102"}, Itens(R).OfType(Of Barcode).Select(Function(b) b.Value))
        Assert.Empty(Itens(R).OfType(Of TextBox))
        ' The second distinct code sits in the second column, so the dropped duplicate leaves no
        ' gap.
        Assert.Equal(47.5, EmMm(Itens(R)(1).Location.X))
    End Sub

    <Fact>
    Public Sub LinhasDeNumColunasOuUmaPorBem()
        Dim Linhas = Itens(New MapaEtiquetas(DadosDe(10))).OfType(Of Barcode).GroupBy(Function(b) EmMm(b.Location.Y))
        Assert.Equal({4, 4, 2}, Linhas.Select(Function(l) l.Count))

        ' Zero columns gives one full-width label per row.
        Dim D = DadosDe(3, 0)
        D.ImprimirCodigosDistintos = False
        Dim Barras = Itens(New MapaEtiquetas(D)).OfType(Of Barcode)
        Assert.Equal({0.0, 38.0, 76.0}, Barras.Select(Function(b) EmMm(b.Location.Y)))
        Assert.All(Barras, Sub(b) Assert.Equal(0.0, EmMm(b.Location.X)))
        ' With no columns, each label takes the whole 190 mm width.
        Assert.All(Barras, Sub(b) Assert.Equal(190.0, EmMm(b.Width)))
        Assert.Equal(190.0, EmMm(Itens(New MapaEtiquetas(DadosDe(1, 0))).OfType(Of TextBox).Single.Width))
    End Sub

    <Fact>
    Public Sub TextoOmiteCamposVaziosEUsaOTamanhoPadrao()
        Dim D = DadosDe(3)
        D.TamanhoTexto_pt = 0
        D.LstDados(0).Atividade = ""
        D.LstDados(1).Classificacao = Nothing
        D.LstDados(2).Localizacao = Nothing
        Dim R As New MapaEtiquetas(D)
        Dim Textos = Itens(R).OfType(Of TextBox).ToList

        Assert.Equal("Mesa 1" & vbCrLf & "Mobiliario" & vbCrLf & "Sala 1", Textos(0).Value)
        ' An empty activity drops "AT.1, ", and a missing classification leaves "AT.1" alone.
        Assert.Equal("Mesa 2" & vbCrLf & "AT.1" & vbCrLf & "Sala 2", Textos(1).Value)
        ' No location: 6 mm plus half the spacing are kept for the text.
        Assert.Equal(7.0, EmMm(Itens(R).OfType(Of Barcode).ElementAt(2).Style.Padding.Bottom))
        Assert.Equal({31.0, 7.0}, {EmMm(Textos(2).Location.Y), EmMm(Textos(2).Height)})
        ' 5.67 pt is 2.0 mm.
        Assert.Equal(2.0, EmMm(Textos(0).Style.Font.Size))
    End Sub

    <Fact>
    Public Sub DesignacaoLongaQuebraSemPerderCaracteresELimitaLinhas()
        Dim D = DadosDe(0)
        For n = 1 To 100
            ' The designations are 1 to 100 letters long, cycling through a to z, so some fit on
            ' one line and some wrap.
            Dim Designacao = String.Concat(Enumerable.Range(0, n).Select(Function(i) ChrW(AscW("a"c) + i Mod 26)))
            D.LstDados.Add(New MapaEtiquetas.Dados.DadosDoBem With {.Codigo = CStr(n), .Designacao = Designacao, .Localizacao = "Sala 1"})
        Next
        Dim Longa = New String("m"c, 300)
        D.LstDados.Add(New MapaEtiquetas.Dados.DadosDoBem With {.Codigo = "998", .Designacao = Longa, .Localizacao = "Sala 1"})
        D.LstDados.Add(New MapaEtiquetas.Dados.DadosDoBem With {.Codigo = "999", .Designacao = Longa, .Localizacao = Longa})
        Dim Textos = Itens(New MapaEtiquetas(D)).OfType(Of TextBox).ToList

        ' Every designation that wraps to fewer than the 3 lines allowed reaches the label whole.
        Dim Quebradas = 0
        For n = 1 To 100
            Dim Linhas = LinhasDesignacao(Textos(n - 1), 1)
            ' Joined without separators, the lines match the source, so wrapping neither adds nor
            ' drops characters.
            If Linhas.Length < 3 Then Assert.Equal(D.LstDados(n - 1).Designacao, String.Concat(Linhas))
            If Linhas.Length = 2 Then Quebradas += 1
        Next
        ' At least one designation wrapped, so the whole-text check above covered a line break.
        Assert.True(Quebradas > 0)

        ' 3 designation lines with one location line, else 2 and 2.
        Assert.Equal(3, LinhasDesignacao(Textos(100), 1).Length)
        Assert.Equal(2, LinhasDesignacao(Textos(101), 2).Length)
        Assert.Equal(5, Textos(101).Value.Split({vbCrLf}, StringSplitOptions.None).Length)
    End Sub

    <Fact>
    Public Sub MargensSemLarguraUsam210mm()
        Dim D = DadosDe(1)
        ' Side margins of 150 + 100 mm exceed 210 mm and leave no positive width, so the report
        ' and panel widths fall back to 210 mm.
        D.MargemEsq_mm = 150
        D.MargemDir_mm = 100
        Dim R As New MapaEtiquetas(D)

        Assert.Equal(210.0, EmMm(R.Width))
        Assert.Equal(210.0, EmMm(CType(CType(R.Items(0), DetailSection).Items(0), Panel).Width))
    End Sub

End Class

Public Module Painel

    ' The items that a report laid out on the panel of its detail section.
    Public Function Itens(R As Report) As List(Of ReportItemBase)
        ' The casts to DetailSection and Panel throw if a report lays out its items any other way.
        Return CType(CType(R.Items(0), DetailSection).Items(0), Panel).Items
    End Function

    Public Function EmMm(U As Telerik.Reporting.Drawing.Unit) As Double
        ' Rounding to two decimals absorbs Single and conversion error, so 5.67 pt, about 2.00025
        ' mm, compares equal to 2.0.
        Return Math.Round(U.Value, 2)
    End Function

End Module
