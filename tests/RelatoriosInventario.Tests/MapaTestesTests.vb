''' <summary>
''' Builds a MapaTestes report from three codes in two columns. It checks that the EAN-13 codes,
''' zero-padded to twelve digits, come after a QR code and a Code 128 code on the panel. It also
''' checks that they fill rows of two across the width of a landscape A4 page.
''' </summary>
Public Class MapaTestesTests

    <Fact>
    Public Sub CodigosEAN13EmLinhasAoLadoDosCodigosFixos()
        Dim D As New MapaTestes.Dados With {
            .AlturaBarra_mm = 30, .NumColunas = 2,
            .MargemEsq_mm = 10, .MargemDir_mm = 20, .MargemSup_mm = 10, .MargemInf_mm = 10}
        D.LstCodigos.AddRange({"1", "22", "333"})
        Dim R As New MapaTestes(D)
        Dim Barras = Itens(R).OfType(Of Barcode).ToList

        ' A4 landscape: 297 mm less the side margins.
        Assert.Equal(267.0, EmMm(R.Width))
        Assert.Equal(267.0, EmMm(CType(CType(R.Items(0), DetailSection).Items(0), Panel).Width))
        Assert.IsType(Of Barcodes.QRCodeEncoder)(Barras(0).Encoder)
        Assert.IsType(Of Barcodes.Code128Encoder)(Barras(1).Encoder)

        Dim Ean = Barras.Where(Function(b) TypeOf b.Encoder Is Barcodes.EAN13Encoder).ToList
        Assert.Equal({"000000000001", "000000000022", "000000000333"}, Ean.Select(Function(b) b.Value))
        ' Two columns of 133.5 mm each make up the 267 mm, so "333" wraps to X 0 in the second
        ' row, one 30 mm bar height down.
        Assert.Equal({0.0, 133.5, 0.0}, Ean.Select(Function(b) EmMm(b.Location.X)))
        Assert.Equal({0.0, 0.0, 30.0}, Ean.Select(Function(b) EmMm(b.Location.Y)))
        Assert.Equal({133.5, 30.0}, {EmMm(Ean(0).Width), EmMm(Ean(0).Height)})

        ' With no columns, each code has a row of its own across the whole width.
        D.NumColunas = 0
        Ean = Itens(New MapaTestes(D)).OfType(Of Barcode).Where(Function(b) TypeOf b.Encoder Is Barcodes.EAN13Encoder).ToList
        Assert.Equal({0.0, 30.0, 60.0}, Ean.Select(Function(b) EmMm(b.Location.Y)))
        Assert.All(Ean, Sub(b) Assert.Equal(267.0, EmMm(b.Width)))
    End Sub

End Class
