' Holds one report's data as plain string properties for the header, identification, signature and
' remarks fields, plus a list of Dados rows; nothing here formats or checks any value.
Namespace POCE42
    Public Class Formula

        Public Sub New()
            ' NomeRelatorio starts as "POCE42", but its setter is public, so callers can replace
            ' it after construction.
            NomeRelatorio = "POCE42"
            ' Starting with an empty list lets callers add rows without a null check; setting
            ' ListaDados to Nothing later removes that guarantee.
            ListaDados = New List(Of Dados)
        End Sub

        Public Property Data As String
        Public Property TituloRelatorio As String
        Public Property NomeRelatorio As String
        Public Property IdentificacaoEntidade_EntidadeProprietaria As String
        Public Property IdentificacaoEntidade_Edificio As String
        Public Property IdentificacaoEntidade_Piso As String
        Public Property IdentificacaoEntidade_Sala As String
        Public Property IdentificacaoEntidade_EntidadeAfetataria As String
        Public Property AssinaturaResponsavel_Responsavel As String
        Public Property AssinaturaResponsavel_DataCarimbo As String
        Public Property AssinaturaResponsavelServicoPatrimonio_Nome As String
        Public Property AssinaturaResponsavelServicoPatrimonio_DataCarimbo As String
        Public Property ObservacoesEspeciais As String

        Public Property ListaDados As List(Of Dados)

        ''' <summary>
        ''' Each Dados instance is one row of item fields; the list does not stop duplicate rows.
        ''' </summary>
        Public Class Dados
            Public Property NumInventario As String
            Public Property Designacao As String
            Public Property Marca As String
            Public Property Modelo As String
            Public Property Observacoes As String
        End Class

    End Class
End Namespace
