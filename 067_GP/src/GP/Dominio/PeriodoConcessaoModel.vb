' Holds one concession period record as plain auto-properties, with no logic, validation or
' calculation. It covers the registration and contract it belongs to, its dates, granted day
' counts, payment indicators and the base, total and difference amounts. Every member can be read
' and written freely, so any consistency between dates, days and amounts must be kept by the code
' that fills and reads it. Unset Booleans stay False, Strings stay Nothing and numbers stay zero.
Imports GP.Extensoes

Namespace GP.Dominio
Public Class PeriodoConcessaoModel  
#Region "Propriedades"
    

'Colocado nova propriedade para distinguir os periodos de concessao que foram interrompidos, prorrogados, fracionados ou postergados.
'Incluido a propriedade DtPgtoFolha
	Public Property InPagtoFolha As String
	''' <summary>
	''' This is a non-nullable DateTime, so a record whose date was never set still holds
	''' DateTime.MinValue instead of Nothing.
	''' </summary>
	Public Property DtPgtoFolha As DateTime

	Public Property InFeriasProporcional As Boolean
	Public Property InMediaProporcional As Boolean
	Public Property InPagarComoAdto As Boolean
	Public Property InPgtoMediaAbono As Boolean
	Public Property InVerbasProcesso20 As Boolean


'Mudar tipo para Int32 (int32 - INTEGER), 
'decimal (decimal(18,2))
Public Property CdMatricula As Int32
Public Property SqContrato As Int32
<UId> Public Property UId As Guid
Public Property NrPeriodo As Int32
Public Property DtInicioPeriodo As DateTime
Public Property DtInicioConcessao As DateTime
Public Property DtFimConcessao As DateTime
''' <summary>
''' Day counts are Decimal, so fractional days can be stored, and nothing here checks that they
''' agree with each other or with the concession dates.
''' </summary>
Public Property NrDiasFeriasConcedidas As Decimal
Public Property NrDiasAbonoConcedidas As Decimal
Public Property NrDiasConcedidasPeriodo As Decimal
Public Property InTipoConcessao As String 'RM/TR
Public Property InSituacaoConcessao As String 'AP: Aprovado ; LQ: Liquidado ; BX: Baixado
Public Property DtPagamento As DateTime
Public Property InPgto13Salario As String
Public Property InPgtoFerias As String
Public Property InPgtoAbono As String
Public Property InPgtoMediaFerias As String
Public Property InPgtoSalarioMesFerias As String
''' <summary>
''' These percentage fields have no range check, so whether they hold a fraction or a whole percent
''' depends entirely on whoever fills them.
''' </summary>
Public Property VlPercTercoFerias As Decimal
Public Property VlPercTercoAbono As Decimal
Public Property VlPercTercoMedia As Decimal
Public Property VlPerc13Salario As Decimal
Public Property VlBaseFerias As Decimal
Public Property VlBaseMedia As Decimal
Public Property SqHabilitacaoFicha As Int32
Public Property CdTipoMedia As Int32
Public Property InTransicaoVerbas As String
Public Property InColetivo As Boolean
Public Property InReciboFeriasEmitido As String
Public Property VlBaseFeriasRecibo As Decimal
Public Property VlBaseFerias1Mes As Decimal
Public Property VlBaseFeriasPeriodo As Decimal
Public Property VlBaseMediaRecibo As Decimal
Public Property VlBaseMedia1Mes As Decimal
Public Property VlBaseMediaPeriodo As Decimal
Public Property VlFerias As Decimal
Public Property VlFeriasTerco As Decimal
Public Property VlAbono As Decimal
Public Property VlAbonoTerco As Decimal
Public Property VlMedia As Decimal
Public Property VlMediaTerco As Decimal
Public Property VlTotalFerRecibo As Decimal
Public Property VlTotalFer1Mes As Decimal
Public Property VlTotalFerPeriodo As Decimal
Public Property VlTotalFerAnterior As Decimal
Public Property VlTotalAbonoRecibo As Decimal
Public Property VlTotalAbono1Mes As Decimal
Public Property VlTotalAbonoPeriodo As Decimal
Public Property VlTotalAbonoAnterior As Decimal
Public Property VlDiferencaFerias As Decimal
Public Property VlDiferencaAbono As Decimal
Public Property InMediaAbonoSeparado As Boolean
Public Property InPagaAdtoAnalitico As Boolean
Public Property InSituacaoAnalitico As Boolean
Public Property InSituacaoOrigem As String
''' <summary>
''' Like the other dates, this cannot be Nothing, so when it is never set it stays at
''' DateTime.MinValue while DsMotivoInterrupcao stays Nothing.
''' </summary>
Public Property DtInterrupcao As DateTime
Public Property DsMotivoInterrupcao As String
Public Property InTipoPeriodo As String
Public Property InTipoPeriodoAuxTemp As String
Public Property InVerbasProcesso38 As Boolean
Public Property IN_PAGAADIANTAMENTOLIQUIDO As Boolean
''' <summary>
''' This is named like a flag but typed Integer, so it accepts any value, and no mapping to True or
''' False is made here.
''' </summary>
Public Property FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA As Integer
Public Property DsObservacoes As String
''' <summary>
''' True = 2 periodos
''' False - 1 periodo
''' </summary>
Public Property InTemDoisPeriodos As Boolean
Public Property InPagtoFeriasDobro As Boolean
Public Property InTransitarIntegMesInicio As Boolean

    Public Property IdMovtoAtoLegalInt As Integer

#End Region
End Class
End Namespace
