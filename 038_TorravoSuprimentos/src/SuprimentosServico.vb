' Exposes the supplies command through IServico and owns one SuprimentosAmbiente for its lifetime.
' Inicializa must run before Finaliza, because Finaliza dereferences the environment that
' Inicializa creates.
Imports SULibrary.JalbeniaInfra

<System.Runtime.InteropServices.ProgId("TorravoSuprimentos.SuprimentosServico"), VBLibrary.VB6Object("TorravoSuprimentos.SuprimentosServico")> Public Class SuprimentosServico
	Inherits SULibrary.JalbeniaInfra.ObjetoRemoto
	Implements IServico
	Private glfAmbiente As IAmbiente

	''' <summary>
	''' Only the command name "Suprimentos" produces an object; any other name yields Nothing.
	''' </summary>
	Private Function IServico_CriaComando(ByVal parComando As String) As IComando Implements IServico.CriaComando
		Dim vbLocalComando As String
		vbLocalComando = parComando
		Select Case vbLocalComando
			Case "Suprimentos"
				Return New SuprimentosCM
		End Select

		Return Nothing
	End Function

	Private Sub IServico_Finaliza() Implements IServico.Finaliza
		glfAmbiente.Finaliza()
		glfAmbiente = Nothing
	End Sub

	Private Sub IServico_Inicializa(parCaminho As String, ByRef parTransacao As Object) Implements IServico.Inicializa
		glfAmbiente = New SuprimentosAmbiente

		glfAmbiente.Inicializa(parCaminho, parTransacao)
	End Sub
End Class
