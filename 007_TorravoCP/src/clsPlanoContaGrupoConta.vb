' Holds and validates the account rows (table PPAPlanoContaGruposContas) that belong to one
' account-plan group. The rows are not edited in place: AntesGravar discards them, reloads only
' the rows marked Selecionado = 'S' from the tree set through objetoArvore, and stamps on them the
' group key read before the reload. ValidarDados looks up the group's code and description,
' chooses a reference date and applies per-code rules. One set of listed codes allows a single
' analytic account, and code 68 has its account levels checked; dtAlteracaoContaContabil can
' supply the reference date instead of the stored one.
Imports SULibrary

Public Class clsPlanoContaGrupoConta
	Implements IContainerObjeto

	Private glfDados As SULibrary.clsContainer
	Private glfServicosDB As New clsContainerDB
	Private glfObjetosVinculados As New clsObjetosVinculados 
	''' <summary>
	''' Tree whose Registros container supplies the rows to save; it must be set through
	''' objetoArvore before AntesGravar runs.
	''' </summary>
	Private glfTrvPrincipal As objCarregaArvore

	Private glfNoLock As Boolean

	''' <summary>
	''' Links glfDados to the record container, so the Container property exposes the same rows that
	''' validation and saving use.
	''' </summary>
	Private Sub Class_Initialize_VB6()
		glfDados = glfServicosDB.Data
	End Sub

	Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
		Return True
	End Function

	Private ReadOnly Property IContainerObjeto_DataView As SULibrary.clsGridData Implements IContainerObjeto.DataView
		Get
		End Get
	End Property

	Private ReadOnly Property IContainerObjeto_Container As SULibrary.clsContainer Implements IContainerObjeto.Container
		Get
			Return glfDados
		End Get
	End Property

	Private Function IContainerObjeto_DepoisGravar(parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar
		Return True
	End Function

	Private ReadOnly Property IContainerObjeto_ServicoDB As clsContainerDB Implements IContainerObjeto.ServicoDB
		Get
			Return glfServicosDB
		End Get
	End Property

	Public ReadOnly Property ObjetosVinculados() As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
		Get
			Return glfObjetosVinculados
		End Get
	End Property

	Public Property NoLock() As Boolean Implements IContainerObjeto.NoLock
		Get
			Return glfNoLock
		End Get
		Set
			glfNoLock = value
		End Set
	End Property

	''' <summary>
	''' Optional reference date for validation; while unset it holds the Date default, which
	''' ValidarDados treats as absent.
	''' </summary>
	Private glfdtAlteracaoContaContabil As Date
	Public WriteOnly Property dtAlteracaoContaContabil() As Date
		Set(value As Date)
			glfdtAlteracaoContaContabil = value
		End Set
	End Property

	''' <summary>
	''' Binds to PPAPlanoContaGruposContas with a generated idPlanoContaGruposContas key.
	''' </summary>
	Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As GARMETIX.Financeira.Dominio.enuBancoFinanceira) Implements IContainerObjeto.Inicializar
		glfServicosDB.Inicializar("PPAPlanoContaGruposContas", parDataBase)
		glfServicosDB.CamposChave = "idPlanoContaGruposContas"
		glfServicosDB.GeraId = True
	End Sub

	Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
		Return True
	End Function

	''' <summary>
	''' Returns False without a message when a query fails; a rule failure sets parMsgRetorno.
	''' </summary>
	Private Function IContainerObjeto_ValidarDados(parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados
		Dim funValidarDados As Boolean

		funValidarDados = False

		Dim strSQL As String
		Dim intTpGrupo As Integer
		Dim strTpGrupo As String = ""
		Dim dtmAlteracao As Date
		Dim rstGrupoConta As VBLibrary.DAORecordset

		' Finds the code and description of the group that owns the current row, restricted to
		' subject type TipoAssunto3.
		strSQL = "SELECT cdGrupoAssunto, dsGrupoAssunto FROM ppaGrupoassunto WHERE idTipoGrupoAssunto = " & TipoAssunto3
		strSQL = strSQL & " AND idGrupoAssunto = (Select idGrupoAssunto from PPAPLANOCONTAGRUPOS where idPlanoContaGrupos = " & glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaGrupos.idPlanoContaGrupos).AsInteger & ")"

		If supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma, rstGrupoConta) = True Then

			' With no match, intTpGrupo stays 0, so none of the code rules below apply and
			' validation passes.
			If Not rstGrupoConta.EOF Then
				intTpGrupo = rstGrupoConta.Fields(modTabelas.PPAGrupoAssunto.cdGrupoAssunto).Value
				strTpGrupo = rstGrupoConta.Fields(modTabelas.PPAGrupoAssunto.dsGrupoAssunto).Value
			End If

			rstGrupoConta.Close()

			' An unset property holds #1/1/0001#, which is on or before #12/30/1899#, so the
			' group's stored change date is read instead.
			If glfdtAlteracaoContaContabil <= #12/30/1899# Then

				strSQL = "Select " & modTabelas.PPAPlanoContaGrupos.dtAlteracao & " from " & modTabelas.PPAPlanoContaGrupos.Table & " " & _
						   "where " & modTabelas.PPAPlanoContaGrupos.idPlanoContaGrupos & " = " & glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaGrupos.idPlanoContaGrupos).AsInteger
				If Not supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma, rstGrupoConta) Then
					Exit Function
				End If

				If Not rstGrupoConta.EOF Then
					dtmAlteracao = rstGrupoConta.Fields(modTabelas.PPAPlanoContaGrupos.dtAlteracao).Value
				End If

				rstGrupoConta.Close()

			Else
				dtmAlteracao = glfdtAlteracaoContaContabil
			End If

			Dim ctnRetorno As New SULibrary.clsContainer
			Dim strWhere As String = ""

			' For these group codes the group may hold only one account, and that account must not
			' be synthetic; for example, two rows under code 25 fail at the count check.
			If intTpGrupo = 25 Or intTpGrupo = 26 Or intTpGrupo = 28 Or intTpGrupo = 30 Or intTpGrupo = 31 Or intTpGrupo = 32 Or intTpGrupo = 33 Or intTpGrupo = 35 Or intTpGrupo = 36 Or intTpGrupo = 37 Or intTpGrupo = 38 Then
				If glfServicosDB.Data.Count > 1 Then
					parMsgRetorno = "O Grupo do Plano de Conta = " & intTpGrupo & ", permite que seja informado somente uma única conta analítica."
					Exit Function
				End If

				' Looks up the account type and level of the current row's account at the
				' reference date.
				strWhere = modTabelas.PPAPlanoContaBase.cdContaContabil & " = " & glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaGruposContas.cdContaContabil).AsInteger
				sugCarregaCamposPlano(modTabelas.PPAPlanoContaBase.idTipoConta & "," & modTabelas.PPAPlanoContaBase.cdNivelContabil, dtmAlteracao, strWhere, ctnRetorno)

				' A synthetic account fails, and the message (built in strWhere) shows the account
				' code, its level, and the group code and description.
				If ctnRetorno.FieldByName(modTabelas.PPAPlanoContaBase.idTipoConta).AsString = clsLCPAConstantes.TipoContaSintetica Then
					strWhere = "A Conta informada (" & glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaGruposContas.cdContaContabil).AsInteger & "-" & ctnRetorno.FieldByName(modTabelas.PPAPlanoContaBase.cdNivelContabil).AsString & ") para o Grupo do Plano de Conta " & intTpGrupo & "-" & strTpGrupo & " deve ser Analítica."
					parMsgRetorno = strWhere
					ctnRetorno = Nothing
					Exit Function
				End If

				ctnRetorno = Nothing
			End If

			'CUSTO DOS BENS VENDIDOS 
			Dim ctnRetornoConta As New SULibrary.clsContainer
			Dim strWhereConta As String = ""

			If intTpGrupo = 68 Then 'CUSTO DOS BENS VENDIDOS

				If glfServicosDB.Data.Count > 0 Then
					strSQL = ""
					glfServicosDB.Data.MoveFirst
					Do While Not glfServicosDB.Data.EOF
						' Builds a comma list of all account codes, leaving the cursor at EOF.
						strSQL = strSQL & glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaGruposContas.cdContaContabil).AsInteger & ","
						glfServicosDB.Data.MoveNext
					Loop

					' Drops the trailing comma and closes the IN list: rows 101 and 205 give
					' "101,205," and then "101,205)".
					strSQL = Mid(strSQL, 1, Len(strSQL) - 1) & ")"

					'Validação se as Contas Analíticas estão contidas no grupo das sintéticas
					strWhereConta = modTabelas.PPAPlanoContaBase.cdContaContabil & " IN ( " & strSQL & "AND (" & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(" & modTabelas.PPAPlanoContaBase.cdNivelContabil & ",1) <> 2 " & _
									"     OR NOT " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(" & modTabelas.PPAPlanoContaBase.cdNivelContabil & ",2) IN (1,2)) "

					' Selects the listed accounts where funRetornaNivel gives a first level part
					' other than 2 or a second part outside 1 and 2; any row returned fails the
					' group.
					sugCarregaCamposPlano( modTabelas.PPAPlanoContaBase.idTipoConta & "," & modTabelas.PPAPlanoContaBase.cdContaContabil , dtmAlteracao, strWhereConta , ctnRetornoConta, False, False, False)
					If ctnRetornoConta.Count > 0 Then
						' All offending account codes are joined into the message.
						parMsgRetorno = "A(s) Conta(s) Contábeis (" & ctnRetornoConta.FieldByName(modTabelas.PPAPlanoContaBase.cdContaContabil).Join(",") & ") informada(s) para o Grupo não pertencem aos Níveis Contábeis 2.1 Passivo Circulante e 2.2 Passivo Não Circulante."
						ctnRetornoConta = Nothing
						Exit Function
					End If
					ctnRetornoConta = Nothing
				End If
			End If

			' Reached only when the group lookup query succeeded and no rule failed.
			funValidarDados = True
		End If
		Return funValidarDados
	End Function

	Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar

		Dim intIdGrupoContas As Integer

		' Captured before the reload because DeleteAll clears the current row and its group key.
		intIdGrupoContas = glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaGrupos.idPlanoContaGrupos).AsInteger

		' If no tree row is selected, the data stays empty, the loop does nothing and True is
		' still returned.
		funFiltraRegistrosGravacao()

		glfServicosDB.Data.MoveFirst()
		Do While Not glfServicosDB.Data.EOF
			glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaGrupos.idPlanoContaGrupos).AsInteger = intIdGrupoContas
			glfServicosDB.Data.MoveNext()
		Loop

		Return True

	End Function

	Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
		' A nonzero group key on the current row gives True, and 0 gives False.
		Return CBool(glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaGrupos.idPlanoContaGrupos).AsInteger)
	End Function

	Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa

	End Function

	Private Function IContainerObjeto_Exclui(parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
		' Deletes the account rows matching parWhere.
		Return funExcluiRegistros(parWhere, "PPAPlanoContaGruposContas")
	End Function

	Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
		Return True
	End Function

	Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
		Return True
	End Function

	Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta

	End Function

	Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
		Return True
	End Function

	''' <summary>
	''' Releases the services and linked objects; any later call that touches them would fail.
	''' </summary>
	Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar
		glfServicosDB = Nothing
		glfObjetosVinculados = Nothing
	End Sub

	Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados
	End Sub

	Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton
	End Function

	Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento
	End Function

	Public WriteOnly Property objetoArvore() As objCarregaArvore
		Set
			glfTrvPrincipal = value
		End Set
	End Property

	''' <summary>
	''' Replaces all rows with the tree rows marked as selected; returns False and leaves the data
	''' empty when none is marked.
	''' </summary>
	Private Function funFiltraRegistrosGravacao() As Boolean

		Dim blnFiltraRegistros As Boolean = False

		glfServicosDB.Data.DeleteAll

		' Locate confirms that at least one row is selected before the filtered copy runs.
		If glfTrvPrincipal.Registros.Locate("Selecionado", "S") Then

			glfServicosDB.Data.LoadFromContainer(glfTrvPrincipal.Registros, "Selecionado= 'S'", False)
			blnFiltraRegistros = True

		End If

		Return blnFiltraRegistros

	End Function

	Public Sub New()
		Class_Initialize_VB6()
	End Sub
End Class
