' Holds the POCE41 values as plain string properties, with no logic or validation, for a caller to
' set and read. An underscore prefix groups the properties by section.
Namespace POCE41
    Public Class Formula

        Public Sub New()
            ' NomeRelatorio starts as "POCE41" unless a caller overwrites it. Every other property
            ' starts as Nothing until set.
            NomeRelatorio = "POCE41"
        End Sub

        Public Property Data As String
        Public Property TituloRelatorio As String
        Public Property NomeRelatorio As String

        Public Property IdentificacaoEntidades_EntidadeProprietaria As String
        Public Property IdentificacaoEntidades_EntidadeBeneficiaria As String
        Public Property IdentificacaoBem_DesignacaoReferenciaBem As String
        Public Property IdentificacaoBem_NumeroInventarioCIBE As String
        Public Property IdentificacaoBem_ClassificacaoBem As String
        Public Property IdentificacaoBem_LocalizacaoEscolaAbrangida As String
        Public Property Descricao_Ref1Marca As String
        Public Property Descricao_Ref2Modelo As String
        Public Property Descricao_Ref3Cor As String
        ''' <summary>
        ''' Quantity, dimensions and dates are all stored as strings, so nothing here parses or
        ''' checks their format. Any format rule is up to whoever sets them.
        ''' </summary>
        Public Property Descricao_Quantidade As String
        Public Property Descricao_Comprimento_altura_largura As String
        Public Property DuracaoCessao_DataInicial As String
        Public Property DuracaoCessao_DuracaoAnos As String
        Public Property DuracaoCessao_DataDevolucao As String
        Public Property AssinaturaResponsavelCessao_ServicoPatrimonio As String
        Public Property AssinaturaResponsavelCessao_Direcao As String
        Public Property AssinaturaResponsavelCessao_Carimbo As String
        Public Property ResponsavelRececao_Nome As String
        Public Property ResponsavelRececao_Carimbo As String
        Public Property ObservacoesEspeciais As String
    End Class
End Namespace
