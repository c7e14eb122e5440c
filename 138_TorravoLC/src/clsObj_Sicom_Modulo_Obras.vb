''' <summary>
''' Carries the identifiers of one works (obra) record for the SICOM report: the process data kept
''' by clsObj_Sicom_Modulo_Comum, plus modality, contract and works code. clsRep_Anexo_Obra reads
''' CodigoObra to filter and name attachments, and reads the contract and process fields to build
''' its occurrence message.
''' </summary>
Public Class clsObj_Sicom_Modulo_Obras
    Inherits clsObj_Sicom_Modulo_Comum

    Public Property NumeroModalidade As Integer
    Public Property DescricaoModalidadeTce As String
Public Property AnoContrato As Int16
Public Property NumeroContrato As Integer
Public Property CodigoObra As Integer
Public Property ObjetoObra As String
Public Property EnviarContratoPeriodoInformado As Boolean

Public Sub New(pAnoProcesso As Int16, pNumeroProcesso As Integer, pNumeroModalidade As Integer, pDescricaoModalidadeTce As String, pCodigoUnidadeGestora As Int16,
	   pAnoContrato As Int16, pNumeroContrato As Integer, pCodigoObra As Integer, pObjetoObra As String, pDescricaoFinalidade As String, pEnviarContratoPeriodoInformado As Boolean)
' The base constructor takes the management unit first, which differs from this constructor's
' parameter order.
MyBase.New(pCodigoUnidadeGestora, pAnoProcesso, pNumeroProcesso, pDescricaoFinalidade)
        Me.NumeroModalidade = pNumeroModalidade
        Me.DescricaoModalidadeTce = pDescricaoModalidadeTce
Me.AnoContrato = pAnoContrato
Me.NumeroContrato = pNumeroContrato
Me.CodigoObra = pCodigoObra
Me.ObjetoObra = pObjetoObra
Me.EnviarContratoPeriodoInformado = pEnviarContratoPeriodoInformado
End Sub

End Class
