''' <summary>
''' Checks that each of the five Formula classes gives its own form name in NomeRelatorio, and that
''' the POCE42 and POCE43 ones start with an empty ListaDados that keeps a row added to it.
''' </summary>
Public Class FormulaTests

    <Fact>
    Public Sub CadaFormulaNomeiaOSeuFormularioEAsListasRecebemLinhas()
        Assert.Equal("POCE39", New POCE39.Formula().NomeRelatorio)
        Assert.Equal("POCE40", New POCE40.Formula().NomeRelatorio)
        Assert.Equal("POCE41", New POCE41.Formula().NomeRelatorio)

        Dim F42 As New POCE42.Formula
        Assert.Equal("POCE42", F42.NomeRelatorio)
        Assert.Empty(F42.ListaDados)
        F42.ListaDados.Add(New POCE42.Formula.Dados With {.NumInventario = "101"})
        Assert.Equal("101", F42.ListaDados.Single.NumInventario)

        Dim F43 As New POCE43.Formula
        Assert.Equal("POCE43", F43.NomeRelatorio)
        Assert.Empty(F43.ListaDados)
        F43.ListaDados.Add(New POCE43.Formula.Dados With {.Descricao = "Mesa"})
        Assert.Equal("Mesa", F43.ListaDados.Single.Descricao)
    End Sub

End Class
