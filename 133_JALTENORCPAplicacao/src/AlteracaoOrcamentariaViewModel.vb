' Holds one item of a list as plain auto-implemented properties with no logic. It is the element
' type of the ALTERACAO_ORCAMENTARIA list in AlteracaoOrcamentariaWebServiceViewModel.
Imports System

Public Class AlteracaoOrcamentariaViewModel
    Public Property TIPO_ALTERACAO As Integer
    Public Property UNIDADE_ORCAMENTARIA As String
    Public Property TIPO_ACAO As String
    Public Property NUMERO_PROJETO_ATIVIDADE As Integer
    Public Property CATEGORIA_ECONOMICA As String
    Public Property CODIGO_DETALHAMENTO_DESTINACAO_RECURSO As String
    Public Property GRUPO_NATUREZA_DESPESA As String
    Public Property MODALIDADE_APLICACAO As String
    Public Property ELEMENTO As String
    Public Property ID_USO As String
    Public Property GRUPO_DESTINACAO_RECURSOS As String
    Public Property ESPECIFICACAO_DESTINACAO_RECURSOS As String
    ''' <summary>
    ''' Stored as Double, so the amount is binary floating point, not Decimal.
    ''' </summary>
    Public Property VALOR_MOVIMENTO As Double
End Class
