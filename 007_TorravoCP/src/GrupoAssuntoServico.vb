' Implements ITipoContabilizacao for subject groups: resolve the group by code, then its ledger
' account, validate that account and ask whether it is synthetic. Obter is stateful and two-phase.
' Its first call fills GrupoAssunto and later calls fill ContaContabil. Valida, EhSintetica and
' ObterCodigoContablizacao read these cached values, so Obter must run before them. Consultar is
' stateless and finds the account tied to a group code for a unit and date.
Option Explicit On

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio

Public Class GrupoAssuntoServico
	Implements ITipoContabilizacao

    Private glfContaContabil As ContaContabilDTO
    Private glfGrupoAssunto As GrupoAssuntoDTO

    ''' <summary>
    ''' The first call (GrupoAssunto unset) loads the group by code and ignores the account
    ''' arguments, and any later call loads the account through ContaContabilFacade. A missing group
    ''' still returns True, with parMensagem set, so callers must check the message.
    ''' </summary>
    Public Function Obter(ByVal parCdUnidadeGestora As Short, ByVal parcdValor As Integer, ByVal pardtLimite As Date, ByRef parContaContabil As ContaContabilDTO, ByRef parMensagem As String) As Boolean Implements ITipoContabilizacao.Obter

        Dim strSQL As String = ""

        Dim rsGrupoAssunto As New SULibrary.clsContainer
        Dim novoGrupoAssunto As GrupoAssuntoDTO

        parMensagem = ""

        If Me.GrupoAssunto Is Nothing Then

            strSQL = "SELECT idGrupoAssunto, dsGrupoAssunto, idTipoGrupoAssunto "
            strSQL = strSQL & "  FROM PPAGrupoAssunto "
            strSQL = strSQL & " WHERE cdGrupoAssunto = " & parcdValor

            modContainer.CarregaSQL_PA(strSQL, rsGrupoAssunto, False)
            If rsGrupoAssunto.EOF Then
                parMensagem = "Grupo de assunto não encontrado."
            Else
                novoGrupoAssunto = New GrupoAssuntoDTO
                novoGrupoAssunto.idGrupoAssunto = CShort(rsGrupoAssunto.FieldByName("idGrupoAssunto").AsInteger)
                novoGrupoAssunto.cdGrupoAssunto = parcdValor
                novoGrupoAssunto.dsGrupoAssunto = rsGrupoAssunto.FieldByName("dsGrupoAssunto").AsString
                novoGrupoAssunto.idTipoGrupoAssunto = CShort(rsGrupoAssunto.FieldByName("idTipoGrupoAssunto").AsInteger)

                Me.GrupoAssunto = novoGrupoAssunto
            End If

        Else

            Dim facade As New GARMETIX.Financeira.Aplicacao.ContaContabilFacade
            ' A facade failure returns False and leaves the cached account unchanged. An account
            ' is cached only when the facade returns no message.
            If Not facade.ObterContaContabil(parCdUnidadeGestora, parcdValor, pardtLimite, parContaContabil, parMensagem) Then
                Exit Function
            End If

            If parMensagem = "" Then
                Me.ContaContabil = parContaContabil
            End If

        End If

        Obter = True

        On Error Resume Next
        rsGrupoAssunto = Nothing
        novoGrupoAssunto = Nothing

    End Function

	Public Function Consultar(ByVal parcdValor As Integer, ByVal parCdUnidadeGestora As Short, ByVal pardtAlteracao As Date, ByVal paridSistemaConta As Short, ByRef parcdContaContabil As Integer, ByRef parMensagem As String, ByVal parGrupoAssunto As Object) As Boolean Implements ITipoContabilizacao.Consultar

        Dim rs As New SULibrary.clsContainer
        Dim strListaContas As String = ""
        Dim strSQL As String = ""

        Try
            ' Fills strListaContas with the accounts bound to this group code at pardtAlteracao.
            ' The list is inserted into both IN clauses below.
            modFuncoesGerais.fugRetornaContaContabilVariosGrupos(VBLibrary.VB6Methods.Array6(parcdValor), pardtAlteracao, parCdUnidadeGestora, 0, "", "", strListaContas, False)

            'A conta de I.V. cadastrada deve ser válida 
            strSQL = "((PPAOCOR.cdContaContabil IN (" & strListaContas & ")"
            strSQL = strSQL & " AND idTipoConta = 'A'"
            strSQL = strSQL & " AND cdUnidadeGestora = " & CDbl(Val(glbCdUgCriacao))
            ' A negative paridSistemaConta drops the account-system filter.
            If paridSistemaConta >= 0 Then
                strSQL = strSQL & " AND idSistemaConta = " & paridSistemaConta
            End If
            strSQL = strSQL & " AND (PPAOCOR.cdUGVinculada = 9999 OR PPAOCOR.cdUGVinculada = " & parCdUnidadeGestora & "))"

            ' The second alternative accepts a synthetic account when it has an analytic child
            ' from the list that meets the unit filters. This subquery has no account-system
            ' filter.
            strSQL = strSQL & " OR (PPAOcor.idTipoConta = 'S'"
            strSQL = strSQL & "    AND EXISTS (SELECT 1 from PPAHierarquiaPlanoConta DD, PPAPlanoContaOcorrencia  CC"
            strSQL = strSQL & "                 WHERE DD.cdContaContabilPai = PPAOcor.cdContaContabil And cc.cdContaContabil = DD.cdContaContabil"
            strSQL = strSQL & "                   AND cc.cdContaContabil IN (" & strListaContas & ")"
            strSQL = strSQL & "                         AND idTipoConta = 'A'"
            strSQL = strSQL & "                         AND cdUnidadeGestora = " & CDbl(Val(glbCdUgCriacao))
            strSQL = strSQL & "                         AND (cc.cdUGVinculada = 9999 OR cc.cdUGVinculada = " & parCdUnidadeGestora & "))))"

            modPlanoConta.subBuscaPlano(strSQL, pardtAlteracao, rs, pardtAlteracao, False, True, False, False)

            ' No match returns True with account 0. The code is read as a currency value and
            ' narrowed to Integer.
            If rs.EOF Then
                parcdContaContabil = 0
            Else
                parcdContaContabil = CInt(rs.FieldByName("cdContaContabil").AsCurrency)
            End If

            rs = Nothing

            Return True

        Catch exc As Exception
            ' Any exception returns False with a generic message, and the original cause is not
            ' kept.
            parMensagem = "Ocorreu erro ao consultar a conta contábil."
        End Try

	End Function

	''' <summary>
	''' Requires GrupoAssunto to be loaded, because its code selects the validation rules. A Nothing
	''' group raises an error, which trataErro turns into the failure message with False.
	''' </summary>
	Public Function Valida(ByVal parCdUnidadeGestora As Short, ByVal parDtVigencia As Date, ByRef parContaContabil As ContaContabilDTO, ByVal paridSistemaConta As Short, ByVal parImplantacaoSaldo As Boolean, ByRef parMensagem As String) As Boolean Implements ITipoContabilizacao.Valida

		On Error GoTo trataErro

		Dim validacao As IValidacaoContaContabil
		Dim factory As New FactoryValidacaoContaContabil
		Dim lista As SULibrary.JalbeniaInfra.IColecao

		'Diferença com a regra para o Cod_Contab, nesta é informada também a conta contábil, filha da classe 1 que é aceita
		factory.ObterValidacao(parCdUnidadeGestora, parDtVigencia, Me.GrupoAssunto.cdGrupoAssunto, parContaContabil, paridSistemaConta, Me.ContaContabil, parImplantacaoSaldo, lista)

		' Rules run in the factory's order. A failing rule returns False at once, while a rule
		' that passes but sets a message ends the loop, and the method returns True with that
		' message.
		For Each validacao In lista
			If Not validacao.Valida(parMensagem) Then
				Exit Function
			End If
			If parMensagem <> "" Then
				Exit For
			End If
		Next

		Valida = True

		On Error Resume Next
		validacao = Nothing
		factory = Nothing
		Exit Function

trataErro:
		parMensagem = "Ocorreu uma falha ao validar a conta contábil."
	End Function

	Public Function EhSintetica() As Boolean Implements ITipoContabilizacao.EhSintetica

		' An account not yet loaded counts as synthetic, and otherwise idTipoConta 'S' marks the
		' account as synthetic.
		If (Me.ContaContabil Is Nothing) Then
			EhSintetica = True
		Else
			EhSintetica = (Me.ContaContabil.idTipoConta = "S")
		End If

	End Function

	Public Property GrupoAssunto() As GrupoAssuntoDTO
		Get
			GrupoAssunto = glfGrupoAssunto
		End Get
		Set(ByVal Value As GrupoAssuntoDTO)
			glfGrupoAssunto = Value
		End Set
	End Property

	Public Property ContaContabil() As ContaContabilDTO Implements ITipoContabilizacao.ContaContabil
		Get
			ContaContabil = glfContaContabil
		End Get
		Set(ByVal Value As ContaContabilDTO)
			glfContaContabil = Value
		End Set
	End Property

	Public Function ObterCodigoContablizacao() As Integer Implements ITipoContabilizacao.ObterCodigoContablizacao
		' Reads the cached group, so this fails if Obter has not loaded one.
		ObterCodigoContablizacao = Me.GrupoAssunto.cdGrupoAssunto
	End Function
End Class
