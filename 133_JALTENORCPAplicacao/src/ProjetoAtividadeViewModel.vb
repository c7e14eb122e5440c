' Plain data holder with no logic; TIPO_ACAO and NUMERO_PROJETO_ATIVIDADE share names and types
' with fields in AlteracaoOrcamentariaViewModel.
Imports System

Public Class ProjetoAtividadeViewModel

    Public Property FUNCAO As Integer
    Public Property SUBFUNCAO As Integer
    Public Property TIPO_ACAO As String
    Public Property NUMERO_PROJETO_ATIVIDADE As Integer
    Public Property DESCRICAO_PROJETO_ATIVIDADE As String
    Public Property DESCRICAO_OBJETIVO_PROJETO_ATIVIDADE As String
End Class
