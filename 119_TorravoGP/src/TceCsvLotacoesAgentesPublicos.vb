''' <summary>
''' Holds one record's fields together with its history entries. Historicos starts as a new empty
''' list for each instance, so callers can Add to it without a Nothing check. Nothing here checks
''' that added entries share this record's Cpf or NomeDoAgentePublico.
''' </summary>
Public Class TceCsvLotacoesAgentesPublicos
    Inherits TceCsvBase

    Public Property Municipio As String
    Public Property NomeDaEntidade As String
    Public Property NomeDoAgentePublico As String
    Public Property Cpf As String
    Public Property DataDaLotacao As DateTime
    Public Property ExercicioDeAtividade As String
    Public Property CodigoDoCargo As String
    Public Property NomeDoCargo As String
    Public Property CodigoDaFuncao As String
    Public Property NomeDaFuncao As String
    Public Property UnidadeDeLotacao As String
    Public Property FuncaoDeGoverno As String
    Public Property FormaDeProvimento As String
    Public Property DataDeExercicio As DateTime

    Public Property Historicos As New List(Of TceCsvHistoricoLotacoesAgentesPublicos)
End Class
