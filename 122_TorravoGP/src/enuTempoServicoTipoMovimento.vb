''' <summary>
''' The reversal movement kinds of service time (HISTORICO_TEMPO_SERVICO_REVERSAO.CD_TIPO_MOVIMENTO),
''' the codes of 065's Enums.TipoMovtoHistoricoTS. Constants, not an Enum: the reversal grid's combo
''' stores each kind's ToString, which must be its number ("2"), as the column holds.
''' </summary>
Public NotInheritable Class enuTempoServicoTipoMovimento
    Public Const smLicencaPremioDescontada As Short = 1
    Public Const smTSReducaoTransfEmpOrgao As Short = 2
    Public Const smTSAdicionalTransfEmpOrgao As Short = 3
    Public Const smProrrogacaoLei17320 As Short = 4
End Class
