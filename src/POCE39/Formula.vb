' Holds the values for one POCE39 report as string properties, grouped by name prefix. There is no
' logic beyond the constructor's default report name.
Namespace POCE39
Public Class Formula

    Sub New()
        ' Every new instance has NomeRelatorio = "POCE39"; callers can still overwrite it.
        NomeRelatorio = "POCE39"
    End Sub

    ''' <summary>
    ''' Stored as free text, so nothing here parses or checks the date format.
    ''' </summary>
    Public Property Data As String

    Public Property TituloRelatorio As String

    Public Property NomeRelatorio As String

	Public Property IdentificacaoEntidades_EntidadeProprietaria As String

	Public Property IdentificacaoBem_DesignacaoReferenciaBem As String
	Public Property IdentificacaoBem_NumeroInventarioCIBE As String
	Public Property IdentificacaoBem_ClassificacaoBem As String
	Public Property IdentificacaoBem_LocalizacaoEscolaAbrangida As String

	Public Property Descricao_Ref1Marca As String
	Public Property Descricao_Ref2Modelo As String
	Public Property Descricao_Ref3Cor As String
	''' <summary>
	''' Quantity and dimensions are plain strings, and nothing in this class validates them as
	''' numbers.
	''' </summary>
	Public Property Descricao_Quantidade As String
	Public Property Descricao_Comprimento_altura_largura As String


	Public Property Abate_TipoAbate As String
	''' <summary>
	''' The write-off date and revenue are strings too, so an empty or malformed value is accepted
	''' unchanged.
	''' </summary>
	Public Property Abate_Data As String
	Public Property Abate_Receita As String
	Public Property Abate_Motivo As String
	Public Property Abate_Justificacao As String
	Public Property Abate_ClassificacaoReceita As String
	Public Property AssinaturaServicoPatrimonio_Responsavel As String
	Public Property AssinaturaServicoPatrimonio_Carimbo As String

	Public Property AssinaturaDirecao_Nome As String
	Public Property AssinaturaDirecao_Carimbo As String

	Public Property ObservacoesEspeciais As String
End Class
End Namespace
