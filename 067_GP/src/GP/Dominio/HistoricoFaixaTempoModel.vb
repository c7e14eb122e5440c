' A plain data record for one time-range history entry of an employee contract, with no behaviour
' of its own. Five properties carry the PrimaryKey attribute: cdMatricula, sqContrato, cdFaixa,
' dtInicioPeriodo and nrSequencia. Together they form a composite key.
Imports VBLibrary
Imports SULibrary

Namespace GP.Dominio
Public Class HistoricoFaixaTempoModel

    <PrimaryKey>
    Public Property cdMatricula As Integer

    <PrimaryKey>
    Public Property sqContrato As Integer

    <PrimaryKey>
    Public Property cdFaixa As Integer

    <PrimaryKey>
    Public Property dtInicioPeriodo As Date

    Public Property nrDiasFaltaAfastSuspende As Integer

    Public Property nrDiasTrab As Integer

    Public Property nrDiasTrabAnt As Integer

    ''' <summary>
    ''' This is part of the key even though it is declared after non-key fields. Rows that share the
    ''' four key values above differ only by this sequence.
    ''' </summary>
    <PrimaryKey>
    Public Property nrSequencia As Integer

    ''' <summary>
    ''' Dates here are non-nullable value types, so an unset date reads as the default Date, not
    ''' Nothing.
    ''' </summary>
    Public Property dtFimPeriodo As Date

    Public Property dtFimExtencao As Date

    Public Property dtInicioSuspensao As Date

    Public Property dtFechamento As Date

    Public Property nrDiasFaltaAfastPeriodo As Integer

    Public Property inSituacao As String

    Public Property nrPortaria As String

    Public Property dtInicioPgto As Date

    Public Property inRetorno As String

    Public Property nrDiasLicenca As Decimal

    Public Property nrDiasConcedidos As Decimal

    Public Property NrProcesso As String

    Public Property dtPrescricao As Date

    Public Property nrDiasPrescricaoLicenca As Decimal

    Public Property ID_Ato_Tipo_Mov As Integer

    Public Property IN_IMPORTADO As Integer

    Public Property NR_SALDO_DIAS As Decimal

End Class
End Namespace
