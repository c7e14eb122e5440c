' Wraps a caller's masked code field for choosing a unidade gestora, wiring its button to a lookup
' and its Leave event to validation. On Leave, the objGrupoUnidadeGestora check runs first. Only
' if it passes is the unit loaded through the service and passed to subscribers of
' ValidacoesAdicionaisLeaveUnidadeGestora, who may cancel and send focus back. The same group
' object keeps the selection that the query helpers below read.
Imports System.Data.Odbc
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.Globais

Public Class PesquisaUnidadeGestora

#Region "Declarações de variáveis"

	''' <summary>
	''' WithEvents lets the Handles clauses below attach to the ButtonClick and Leave events of the
	''' mask control passed in.
	''' </summary>
	Private WithEvents glfMskCdUG As SUControls.SUMask
	Private glfGrupoUnidadeGestora As objGrupoUnidadeGestora

	'variável que guarda se a busca por unidade será
	Private glfTipoPesquisa As enuTipoGrupoUnidadeGestora
	''' <summary>
	''' When True, a field that passes every check on Leave is disabled; Limpar re-enables it.
	''' </summary>
	Private glfDesabilitaCampoAoSair As Boolean
	Private glfSetaFocoAoLimpar As Boolean

	Private glfUnidadeGestoraServico As IUnidadeGestoraServico

#End Region

#Region "Inicialização"

	Sub New(
		ByVal parMskCdUG As SUControls.SUMask,
		ByVal parTipoPesquisa As enuTipoGrupoUnidadeGestora,
		ByVal parDesabilitaCampoAoSair As Boolean,
		ByVal parSetaFocoAoLimpar As Boolean
		)

		glfMskCdUG = parMskCdUG
		glfTipoPesquisa = parTipoPesquisa
		glfDesabilitaCampoAoSair = parDesabilitaCampoAoSair
		glfSetaFocoAoLimpar = parSetaFocoAoLimpar

		glfGrupoUnidadeGestora = New objGrupoUnidadeGestora()

		glfUnidadeGestoraServico = New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)
	End Sub

#End Region

#Region "Rotinas"

	Public Sub Limpar()

		glfMskCdUG.Enabled = True

		glfGrupoUnidadeGestora.subInicializa_CampoUnidadeGestora(glfMskCdUG, glfTipoPesquisa, glfSetaFocoAoLimpar)

	End Sub

#End Region

#Region "Propriedades Públicas"

	Public ReadOnly Property GrupoUnidadeGestora() As objGrupoUnidadeGestora
		Get
			Return glfGrupoUnidadeGestora
		End Get
	End Property

#End Region

#Region "Eventos e Métodos Privados"

	Private Sub DisparaValidacoesAdicionaisLeaveUnidadeGestora(ByVal sender As System.Object)
		' Reached only after the group check has passed; any exception here is caught by the Leave
		' handler, which reports it and returns to the field.
		Dim funObjeto As UnidadeGestora = glfUnidadeGestoraServico.Obter(CInt(glfMskCdUG.Text), glbDatabaseMvtoODBC, False, True)
		Dim argEventArgs As New UnidadeGestoraCamposEventArgs(funObjeto)

		RaiseEvent ValidacoesAdicionaisLeaveUnidadeGestora(sender, argEventArgs)

		' Subscribers set CancelaExecucao to reject the unit; an empty Mensagem cancels silently
		' but still returns focus to the field.
		If argEventArgs.CancelaExecucao = True Then
			If argEventArgs.Mensagem.Length > 0 Then
				supSMsgBox(argEventArgs.Mensagem, MsgBoxStyle.Information)
			End If
			subVoltaCampo(glfMskCdUG)
		Else
			If glfDesabilitaCampoAoSair Then
				glfMskCdUG.Enabled = False
			End If
		End If
	End Sub

	Private Sub glfMskCdUG_ButtonClick() Handles glfMskCdUG.ButtonClick

		glfGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(glfMskCdUG, glfTipoPesquisa, "")

	End Sub

	Private Sub glfMskCdUG_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles glfMskCdUG.Leave

		Try
			' A failed group check stops here, so subscribers are never raised for a code that
			' check rejects.
			If glfGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(glfMskCdUG, glfTipoPesquisa, False) = False Then
				Exit Sub
			End If

			DisparaValidacoesAdicionaisLeaveUnidadeGestora(sender)
		Catch ex As Exception
			sugTrataMensagensSistema(ex)
			supVoltaCampo(glfMskCdUG)
		End Try

	End Sub

#End Region

	Public Function SelecionouUGCentralizadaDescentralizada() As Boolean
		' Counts distinct accounting forms among the selected units; units with forms 1 and 2 give
		' 2, so True, meaning the selection mixes forms. The IN list text is concatenated as
		' returned by ObterUGsSelecionadaEmTela.
		Return CInt(supValorSQL(" SELECT COUNT(DISTINCT idFormaContabilizacao) Qtde FROM UnidadeGestora" & " WHERE cdUnidadeGestora IN " & ObterUGsSelecionadaEmTela(), enuSQLAbrir.ForwardOnly, glbDatabaseMvtoODBC, "Qtde", 1)) > 1
	End Function


	'esta função é necessária somente na reunião, então o primeiro if de Unidadegestora for menor que 9000, logo é SELECIONOU UG CENTRALIZADA 
	Public Function SelecionouUGCentralizada() As Boolean

		' Codes of 9000 and above return False without a lookup; below that, True only when the
		' loaded unit's IdFormaContabilizacao is 1.
		If CInt(glfMskCdUG.Text) < 9000 Then
			Return glfUnidadeGestoraServico.Obter(CInt(glfMskCdUG.Text), glbDatabaseMvtoODBC, False, False).IdFormaContabilizacao = 1
		Else
			Return False
		End If
	End Function

	Public Function SelecionouUGConsolidada() As Boolean
		Return glfGrupoUnidadeGestora.Consolidado
	End Function

	Public Function ObterUGsSelecionadaEmTela() As String
		' The consolidated flag decides which of the group's two IN lists is returned.
		If glfGrupoUnidadeGestora.Consolidado Then
			Return glfGrupoUnidadeGestora.inGrupoUnidadeGestoraConsolidado
		Else
			Return glfGrupoUnidadeGestora.inGrupoUnidadeGestora
		End If
	End Function

#Region "Eventos Públicos"

	Public Event ValidacoesAdicionaisLeaveUnidadeGestora(sender As Object, e As UnidadeGestoraCamposEventArgs)

#End Region

End Class
