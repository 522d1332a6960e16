' Holds a flat set of string fields, grouped by name prefix, with no logic, validation or
' dependencies between members.
Namespace POCE40
Public Class Formula

    ''' <summary>
    ''' Stored as plain String; nothing here parses or checks its format.
    ''' </summary>
    Public Property Data As String
    Public Property TituloRelatorio As String
    ''' <summary>
    ''' Only this property has a default; every other property starts as Nothing until assigned.
    ''' </summary>
    Public Property NomeRelatorio As String = "POCE40"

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
    ''' These values are held as free text rather than numeric types, so any calculation needs
    ''' conversion first.
    ''' </summary>
    Public Property Descricao_Quantidade As String
    Public Property Descricao_Comprimento_altura_largura As String

    Public Property AssinaturaResponsavelOferta_Nome As String
    Public Property AssinaturaResponsavelOferta_Carimbo As String


    Public Property ResponsavelRececao_ServicoPatrimonio As String
    Public Property ResponsavelRececao_Carimbo As String
    Public Property ObservacoesEspeciais As String

End Class
End Namespace
