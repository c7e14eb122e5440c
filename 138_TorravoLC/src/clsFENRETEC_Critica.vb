''' <summary>
''' Validation finding whose type and description go to the base class, with properties locating it
''' by process, contract, amendment and event; the nested list groups findings.
''' </summary>
Public Class clsFENRETEC_Critica
	Inherits clsPC_CriticaBase
	
	Sub New (ByVal tipo As enuTipoOcorrencia, ByVal descricao As String)
		MyBase.New(tipo, descricao)
	End Sub
	
	Property UgProcesso					As Int16
	Property Processo					As String
	Property Contrato           		As String
	Property UgContrato         		As Int16?
	Property NumeroAditivo      		As Int32
	Property DescricaoEvento			As String
	
	Public Class clsFENRETEC_ListaCriticas
        Inherits List(Of clsFENRETEC_Critica)
    End Class
End Class
