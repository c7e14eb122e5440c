' Plain data carrier of Integer codes plus a dtInicio and dtFim DateTime pair. Nothing here checks
' that dtFim falls after dtInicio.
Namespace GP.Dominio.DataModels
Public Class HistoricoIndicadorFuncionalModel
    Public Property cdEmpresa As Integer
    Public Property cdMatricula As Integer
    Public Property sqContrato As Integer
    Public Property CdPessoa As Integer
    Public Property CdIndicador As Integer
    Public Property NrSequencia As Integer
    Public Property dtInicio As DateTime
    Public Property dtFim As DateTime
End Class
End Namespace
