' Runs one named command from the SULibrary container in parDados and writes any error text to the
' "Retorno" field of parRetorno. It dispatches on the "Comando" field to a static service class.
' Some LC/PP commands are compiled in only when COMANDOS_LC_PP is defined.
Imports SULibrary.JalbeniaInfra

<System.Runtime.InteropServices.ProgId("TorravoSuprimentos.SuprimentosCM"), VBLibrary.VB6Object("TorravoSuprimentos.SuprimentosCM")> Public Class SuprimentosCM
	Inherits SULibrary.JalbeniaInfra.ObjetoRemoto
	Implements IComando, IComando2

	Private Function IComando_Executa(parMensagem As String) As String Implements IComando.Executa
		Throw New NotSupportedException
	End Function

	Private ReadOnly Property IComando_Versao As Short Implements IComando.Versao
		Get
			Return 1
		End Get
	End Property

	Private Function IComando2_Executa(parDados As Object, parRetorno As Object) As Boolean Implements IComando2.Executa
		Dim cliente As SULibrary.clsContainer
		Dim retorno As SULibrary.clsContainer

		cliente = CType(parDados, SULibrary.clsContainer)
		retorno = CType(parRetorno, SULibrary.clsContainer)

		' Before each dispatch, the call forces use of the transaction database and resets the
		' global user code to 0. Services that need a user set it themselves from the request.
		SULibrary.modSULIB.supModoEspecial("ForcaUsarBancoTransacao", CStr(True))

		SULibrary.modSULIB.glbCdUsuario = 0

		Try
			clsASComponenteService.VerificaDLL(cliente, retorno)

			' Cases that return the service's own Boolean pass on its result; the other cases fall
			' through to Return True once the service completes without throwing.
			Select Case cliente.FieldByName("Comando").AsString
#If COMANDOS_LC_PP Then
				Case "PP_DemonstrativoPatrimonial"
					clsPP_DemonstrativoPatrimonialService.Executa(cliente, retorno)
#End If
				Case "LC_ExclusaoIntegracaoEmpenho"
					clsLC_ExclusaoIntegracaoEmpenhoService.Executa(cliente, retorno)
#If COMANDOS_LC_PP Then
				Case "LC_RetornarProcessoCarona"
					Return clsLC_RetornarInformacoesProcessoCaronaService.Executa(cliente, retorno)
				Case "LC_RetornarProcessoConsorcioPublico"
					Return clsLC_RetornarInformacoesProcessoConsorcioPublicoService.Executa(cliente, retorno)
#End If
				Case "LC_BuscaDadosProcessoAdm1Doc"
					clsLC_BuscaDadosProcessoAdm1Doc.Executa(cliente, retorno)
				Case "LCRetornaNumeroEditalEsfinge"
					Return clsLC_RetornaNumeroEditalEsfinge.Executa(cliente, retorno)
				Case "LCRetornaNumeroContratoEsfinge"
					Return clsLC_RetornaNumeroContratoEsfinge.Executa(cliente, retorno)
				Case Else
					retorno.Fields("Retorno").AsString = String.Format("Comando {0} não encontrado.", cliente.FieldByName("Comando").AsString)
					Return False
			End Select

		Catch ex As [AS].Comum.SilentAbortException
			Return False
		Catch ex As Exception
			retorno.Fields("Retorno").AsString = ex.Message
			Return False
		End Try

		Return True
	End Function
End Class
