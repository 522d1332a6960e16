''' <summary>
''' Lays out a label sheet for four assets, as a host program would, and prints the items that
''' the report placed on its panel.
''' </summary>
Module Program

    Sub Main()
        ' Ten-millimetre margins on A4 leave 190 mm, so each of the four columns is 47.5 mm wide
        ' and the four assets fill one row of 38 mm labels.
        Dim D As New MapaEtiquetas.Dados With {
            .AlturaBarra_mm = 38,
            .NumColunas = 4,
            .MargemEsq_mm = 10, .MargemDir_mm = 10, .MargemSup_mm = 10, .MargemInf_mm = 10,
            .ImprimirCodigosDistintos = True
        }
        D.LstDados.Add(New MapaEtiquetas.Dados.DadosDoBem With {.Codigo = "1001", .Designacao = "Mesa de professor", .Atividade = "1", .Classificacao = "Mobiliario", .Localizacao = "Bloco A, Sala 12"})
        D.LstDados.Add(New MapaEtiquetas.Dados.DadosDoBem With {.Codigo = "1002", .Designacao = "Cadeira", .Atividade = "1", .Classificacao = "Mobiliario", .Localizacao = "Bloco A, Sala 12"})
        D.LstDados.Add(New MapaEtiquetas.Dados.DadosDoBem With {.Codigo = "2001", .Designacao = "Computador portatil", .Atividade = "2", .Classificacao = "Informatica", .Localizacao = "Biblioteca"})
        ' No location is given here, so this label's text has no location line and keeps less
        ' space under its bar.
        D.LstDados.Add(New MapaEtiquetas.Dados.DadosDoBem With {.Codigo = "3001", .Designacao = "Projetor", .Atividade = "2", .Classificacao = "Audiovisual"})

        Dim Relatorio As New MapaEtiquetas(D)
        ' The report puts a DetailSection first and one Panel inside it, and the casts throw if
        ' that layout changes.
        Dim Painel = CType(CType(Relatorio.Items(0), DetailSection).Items(0), Panel)

        For Each Item As ReportItemBase In Painel.Items
            Dim Valor As String = ""
            If TypeOf Item Is Barcode Then Valor = CType(Item, Barcode).Value
            ' Text box values join their lines with vbCrLf, and swapping them for " | " keeps each
            ' item on one console line.
            If TypeOf Item Is TextBox Then Valor = CType(Item, TextBox).Value.Replace(vbCrLf, " | ")
            Console.WriteLine("{0,-10} {1,-16} at ({2:0.##}, {3:0.##}) mm, {4:0.##} x {5:0.##} mm  {6}",
                              Item.GetType().Name, Item.Name, Item.Location.X.Value, Item.Location.Y.Value,
                              Item.Width.Value, Item.Height.Value, Valor)
        Next
    End Sub

End Module
