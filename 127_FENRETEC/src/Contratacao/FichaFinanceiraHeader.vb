' Holds one FichaFinanceiraHeader row for a contract (CdMatricula, SqContrato) and competence
' month. CdVinculoEmpregaticio is filled only by ObterFFHPorCompetencia; the period query does not
' select it, so there it stays zero.
Namespace Contratacao
Public Class FichaFinanceiraHeader

    Private _cdVinculoEmpregaticio As Int32

    Public Property CdMatricula As Int32
    Public Property SqContrato As Int32
    Public Property DtAdmissao As DateTime
    Public Property CodigoCargo As Int32
    Public Property VlSalarioFixo As Decimal
    Public Property VlSalarioFaixa As Decimal
    Public Property DtCompetencia As DateTime

    Public Property TpRegistro As Int32


    Public Property CdLocalTrabalho As Int32
    Public Property TpPagamento As String

    Public Property CdVinculoEmpregaticio As Int32
        Get
            Return _cdVinculoEmpregaticio
        End Get
        Set(value As Int32)
            _cdVinculoEmpregaticio = value
        End Set
    End Property

End Class
End Namespace
