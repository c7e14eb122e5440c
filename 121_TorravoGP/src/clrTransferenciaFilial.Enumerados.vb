''' <summary>
''' The columns of the transfer grids (1-based, in the order the Fetch handlers fill them from
''' campo1 onwards; the code columns carry the help button).
''' </summary>
Partial Public Class clrTransferenciaFilial

    ''' <summary>TrgFilial: origin branch/local to destination branch/local.</summary>
    Private Enum eTrgFilial
        eTgf_CdFilialOrigem = 1
        eTgf_dsFilialOrigem = 2
        eTgf_CdLocalOrigem = 3
        eTgf_DsLocalOrigem = 4
        eTgf_CdFilialDestino = 5
        eTgf_DsFilialDestino = 6
        eTgf_CdLocalDestino = 7
        eTgf_DslocalDestino = 8
    End Enum

    ''' <summary>TrgMatricula: the employee's contract, its origin and its destination branch/local.</summary>
    Private Enum eTrgMatricula
        eTgm_CdMatricula = 1
        eTgm_SqMatricula = 2
        eTgm_dsFilialOrigem = 3
        eTgm_DsLocalOrigem = 4
        eTgm_FilialDestino = 5
        eTgm_DsFilialDestino = 6
        eTgm_LocalDestino = 7
        eTgm_DslocalDestino = 8
    End Enum

    ''' <summary>trgLotacao: the lotação and its destination branch/local.</summary>
    Private Enum eTrgLotacao
        eTgl_CdLotacao = 1
        eTgl_dsLotacao = 2
        eTgl_CdFilialDestino = 3
        eTgl_DsFilialDestino = 4
        eTgl_CdLocalDestino = 5
        eTgl_DslocalDestino = 6
    End Enum

End Class
