' Carries the POCE43 report's header, signature fields and rows, all as strings.
Namespace POCE43
Public Class Formula

    ''' <summary>
    ''' Presets the report name and an empty ListaDados, so rows can be added without a null check
    ''' unless the list is later replaced.
    ''' </summary>
    Public Sub New()
        Me.NomeRelatorio = "POCE43"
        Me.ListaDados = New List(Of Dados)
    End Sub

    Public Property Data As String
    Public Property TituloRelatorio As String

    Public Property NomeRelatorio As String

    Public Property IdentificacaoEntidade_EntidadeProprietaria As String

    Public Property AssinaturaResponsavel_Responsavel As String
    Public Property AssinaturaResponsavel_Carimbo As String

    Public Property AssinaturaDirecao_Nome As String
    Public Property AssinaturaDirecao_Carimbo As String


    ''' <summary>
    ''' One report row; amounts and dates stay strings, leaving formatting and parsing to callers.
    ''' </summary>
    Public Class Dados
        Public Property Descricao As String
        Public Property ValorAquisicao As String
        Public Property ContaPOC As String
        Public Property AmortizacoesAcumuladas As String
        Public Property Amortizacoes As String
        Public Property ContaPOCEclasse48 As String
        Public Property ContaPOCEclasse6 As String

        Public Property Valor As String
        Public Property DataValor As String
    End Class

    Public Property ListaDados As List(Of Dados)
End Class
End Namespace
