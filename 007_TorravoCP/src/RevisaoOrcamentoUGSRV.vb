' Governs the per-unit budget revision workflow, whose state is the idMesBloqueado of the
' MovimentoBloqueado row with dtMesMovimento = 0. It builds the listing queries for the current
' and historical situation of a set of units. It checks and applies transitions between 'Proposta
' Inicial' and the revised state, and answers whether any qualifying unit has a pending or revised
' budget. PodeAlterarOrcamento blocks budget changes while a revision exists. ConverterCodigoUG
' turns a unit or group code into the list used in IN clauses.
Imports VBLibrary
Imports SULibrary

Public Class RevisaoOrcamentoUGSRV

    ' ------------------------------------------------------------------------------------
    Public Function PodeMostrarTelaCadastro() As Boolean
        ' ------------------------------------------------------------------------------------
        Return (glbUtilizaRevisaoOrcamentoUG And glbFormaContabilizacao = 1)

    End Function

    ' ------------------------------------------------------------------------------------
    Public Function ObterSQL_ConsultaUGs(parListaUGs As String) As String
        ' ------------------------------------------------------------------------------------
        Dim vrSQL As String

        ' parListaUGs is placed after IN as is, so it must carry its own parentheses, e.g.
        ' "(1,2,5)". The nested CASE turns the four approval states into labels and any other
        ' value into an empty string.
        vrSQL = "SELECT UG.cdUnidadeGestora, UG.dsUnidadeGestora, " & _
                " MovimentoBloqueado.cdUsuario, MovimentoBloqueado.dtAtualizacao, MovimentoBloqueado.idMesBloqueado, " & _
                "      CASE WHEN idMesBloqueado = " & CInt(enuSituacaoAprovacao.enuOrcamentoPropostaInicial) & " THEN 'Proposta Inicial'" & _
                " ELSE CASE WHEN idMesBloqueado = " & CInt(enuSituacaoAprovacao.enuOrcamentoRevisadaOrgaoMunicipal) & " THEN 'Orçamento Revisado'" & _
                " ELSE CASE WHEN idMesBloqueado = " & CInt(enuSituacaoAprovacao.enuOrcamentoAprovadaCasaLegislativa) & " THEN 'Aprovada pelo Legislativo'" & _
                " ELSE CASE WHEN idMesBloqueado = " & CInt(enuSituacaoAprovacao.enuOrcamentoAprovadaContabilizada) & " THEN 'Aprova / Contabiliza o Orçamento' " & _
                " ELSE '' END END END END dsMesBloqueado " & _
                "  FROM MovimentoBloqueado " & _
                " INNER JOIN UnidadeGestora UG ON (UG.cdUnidadeGestora = MovimentoBloqueado.cdUnidadeGestora)" & _
                " WHERE dtMesMovimento = 0" & _
                "   AND UG.cdUnidadeGestora in " & parListaUGs & _
                " ORDER BY cdUnidadeGestora"

        Return vrSQL

    End Function

    ' ------------------------------------------------------------------------------------
    Public Function ObterSQL_ConsultaHistoricoUGs(parListaUGs As String) As String
        ' ------------------------------------------------------------------------------------
        Dim vrSQL As String

        ' Same layout as ObterSQL_ConsultaUGs, but the history table is aliased as
        ' MovimentoBloqueado so the shared column references still resolve. It adds the
        ' justification and lists each unit's entries in date order.
        vrSQL = "SELECT UG.cdUnidadeGestora, UG.dsUnidadeGestora, " & _
                " MovimentoBloqueado.cdUsuario, MovimentoBloqueado.dtAtualizacao, MovimentoBloqueado.idMesBloqueado, " & _
                "      CASE WHEN idMesBloqueado = " & CInt(enuSituacaoAprovacao.enuOrcamentoPropostaInicial) & " THEN 'Proposta Inicial'" & _
                " ELSE CASE WHEN idMesBloqueado = " & CInt(enuSituacaoAprovacao.enuOrcamentoRevisadaOrgaoMunicipal) & " THEN 'Orçamento Revisado'" & _
                " ELSE CASE WHEN idMesBloqueado = " & CInt(enuSituacaoAprovacao.enuOrcamentoAprovadaCasaLegislativa) & " THEN 'Aprovada pelo Legislativo'" & _
                " ELSE CASE WHEN idMesBloqueado = " & CInt(enuSituacaoAprovacao.enuOrcamentoAprovadaContabilizada) & " THEN 'Aprova / Contabiliza o Orçamento' " & _
                " ELSE '' END END END END dsMesBloqueado, " & _
                " MovimentoBloqueado.JUSTIFICATIVA" & _
                "  FROM MovimentoBloqueadoHistorico MovimentoBloqueado" & _
                " INNER JOIN UnidadeGestora UG ON (UG.cdUnidadeGestora = MovimentoBloqueado.cdUnidadeGestora)" & _
                " WHERE dtMesMovimento = 0" & _
                "   AND UG.cdUnidadeGestora in " & parListaUGs & _
                " ORDER BY cdUnidadeGestora, dtAtualizacao"

        Return vrSQL

    End Function

    ' ------------------------------------------------------------------------------------
    Public Function PodeAtualizarRevisao(parCdUnidadeGestora As Short, parAprovandoRevisao As Boolean, ByRef parMensagem As String) As Boolean
        ' ------------------------------------------------------------------------------------
        Dim vrSrtAprovacao As enumSituacaoAprovacao
        Dim ClassMovimentoBloqueado As clsMovimentoBloqueado = New clsMovimentoBloqueado

        ' Approval is allowed only from 'Proposta Inicial' and reopening only from the revised
        ' state, matching the two targets set by AtualizaRevisao. On refusal parMensagem holds the
        ' text for the user; otherwise it is left untouched.
        vrSrtAprovacao = ClassMovimentoBloqueado.RetornaSituacaoAprovacao(parCdUnidadeGestora, enumTipoAprovacao.enuTipoAprovacaoOrcamento)

        ' ## Aprovando
        If parAprovandoRevisao Then
            If vrSrtAprovacao <> enumSituacaoAprovacao.enuOrcamentoPropostaInicial Then
                parMensagem = "Não é possível aprovar a revisão pois o orçamento da UG " & parCdUnidadeGestora & " não está com a situação igual a 'Proposta Inicial'"
                Return False
            End If
            Return True
        Else
            ' ## Reabrindo
            If vrSrtAprovacao <> enumSituacaoAprovacao.enuOrcamentoRevisadaOrgaoMunicipal Then
                parMensagem = "Não é possível reabrir a revisão do orçamento da UG " & parCdUnidadeGestora & " pois o orçamento está com a situação diferente de 'Revisão pela Unidade Gestora'"
                Return False
            End If
            Return True
        End If

    End Function

    ' ------------------------------------------------------------------------------------
    Public Function AtualizaRevisao(parCdUnidadeGestora As Short, _
                                    parAprovandoRevisao As Boolean, parJustificativa As String, _
                                    ByRef parMensagem As String) As Boolean
        ' ------------------------------------------------------------------------------------

        Dim vrNewStatus As enumSituacaoAprovacao
        Dim vrClass As clsEncerramentoMensal = New clsEncerramentoMensal

        ' Approving moves the unit to the revised state and reopening returns it to 'Proposta
        ' Inicial'. This method does not call PodeAtualizarRevisao, so callers check that first to
        ' keep the transition valid.
        vrNewStatus = IIf(parAprovandoRevisao = True, enumSituacaoAprovacao.enuOrcamentoRevisadaOrgaoMunicipal, enumSituacaoAprovacao.enuOrcamentoPropostaInicial)

        Return vrClass.AtualizaSituacaoAprovacaoOrcamento(parCdUnidadeGestora, enumTipoAprovacao.enuTipoAprovacaoOrcamento, vrNewStatus, parMensagem, parJustificativa)

    End Function

    ' ------------------------------------------------------------------------------------
    Private Function ConverterCodigoUG(parUG As Short) As String
        ' ------------------------------------------------------------------------------------
        Dim vrLista As String
        Dim vrRecordSet As DAORecordset

        ' Retorna o próprio código
        If parUG < 8000 Then Return "(" & parUG & ")"

        ' Retorna a lista das UGs válidas
        If parUG = 9999 Then

            ' 9999 expands to every unit code below 8000, joined with commas: units 1, 2 and 5
            ' give "(1,2,5)", and no units give "()". If the query fails, the function returns
            ' Nothing.
            If Not supConsultaSQL("SELECT cdUnidadeGestora FROM UnidadeGestora WHERE cdUnidadeGestora < 8000 ORDER BY cdUnidadeGestora", _
                                    enuOrdenacaoSQL.enuOrdNenhum, glbDatabaseMvtoODBC, vrRecordSet) Then Exit Function

            While Not vrRecordSet.EOF
                If Trim(vrLista) <> "" Then vrLista &= ","
                vrLista &= vrRecordSet.Fields("cdUnidadeGestora").Value
                vrRecordSet.MoveNext()

            End While
            vrRecordSet.Close()

            Return "(" & vrLista & ")"

        End If

        ' Any other code is read as a group. Its stored inGrupoUnidadeGestora text is returned
        ' without added parentheses and is used verbatim after IN; a failed query returns Nothing.
        If supConsultaSQL("SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora WHERE cdGrupoUnidadeGestora = " & parUG, _
            enuOrdenacaoSQL.enuOrdNenhum, glbDatabaseMvtoODBC, vrRecordSet) Then

            vrLista = vrRecordSet.Fields("inGrupoUnidadeGestora").Value

            vrRecordSet.Close()
        End If

        Return vrLista

    End Function

    ' ------------------------------------------------------------------------------------
    Public Function ExisteOrcamentoRevisado(Optional parCdUnidadeGestora As Short = -1) As Boolean
        ' ------------------------------------------------------------------------------------
        Dim vrSQL As String

        vrSQL = ""

        ' When unit revision is off, the function returns False without querying.
        If glbUtilizaRevisaoOrcamentoUG = False Then
            ExisteOrcamentoRevisado = False
            Exit Function
        End If

        ' Looks for any revised budget among units below 8000. The search is restricted either to
        ' units with idFormaContabilizacao = 1 or, in the other mode, to the single unit in
        ' glbCdUgCriacao.
        vrSQL = "SELECT TOP 1 1 "
        vrSQL = vrSQL & " FROM MovimentoBloqueado"
        vrSQL = vrSQL & " INNER JOIN UnidadeGestora ON MovimentoBloqueado.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        vrSQL = vrSQL & " WHERE dtMesMovimento = 0"
        vrSQL = vrSQL & "   AND UnidadeGestora.cdUnidadeGestora < 8000"
        vrSQL = vrSQL & "   AND idMesBloqueado = " & enuSituacaoAprovacao.enuOrcamentoRevisadaOrgaoMunicipal

        If glbFormaContabilizacao = 1 Then
            vrSQL = vrSQL & " AND UnidadeGestora.idFormaContabilizacao = 1"
        Else
            vrSQL = vrSQL & " AND UnidadeGestora.cdUnidadeGestora = " & Val(glbCdUgCriacao)
        End If

        ' The default -1 skips the unit filter. Any other value is expanded by ConverterCodigoUG,
        ' so a group code or 9999 checks several units at once.
        If parCdUnidadeGestora >= 0 Then
            vrSQL = vrSQL & " AND MovimentoBloqueado.cdUnidadeGestora IN " & ConverterCodigoUG(parCdUnidadeGestora)
        End If

        ExisteOrcamentoRevisado = supExisteSQL(vrSQL, enuOrdenacaoSQL.enuOrdNenhum, glbDatabaseMvtoODBC)

    End Function

    ' ------------------------------------------------------------------------------------
    Public Function ExisteOrcamentoPendente() As Boolean
        ' ------------------------------------------------------------------------------------
        Dim vrSQL As String
        vrSQL = ""

        If glbUtilizaRevisaoOrcamentoUG = False Then
            ExisteOrcamentoPendente = False
            Exit Function
        End If

        ' Mirrors ExisteOrcamentoRevisado but looks for units still at 'Proposta Inicial', with no
        ' per-unit filter.
        vrSQL = "SELECT TOP 1 1 "
        vrSQL = vrSQL & " FROM MovimentoBloqueado"
        vrSQL = vrSQL & " INNER JOIN UnidadeGestora ON MovimentoBloqueado.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        vrSQL = vrSQL & " WHERE dtMesMovimento = 0"
        vrSQL = vrSQL & "   AND UnidadeGestora.cdUnidadeGestora < 8000"
        vrSQL = vrSQL & "   AND idMesBloqueado = " & enuSituacaoAprovacao.enuOrcamentoPropostaInicial

        If glbFormaContabilizacao = 1 Then
            vrSQL = vrSQL & " AND UnidadeGestora.idFormaContabilizacao = 1"
        Else
            vrSQL = vrSQL & " AND UnidadeGestora.cdUnidadeGestora = " & Val(glbCdUgCriacao)
        End If

        ExisteOrcamentoPendente = supExisteSQL(vrSQL, enuOrdenacaoSQL.enuOrdNenhum, glbDatabaseMvtoODBC)

    End Function

    ' ------------------------------------------------------------------------------------
    Public Function PodeAlterarOrcamento(Optional parCdUnidadeGestora As Short = -1, Optional parMostraMensagem As Boolean = False) As Boolean
        ' ------------------------------------------------------------------------------------
        PodeAlterarOrcamento = Not ExisteOrcamentoRevisado(parCdUnidadeGestora)

        ' Budget changes are blocked while any matching unit has a revised budget. The message box
        ' appears only when requested and the answer is False, and the return value is the same
        ' either way.
        If parMostraMensagem = True And PodeAlterarOrcamento = False Then
            Call supSMsgBox("Não é possível realizar alterações no Orçamento quando existe uma Revisão do Orçamento aprovada." & vbCrLf & vbCrLf & _
                            "Verifique a situação da aprovação na tela de Revisão do Orçamento por Unidade Gestora (PL-LOA/Orçamento) e realize " & _
                            "a reabertura das Unidades Gestoras já aprovadas.", _
                            vbInformation)

            Exit Function

        End If

    End Function

End Class
