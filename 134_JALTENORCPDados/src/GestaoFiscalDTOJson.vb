''' <summary>
''' Carries fiscal data for one ano and bimestre: a list of code and value components and a list of
''' report publications, both starting empty rather than Nothing. All values are strings, and this
''' code keeps the two quantidadeRegistros properties in step with neither list.
''' </summary>
Public Class GestaoFiscalDTOJson

	Public Property ano As String
	Public Property bimestre As String
	Public Property componentesFiscais As New List(Of ComponenteFiscalJson)
	Public Property publicidades As New List(Of PublicidadeGestaoFiscalJson)
	Public Property quantidadeRegistrosComponenteFiscal As String
	Public Property quantidadeRegistrosPublicidadeRelatorioFiscal As String
End Class
Public Class ComponenteFiscalJson

	Public Property codigoComponente As String
	Public Property valorComponente As String
End Class
Public Class PublicidadeGestaoFiscalJson

	Public Property dataPublicacao As String
	Public Property descricaoVeiculoComunicacao As String
	Public Property tipoMeioComunicacao As String
	Public Property tipoRelatorioFiscal As String
	Public Property urlPublicidade As String
End Class
