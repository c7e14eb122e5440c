''' <summary>
''' Holds one history entry with three dates, DataDeExercicio, DataDaLotacao and Data, plus
''' Situacao. Instances of it are what the Historicos list of TceCsvLotacoesAgentesPublicos holds.
''' </summary>
Public Class TceCsvHistoricoLotacoesAgentesPublicos
    Inherits TceCsvBase
    Public Property Municipio As String
    Public Property NomeDaEntidade As String
    Public Property NomeDoAgentePublico As String
    Public Property Cpf As String
    Public Property DataDeExercicio As DateTime
    Public Property DataDaLotacao As DateTime
    Public Property NomeDoCargo As String
    Public Property NomeDaFuncao As String
    Public Property Data As DateTime
    Public Property Situacao As String
End Class
