' Holds one management unit's data as public fields; PERMITE_IMPORTAR_MSC holds S or N, and
' UnidadeGestoraServico counts only "S" as permission to import MSC.
Imports GARMETIX.Financeira.Dominio

Public Class UnidadeGestoraDTO
    Public cdUnidadeGestora As Short
    Public dsUnidadeGestora As String = ""
    Public idFormaContabilizacao As enuTipoBaseDados
    Public idRPPS As String = ""
    Public idSegregacaoMassa As enuSegregacaoMassas
    Public TC_nrRegistro As String = ""
    Public idTipoInstituicao As enumTipoInstituicao
    Public PERMITE_IMPORTAR_MSC As String ' S/N
End Class
