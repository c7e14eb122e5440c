' Reads and maintains the chart of accounts, in which each account belongs to a vigencia row of
' PPAPlanoContaVigencia chosen by dtReferencia, and its changing attributes are kept as dated rows
' of PPAPlanoContaOcorrencia chosen by dtAlteracao. Most queries resolve "as of a date" the same
' way: take the vigencia with the latest dtReferencia on or before the date, then the occurrence
' with the latest dtAlteracao on or before it. Account codes (cdNivelContabil) are dotted strings
' whose segments follow a level mask, so the helpers split codes on ".", pad them with zeros and
' re-mask them to find levels, parents and the next free child code. The remaining helpers cover
' group membership, replicating occurrences into a new exercise, stripping fonte/aplicação data,
' and a full rebuild of levels and parent links.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao

Public Module modPlanoConta
    ''' <summary>
    ''' Module-wide flag read by fugAtualizaRegistroGrupoPlano, which passes its negation as the
    ''' first argument of Grava; it starts as False.
    ''' </summary>
    Public ImportandoPlanoContasAtualizacaoInformacoes As Boolean
#Region " Funções "

    ''' <summary>
    ''' Returns idNaturezaSaldo of the account's occurrence in force at pardtAlteracao, or 0 when no
    ''' row matches.
    ''' </summary>
    Public Function fugRetornaidNaturezaConta(parcdContaContabil As Integer, Optional pardtAlteracao As Date = #12/30/1899#) As Int16

        Dim rsPlano As SULibrary.clsContainer
        Dim strCampos As String
        Dim strWhere As String

        rsPlano = New SULibrary.clsContainer
        fugRetornaidNaturezaConta = 0

        ' #12/30/1899# is the zero Date and acts as "no date given" here; in that case 31 December
        ' of glbExercicio is used, so the state at year end is read.
        If pardtAlteracao <= #12/30/1899# Then
            pardtAlteracao = CDate("31/12/" & glbExercicio)
        End If

        ' Carrega os campos
        strCampos = "PCO.idNaturezaSaldo as idNaturezaConta "
        ' Passing False for the optimized flag selects the join on PPAPlanoContaOcorrencia, so the
        ' PCO alias in the filter is valid.
        sugCarregaCamposPlano(strCampos, pardtAlteracao, "PCO.cdContaContabil = " & parcdContaContabil, rsPlano, False, False, False)

        If Not rsPlano.EOF Then
            fugRetornaidNaturezaConta = rsPlano.FieldByName("idNaturezaConta").AsInteger
        End If

        rsPlano = Nothing

    End Function

    Public Function funPlanoContaParametro() As enuTipoPlanoConta

        funPlanoContaParametro = glbParametroDTO.idPlanoPadrao

    End Function

    ''' <summary>
    ''' Returns the number of the deepest segment of parCdNivelContabil for which nivelVazio returns
    ''' False, checking segments from last to first against the mask; returns 0 for a blank code or
    ''' when every segment is reported empty.
    ''' </summary>
    Public Function fugRetornaNivelMascaraPlano(parCdNivelContabil As String, parMascaraPlano As String) As Integer

        Dim rsRetorno As SULibrary.clsContainer
        Dim strMascaraPlanoSemHash As String

        ' The mask may carry "#" placeholders, as produced by fugRetornaMascaraContaContabil; they
        ' are turned back into "9" before being passed to nivelVazio.
        strMascaraPlanoSemHash = Replace(parMascaraPlano, "#", "9")


        rsRetorno = New SULibrary.clsContainer
        fugRetornaNivelMascaraPlano = 0

        rsRetorno.AddField("MascaraNivel", SULibrary.enuContainerDataType.enuText)
        If Trim(parCdNivelContabil) <> "" Then

            ' Each dot-separated segment becomes one row, so "5.1.10" gives three rows and Index 1
            ' to 3 addresses them.
            rsRetorno.SplitS("MascaraNivel", ".", parCdNivelContabil)

            rsRetorno.MoveLast()

            While Not rsRetorno.BOF
                If Not nivelVazio(rsRetorno.FieldByName("MascaraNivel").AsString, rsRetorno.Index, strMascaraPlanoSemHash) Then
                    fugRetornaNivelMascaraPlano = rsRetorno.Index
                    rsRetorno = Nothing
                    Exit Function
                End If

                rsRetorno.MovePrevious()
            End While
        End If


        rsRetorno = Nothing


    End Function

    Public Function fugRetornaConteudoNivelPlanoConta(parCdPlanoConta As String, parNivel As Int16) As Int16

        Dim rsRetorno As SULibrary.clsContainer

        rsRetorno = New SULibrary.clsContainer
        rsRetorno.AddField("Nivel", SULibrary.enuContainerDataType.enuNumerico)

        rsRetorno.SplitS("Nivel", ".", parCdPlanoConta)

        rsRetorno.Index = parNivel

        fugRetornaConteudoNivelPlanoConta = rsRetorno.FieldByName("Nivel").AsInteger

    End Function

    Public Function funExisteRegistrosVigenciaPlanoConta(paridPlanoContaVigencia As Integer) As Boolean

        ' TOP 1 stops at the first account found, so the check costs the same however many
        ' accounts the vigencia holds.
        Return supExisteSQL("SELECT TOP 1 cdContaContabil FROM PPAPlanoConta WHERE idPlanoContaVigencia = " & paridPlanoContaVigencia, enuTratarErro.enuMostrarMensagem, glbDataBasePAODBC)

    End Function

    ''' <summary>
    ''' Tells whether the vigencia has any account at level parnrNivel, or at any level when
    ''' parnrNivel is 0 or negative.
    ''' </summary>
    Public Function funExistemRegistrosFilhosPlanoConta(parnrNivel As Integer, paridPlanoContaVigencia As Integer) As Boolean

        Dim sql As String

        sql = ""
        sql = sql & " Select PPR.cdNivelContabil "
        sql = sql & " From PPAPlanoConta PPR, PPAPlanoContaNivel PPN "
        sql = sql & " Where PPR.idPlanoContaNivel = PPN.idPlanoContaNivel  "
        ' Without a positive level the level filter is left out and any account of the vigencia
        ' counts.
        If parnrNivel > 0 Then
            sql = sql & " And PPN.nrNivel = " & parnrNivel
        End If
        sql = sql & "    And PPN.idPlanoContaVigencia = " & paridPlanoContaVigencia

        funExistemRegistrosFilhosPlanoConta = supExisteSQL(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePAODBC)


    End Function

    ''' <summary>
    ''' Fills parContainer with the columns in parCampos for accounts as they stood at
    ''' parDataAlteracao, restricted by parWhere. When the query fails the container is left as it
    ''' was. The caller's filter must use the aliases of the branch it selects: PCO/PC for the
    ''' joined tables, or ContaContabil for the table function.
    ''' </summary>
    Public Sub sugCarregaCamposPlano(parCampos As String, parDataAlteracao As Date, parWhere As String, parContainer As SULibrary.clsContainer, Optional parMantemRegistros As Boolean = False, Optional parConsultaOtimizada As Boolean = False, Optional parConsultaOtimizadaConsideraDesativadasPeriodo As Boolean = False)

        Dim strSQL As String
        Dim rsCampos As VBLibrary.DAORecordset

        strSQL = "SELECT " & parCampos

        ' The optimized path delegates the date resolution to FC_PPAContaContabil_Data; the second
        ' argument is 1 or 0 depending on parConsultaOtimizadaConsideraDesativadasPeriodo.
        If parConsultaOtimizada Then
            strSQL = strSQL & "  FROM FC_PPAContaContabil_Data(" & funSQLAjustaData(parDataAlteracao) & "," & If(parConsultaOtimizadaConsideraDesativadasPeriodo, 1, 0) & ") ContaContabil"
            ' WHERE 1 = 1 lets the caller's filter be appended with a leading AND in both
            ' branches.
            strSQL = strSQL & " WHERE 1 = 1"

        Else

            strSQL = strSQL & " FROM PPAPlanoContaOcorrencia PCO,"
            strSQL = strSQL & "      PPAPlanoConta PC"
            strSQL = strSQL & " WHERE PCO.cdContaContabil = PC.cdContaContabil  "
            ' Picks the single vigencia with the latest dtreferencia on or before the date; with
            ' vigencias dated in 2020 and 2023 and a date in 2022, the 2020 one is used.
            strSQL = strSQL & " AND idplanocontavigencia = (SELECT TOP 1 idplanocontavigencia "
            strSQL = strSQL & "                               FROM PPAPlanoContaVigencia"
            strSQL = strSQL & "                               WHERE dtreferencia <= " & funSQLAjustaData(parDataAlteracao) & " "
            strSQL = strSQL & "                            ORDER BY dtreferencia DESC)"
            ' Keeps, for each account, only its occurrence with the latest dtAlteracao not after
            ' the date, so each account yields one row.
            strSQL = strSQL & "       AND PCO.dtAlteracao = (SELECT MAX(dtAlteracao) "
            strSQL = strSQL & "                              FROM PPAPlanoContaOcorrencia PPAOC "
            strSQL = strSQL & "                              WHERE PCO.cdContaContabil  = PPAOC.cdContaContabil  "
            strSQL = strSQL & "                              And PPAOC.dtAlteracao <= " & funSQLAjustaData(parDataAlteracao) & " ) "
        End If


        ' parWhere must be a plain condition, because it is appended after AND with no
        ' parentheses.
        strSQL = strSQL & "       AND  " & parWhere

        If supConsultaSQL(strSQL, enuTratarErro.enuSemTratamento, glbDataBasePAODBC, rsCampos) Then
            ' Unless records are being appended, the previous column layout is dropped so the
            ' container takes the shape of this query.
            If (parMantemRegistros = False And parContainer.FieldCount > 0) Then
                parContainer.DeleteFields()
            End If

            ' With rows, the records are loaded, and parMantemRegistros decides whether they are
            ' appended to the existing ones.
            If Not rsCampos.EOF Then
                parContainer.LoadFromRecordset(rsCampos, parMantemRegistros)
            Else
                ' With no rows only the column layout is loaded, so callers can still test EOF and
                ' call FieldByName without failing.
                parContainer.LoadFieldsFromRecordset(rsCampos)
            End If

            rsCampos.Close()
        End If
    End Sub


    'Funcao para buscar vigencia do Plano de Contas para o Ano da data passada
    ' Uso em geral para buscar vigencia com a data inicio de um movimento
    Public Function fugBuscaVigenciaPlanoConta(parDataVigencia As Date) As Integer

        Dim strSQL As String
        Dim rsVigencia As VBLibrary.DAORecordset


        ' Any vigencia dated on or before parDataVigencia qualifies; the descending order added
        ' below makes the first row the most recent one.
        strSQL = "Select idPlanoContaVigencia from PPAPlanoContaVigencia where dtReferencia <= " & funSQLAjustaDataHora(parDataVigencia)

        fugBuscaVigenciaPlanoConta = 0
        ' Returns 0 when the query fails or no vigencia starts by that date; otherwise returns the
        ' id from the first row, which is the latest dtReferencia.
        If supCreateRecordset(strSQL & "order by dtReferencia desc", enuTratarErro.enuSemTratamento, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuSnapShot, glbPlataforma, rsVigencia) = vbOK Then
            If Not rsVigencia.EOF Then
                fugBuscaVigenciaPlanoConta = rsVigencia![idPlanoContaVigencia].Value
            End If

            rsVigencia.Close()
        End If

    End Function

    Public Function fugBuscaUnicaVigenciaPlanoConta(parDataVigencia As Date) As Integer

        Dim rsPlano As SULibrary.clsContainer
        Dim strSQL As String

        ' Unlike fugBuscaVigenciaPlanoConta, only a vigencia whose dtReferencia equals the given
        ' date exactly is matched.
        strSQL = "SELECT idPlanoContaVigencia FROM PPAPlanoContaVigencia WHERE dtReferencia = " & funSQLAjustaDataHora(parDataVigencia)


        rsPlano = New SULibrary.clsContainer
        fugBuscaUnicaVigenciaPlanoConta = 0

        carregaSql_PA(strSQL, rsPlano, False)

        ' Returns 0 when no vigencia starts on exactly that date.
        If Not rsPlano.EOF Then
            fugBuscaUnicaVigenciaPlanoConta = rsPlano.FieldByName("idPlanoContaVigencia").AsInteger
        End If
        rsPlano = Nothing


    End Function

    ' Busca o menor dtReferencia da vigencia do planoconta referente ao ano de glbexercicio
    Public Function fugBuscaVigenciaCadastroPlanoConta(parDtReferencia As Int16) As Date

        Dim rsPlano As RecordSetFinanceira
        Dim strSQL As String

        rsPlano = New RecordSetFinanceira
        ' Returns the latest dtReferencia whose year is not after glbExercicio; parDtReferencia
        ' plays no part in the query.
        strSQL = "Select MAX(dtReferencia) dtReferencia from PPAPlanoContaVigencia"

        ' The value DoubleToDate6(-1) is what callers receive when the query returns no row.
        fugBuscaVigenciaCadastroPlanoConta = VB6Support.DoubleToDate6(-1)
        strSQL = strSQL & " WHERE YEAR(dtReferencia) <= " & glbExercicio

        ' Runs against the main plan database, not the movement one.
        rsPlano.setSQL(strSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoDados)
        rsPlano.Exec()

        If Not rsPlano.EOF Then
            fugBuscaVigenciaCadastroPlanoConta = rsPlano("DtReferencia")
        End If

        rsPlano = Nothing

    End Function


    ' Busca a data de vigencia unica do plano de contas
    Public Function fugBuscaVigenciaUnicaPlanoConta() As Date

        Dim rsPlano As RecordSetFinanceira
        Dim strSQL As String

        rsPlano = New RecordSetFinanceira
        ' Reads every vigencia; a date is returned only when the table holds exactly one.
        strSQL = "Select dtReferencia from PPAPlanoContaVigencia"

        fugBuscaVigenciaUnicaPlanoConta = VB6Support.DoubleToDate6(-1)

        rsPlano.setSQL(strSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoDados)
        rsPlano.Exec()

        If Not rsPlano.EOF Then
            ' With two or more vigencias the result stays at DoubleToDate6(-1), so callers can
            ' tell "a single vigencia" apart from "several".
            If rsPlano.RecordCount = 1 Then
                fugBuscaVigenciaUnicaPlanoConta = rsPlano("DtReferencia")
            End If
        End If

        rsPlano = Nothing

    End Function


    'Retorna a chave primaria da conta pai baseado na chave primaria do filho
    Public Function fugRetornaCodigoPaiPlano(parNivelAtual As Integer, parMascaraContabil As String, paridVigencia As Integer, parNivelAtualComMascara As String) As Integer


        Dim strNivelPai As String
        Dim rsPlano As VBLibrary.DAORecordset
        Dim strSQL As String
        Dim int16Tam As Int16
        Dim strNivelCalculo As String

        strNivelPai = FugRetornaNivelContabilPai(parNivelAtual, parNivelAtualComMascara)

        'replica a funcao FUGRetornaNivelSintetico, em sql
        strNivelCalculo = ""

        ' supTiraMascara receives int16Tam by reference; only the returned string is used
        ' afterwards.
        strNivelCalculo = Trim(SULibrary.modSULIB.supTiraMascara(strNivelPai, int16Tam))
        ' Pads the parent's digits with zeros up to the digit length of the full mask, so the
        ' parent prefix "1.2" under mask "9.9.99" becomes "1200".
        strNivelCalculo = strNivelCalculo & String6(Len(SULibrary.modSULIB.supTiraMascara(parMascaraContabil, int16Tam)) - Len(strNivelCalculo), "0")
        ' Re-applies the mask to give the stored form of the parent code, "1.2.00" in the example,
        ' which is how cdNivelContabil is matched below.
        strNivelCalculo = SULibrary.modSULIB.supEditaMascara(strNivelCalculo, parMascaraContabil)

        fugRetornaCodigoPaiPlano = 0

        ' Returns 0 when the parent code does not exist in the given vigencia or the query fails.
        strSQL = " Select cdContaContabil " & _
                 "   From PPAPlanoConta  " & _
                 " Where cdNivelContabil = " & funSQLAjustaString(strNivelCalculo) & _
                 "    and idPlanoContaVigencia = " & paridVigencia

        If supCreateRecordset(strSQL, enuTratarErro.enuSemTratamento, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuSnapShot, glbPlataforma, rsPlano) = vbOK Then
            If Not rsPlano.EOF Then
                fugRetornaCodigoPaiPlano = rsPlano.Fields("cdContaContabil").Value
            End If

            rsPlano.Close()
        End If

    End Function

    Public Function FugRetornaNivelContabilPai(parNrNivelAtual As Integer, parNivelAtualComMascara As String) As String
        Dim conteinerLocal As SULibrary.clsContainer

        conteinerLocal = New SULibrary.clsContainer
        conteinerLocal.AddField("MascaraNivel", SULibrary.enuContainerDataType.enuText)

        If Not String.IsNullOrWhiteSpace(parNivelAtualComMascara) Then
            conteinerLocal.SplitS("MascaraNivel", ".", parNivelAtualComMascara)
            conteinerLocal.MoveLast()

            ' Removes trailing segments until the current last one is the requested level; in the
            ' example, segment 4 is deleted and the loop stops at segment 3.
            While conteinerLocal.Index <> parNrNivelAtual
                conteinerLocal.Delete()
                conteinerLocal.MoveLast()
            End While
            ' The requested level itself is removed too, so only the ancestors' segments remain.
            conteinerLocal.Delete()

            FugRetornaNivelContabilPai = conteinerLocal.FieldByName("MascaraNivel").Join(".")
        Else
            FugRetornaNivelContabilPai = ""
        End If


    End Function

    'Atualiza os Grupos do plano de Contas com 'replicar filhas' S, para todas contas subsequentes
    Public Function fugAtualizaRegistroGrupoPlano(parIdContaPai As Integer, paridConta As Integer, paridPlanoContaVigencia As Integer, Optional ByRef parMensagemErro As String = "", Optional pardtAlteracao As Date = #12/30/1899# _
                                                 ) As Boolean

        ' Links account paridConta to every group that holds parIdContaPai and has replicarFilhas
        ' = 'S', skipping groups where the link already exists. Returns False with parMensagemErro
        ' set when the query or a write fails.
        Dim rsPlanoGrupos As VBLibrary.DAORecordset
        Dim strSQL As String
        Dim objPlanoGrupo As clsObjBancoDados
        Dim clsPlanoGrupo As clsPlanoContaGrupoConta

        strSQL = ""

        objPlanoGrupo = New clsObjBancoDados
        clsPlanoGrupo = New clsPlanoContaGrupoConta

        ' The alteration date is handed to the group-link record before Inicializar, so it is in
        ' place when the record is set up.
        clsPlanoGrupo.dtAlteracaoContaContabil = pardtAlteracao
        objPlanoGrupo.Inicializar(clsPlanoGrupo, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoDados)


        strSQL = " SELECT PPG.idGrupoAssunto, PPG.idPlanoContaGrupos, PPG.dtAlteracao "
        strSQL = strSQL & "  FROM PPAPlanoContaGrupos PPG, PPAPlanoConta PPN, PPAPlanoContaGruposContas PPGC"
        strSQL = strSQL & " WHERE PPG.idPlanoContaVigencia = PPN.idPlanoContaVigencia"
        strSQL = strSQL & "   AND PPGC.cdContaContabil = PPN.cdContaContabil"
        strSQL = strSQL & "   AND PPGC.idPlanoContaGrupos = PPG.idPlanoContaGrupos"
        '' T-121947 - Detalhamento de grupo tela conta contábil remove grupo filha.
        strSQL = strSQL & "    AND PPG.replicarFilhas = 'S'"
        strSQL = strSQL & "    AND PPGC.cdContaContabil = " & parIdContaPai

        ' Only with a real date is each group narrowed to its version with the latest dtAlteracao
        ' on or before that date; otherwise every version of the group that holds the parent is
        ' processed.
        If pardtAlteracao > #12/30/1899# Then
            strSQL = strSQL & " AND PPG.dtAlteracao = (SELECT MAX(dtAlteracao) "
            strSQL = strSQL & "                          FROM PPAPlanoContaGrupos Vigencia"
            strSQL = strSQL & "                         WHERE Vigencia.idGrupoAssunto = PPG.idGrupoAssunto"
            strSQL = strSQL & "                           AND Vigencia.dtAlteracao <= " & funSQLAjustaData_SQLSemConversao(pardtAlteracao) & ")"
        End If

        If Not supConsultaSQL(strSQL, enuTratarErro.enuSemTratamento, glbDataBasePAODBC, rsPlanoGrupos) Then
            fugAtualizaRegistroGrupoPlano = False
            Exit Function
        End If

        While Not rsPlanoGrupos.EOF

            ' The existence check uses the exact dtAlteracao of the group version found, so a link
            ' made to an older version of the same group does not count.
            If Not fugContaJaCadastradaGrupo(paridConta, rsPlanoGrupos("idGrupoAssunto").Value, rsPlanoGrupos("dtAlteracao").Value) Then

                objPlanoGrupo.Dados.FieldByName("idPlanoContaGrupos").AsString = rsPlanoGrupos("idPlanoContaGrupos").Value
                objPlanoGrupo.Dados.FieldByName("cdContaContabil").AsString = CStr(paridConta)
                objPlanoGrupo.DadosDB.Servico = enumContainerDBServico.enuInsert
                ' Stops at the first failed write; links already written in earlier iterations are
                ' kept.
                If Not objPlanoGrupo.Grava(Not modPlanoConta.ImportandoPlanoContasAtualizacaoInformacoes, parMensagemErro) Then
                    rsPlanoGrupos.Close()
                    fugAtualizaRegistroGrupoPlano = False
                    Exit Function
                End If

                ' Clearing and adding an empty record resets the buffer so the next iteration
                ' writes a fresh row instead of changing the previous one.
                objPlanoGrupo.Dados.DeleteAll()
                objPlanoGrupo.Dados.Insert()

            End If

            rsPlanoGrupos.MoveNext()
        End While

        rsPlanoGrupos.Close()
        fugAtualizaRegistroGrupoPlano = True

    End Function

    ''' <summary>
    ''' True when parContaContabil is already linked to a version of group parIdGrupoAssunto; with a
    ''' date, only the version with exactly that dtAlteracao counts. A failed query gives False.
    ''' </summary>
    Public Function fugContaJaCadastradaGrupo(parContaContabil As Integer, parIdGrupoAssunto As Integer, Optional pardtAlteracao As Date = #12/30/1899#) As Boolean

        Dim rsPlanoGrupos As RecordSetFinanceira
        Dim strSQL As String

        rsPlanoGrupos = New RecordSetFinanceira

        '#10435 - correção conta já cadastrada grupo
        strSQL = "SELECT PPACGC.cdContaContabil" &
                 " FROM PPAPlanoContaGrupos PPACG, PPAPlanoContaGruposContas PPACGC " &
                 "WHERE PPACG.idGrupoAssunto = " & parIdGrupoAssunto

        fugContaJaCadastradaGrupo = False

        strSQL = strSQL & " AND PPACGC.idPlanoContaGrupos = PPACG.idPlanoContaGrupos AND PPACGC.cdContaContabil = " & parContaContabil

        ' Equality, not "on or before", so it must receive the dtAlteracao of an existing group
        ' version, as fugAtualizaRegistroGrupoPlano passes it.
        If pardtAlteracao > #12/30/1899# Then
            strSQL = strSQL & " AND PPACG.dtAlteracao = " & funSQLAjustaData(pardtAlteracao)
        End If

        rsPlanoGrupos.setSQL(strSQL, enuBancoFinanceira.enuBancoDados)

        If (rsPlanoGrupos.Exec()) Then
            If Not rsPlanoGrupos.EOF Then fugContaJaCadastradaGrupo = True
            rsPlanoGrupos = Nothing
        End If

    End Function
    'Sub que carrega um consulta generica com o vigencia do plano, para consistir
    ' pode retornar um conjunto de registros
    Public Sub subBuscaPlano(parWhere As String, parvigencia As Date, parContainerRetorno As SULibrary.clsContainer, Optional pardtAlteracao As Date = #12/30/1899# _
                            , Optional parSelecionaSintetica As Boolean = False, Optional parMostraCodReduzido As Boolean = False, Optional parExpandeArvore As Boolean = False _
                            , Optional parConsideraRegistrosDesativados As Boolean = False _
                            )

        ' Runs the plan-of-accounts query object without a screen choice and copies its records
        ' into parContainerRetorno; the container is left untouched when Consultar fails.
        Dim objObjetoConsultado As clsConsulta

        objObjetoConsultado = New clsConsulta
        objObjetoConsultado.Tipo = GARMETIX.Financeira.Dominio.enuTipoConsulta.PlanoContas
        objObjetoConsultado.DataVigencia = parvigencia
        objObjetoConsultado.DataAlteracao = pardtAlteracao
        objObjetoConsultado.SelecaoMultipla = False
        objObjetoConsultado.Where = parWhere
        objObjetoConsultado.PermiteSelecionarNivelSuperior = parSelecionaSintetica
        objObjetoConsultado.MostraCodigoReduzido = parMostraCodReduzido
        objObjetoConsultado.ExpandirTodosNiveis = parExpandeArvore
        objObjetoConsultado.ConsideraRegistrosDesativados = parConsideraRegistrosDesativados

        If objObjetoConsultado.Consultar(0) Then

            ' An empty container first receives the query's columns so that LoadFromContainer has
            ' fields to fill.
            If parContainerRetorno.FieldCount = 0 Then
                parContainerRetorno.LoadFieldsFromContainer(objObjetoConsultado.Registros)
            End If
            ' Previous records are removed, so the container holds only this query's result.
            parContainerRetorno.DeleteAll()
            parContainerRetorno.LoadFromContainer(objObjetoConsultado.Registros, "", False)

        End If

        objObjetoConsultado = Nothing

    End Sub

    'Tipo de conta / Analítica/ Sintetica
    Public Function fugRetornaTipoConta(parcdContaContabil As Integer, Optional ByRef pardtAlteracao As Date = #12/30/1899#) As String
        Dim rsPlano As SULibrary.clsContainer
        Dim strCampos As String

        rsPlano = New SULibrary.clsContainer
        fugRetornaTipoConta = ""

        ' Because pardtAlteracao is ByRef, a caller that passed no date gets back 31 December of
        ' glbExercicio.
        If pardtAlteracao <= #12/30/1899# Then
            pardtAlteracao = CDate("31/12/" & glbExercicio)
        End If

        ' Carrega os campos
        strCampos = "PCO.idTipoConta"
        ' Reads idTipoConta of the occurrence in force at that date; "" comes back when the
        ' account has no such occurrence.
        sugCarregaCamposPlano(strCampos, pardtAlteracao, "PCO.cdContaContabil = " & parcdContaContabil, rsPlano, False, False, False)

        If Not rsPlano.EOF Then
            fugRetornaTipoConta = rsPlano.FieldByName("idTipoConta").AsString
        End If

        rsPlano = Nothing

    End Function

    ' Retorna a descrição do nivel sintetico
    Public Function fugRetornaDsNivelSintetico(parcdContaContabil As Integer, parUG As Int16) As String

        Dim rsDados As RecordSetFinanceira
        Dim sql As String

        rsDados = New RecordSetFinanceira
        sql = "SELECT aa.dsConta FROM DATAVIEW_Conta_Contabil aa"

        fugRetornaDsNivelSintetico = ""
        ' Reads the description of the account's parent (cdContaContabilPai) from the movement
        ' database view.
        sql = sql & " WHERE aa.cdContaContabil = (SELECT cc.cdContaContabilPai FROM DATAVIEW_Conta_Contabil cc"
        sql = sql & "                             WHERE cc.cdContaContabil = " & Val(parcdContaContabil)
        ' The child row must be linked to the given UG or carry 9999, and belong to the UG in
        ' glbCdUgCriacao; otherwise no row is found and "" is returned.
        sql = sql & " AND (cdUGVinculada = " & Val(parUG) & " OR cdUGVinculada = 9999) "
        sql = sql & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao) & ")"


        rsDados.setSQL(sql, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoMovimento)
        If (rsDados.Exec()) Then
            If Not rsDados.EOF Then
                fugRetornaDsNivelSintetico = rsDados![dsConta]
            End If
        End If

    End Function


    ' Retorna as mascaras da conta contabil, onde o 9 do Plano é Substituido por #, para ser utilizado no Mask da textbox
    Public Function fugRetornaMascaraContaContabil(Optional ByRef parDataVigencia As Date = #12/30/1899#) As String

        Dim objPlanoVigencia As clsObjBancoDados
        Dim clsPlanoVigencia As clsPlanoContaVigencia

        objPlanoVigencia = New clsObjBancoDados
        clsPlanoVigencia = New clsPlanoContaVigencia

        fugRetornaMascaraContaContabil = ""

        ' Without a date, 1 January of glbExercicio is used and, through ByRef, written back to
        ' the caller.
        If parDataVigencia <= #12/30/1899# Then
            parDataVigencia = CDate6("01/01/" & glbExercicio)
        End If

        objPlanoVigencia.Inicializar(clsPlanoVigencia, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoDados)

        ' From the exercise named by Exercicio2016 on, the vigencia is read with NoLock set.
        If glbExercicio >= GARMETIX.Financeira.Dominio.Core.AtosConstants.Exercicio2016 Then
            objPlanoVigencia.NoLock = True
        End If

        ' Loads the vigencia matching dtReferencia on or before the date; "" is returned if none
        ' loads.
        If (objPlanoVigencia.CarregaRegistro("dtReferencia <= " & funSQLAjustaData(parDataVigencia), True, False)) Then
            ' Every "9" of the mask becomes "#", so "9.9.99" comes back as "#.#.##";
            ' fugRetornaNivelMascaraPlano turns it back with the reverse replacement.
            fugRetornaMascaraContaContabil = Replace(clsPlanoVigencia.funRetornaMascara(), "9", "#")

            objPlanoVigencia = Nothing
            clsPlanoVigencia = Nothing

        End If

    End Function


    ' Retorna o grupo de assunto da conta contabil
    Public Function fugRetornaGrupoAssunto(parContaContabil As String, Optional ByRef parDtVigencia As Date = #12/30/1899#) As String

        Dim rsPlano As SULibrary.clsContainer
        Dim sql As String

        rsPlano = New SULibrary.clsContainer

        sql = ""

        ' "0" is the result when no group matches or the query fails.
        fugRetornaGrupoAssunto = "0"

        ' Without a date, 1 January of glbExercicio is used and written back to the caller through
        ' ByRef.
        If parDtVigencia <= #12/30/1899# Then
            parDtVigencia = CDate("01/01/" & glbExercicio)
        End If

        ' For each group holding the account, only its latest version on or before the date is
        ' considered, and only when that version has idSituacao 0.
        sql = "SELECT PCG.idGrupoAssunto " _
            + " FROM PPAPlanoContaGrupos PCG " _
            + " JOIN PPAPlanoContaGruposContas PCGC ON (PCG.idPlanoContaGrupos = PCGC.idPlanoContaGrupos)" _
            + "WHERE PCG.idSituacao = 0 " _
            + "  AND PCGC.cdContaContabil = " & parContaContabil _
            + "  AND PCG.dtAlteracao = (SELECT MAX(PCG2.dtAlteracao) " _
            + "                           FROM PPAPlanoContaGrupos PCG2 " _
            + "                          WHERE PCG2.idGrupoAssunto = PCG.idGrupoAssunto " _
            + "                            AND PCG2.dtAlteracao <= " & funSQLAjustaData(parDtVigencia) & ")"


        Using objRS As New RecordSetFinanceira

            objRS.setSQL(sql, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoDados)
            If (Not objRS.Exec()) Then
                Exit Function
            End If

            ' The snapshot is copied into a container so that every group id can be joined in one
            ' step.
            If Not objRS.EOF Then
                rsPlano.LoadFieldsFromRecordset(objRS.snapShot)

                rsPlano.LoadFromRecordset(objRS.snapShot, False)

                ' All matching ids come back comma-separated, e.g. "4,7", ready for an IN list
                ' such as the one funInGrupoAssunto builds.
                fugRetornaGrupoAssunto = rsPlano.FieldByName("idGrupoAssunto").Join(",")

            End If
        End Using


        rsPlano = Nothing

    End Function
    ' Retorna o ID do grupo de assunto da conta contabil
    Public Function fugRetornaIdGrupoAssunto(parCodigoGrupo As Integer, Optional parTipoGrupoAssunto As enuTipoGruposAssunto = enuTipoGruposAssunto.enutGAPlanoContas) As Integer

        Dim objRS As RecordSetFinanceira
        Dim sql As String

        objRS = New RecordSetFinanceira

        sql = "SELECT A.idGrupoAssunto FROM PPAGrupoAssunto A"
        fugRetornaIdGrupoAssunto = 0
        ' The code is looked up within one group type, by default the plan-of-accounts type; 0 is
        ' returned when nothing matches or the query fails.
        sql = sql & " WHERE idTipoGrupoAssunto = " & parTipoGrupoAssunto & " AND A.cdGrupoAssunto = " & parCodigoGrupo

        objRS.setSQL(sql, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoDados)

        If (objRS.Exec()) Then
            If Not objRS.EOF Then
                fugRetornaIdGrupoAssunto = objRS("idGrupoAssunto")
            End If
            objRS = Nothing
        End If

    End Function
    ' Retorna a descrição do grupo de assunto da conta contabil
    Public Function fugRetornaDsGrupoAssunto(parCodigoGrupo As Integer) As String

        Dim objRS As RecordSetFinanceira
        Dim sql As String

        objRS = New RecordSetFinanceira

        ' Unlike fugRetornaIdGrupoAssunto, the type is not filtered, so the first row returned for
        ' that code supplies the description.
        sql = "SELECT A.dsGrupoAssunto FROM PPAGrupoAssunto A WHERE A.cdGrupoAssunto = " & parCodigoGrupo
        fugRetornaDsGrupoAssunto = ""

        objRS.setSQL(sql, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoDados)

        If (objRS.Exec()) Then
            If Not objRS.EOF Then
                fugRetornaDsGrupoAssunto = objRS("dsGrupoAssunto")
            End If
            objRS = Nothing
        End If


    End Function
    ''' <summary>
    ''' Returns idTipoConta of the account's latest occurrence on or before pardtAlteracao, passed
    ''' as a string; "" when none is found.
    ''' </summary>
    Public Function funRetornaTipoConta(parContaContabil As Integer, pardtAlteracao As String, Optional parConsideraDesativadas As Boolean = True) As String

        Dim sql As String

        sql = " Select idTipoConta"
        sql = sql & "  From PPAPlanoContaOcorrencia PPO "
        sql = sql & " Where PPO.cdContaContabil = " & parContaContabil

        ' Para algumas telas, o administrativo solicitou para que contas desativadas
        ' não aparecessem mas a informação do tipo de conta (sintética/analítica) fosse
        ' considerada da ultima ocorrência, mesmo desativada - caso seja sintética.
        If Not parConsideraDesativadas Then sql = sql & " AND PPO.idSituacao = " & GARMETIX.Financeira.Dominio.enuSituacaoPlanoConta.enuSPCAtiva


        sql = sql & " And        PPO.dtAlteracao = (Select max(PO.dtAlteracao) "
        sql = sql & "                          from PPAPlanoContaOCorrencia PO "
        sql = sql & "                          where PO.cdContaContabil = PPO.cdContaContabil and "
        sql = sql & "                                PO.dtAlteracao <= " & funSQLAjustaData_SQLSemConversao(pardtAlteracao) & ")"

        ' supValorSQL supplies "" when the query returns no value.
        funRetornaTipoConta = supValorSQL(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePAODBC, "idTipoConta", "")

    End Function

    ''' <summary>
    ''' True when an account above the level of parCdNivelContabil, sharing its parent prefix,
    ''' exists in the given vigencia at pardtAlteracao. The container must hold the vigencia's level
    ''' rows with MascaraNivel, MascaraAteNivel and IdPlanoContaVigencia.
    ''' </summary>
    Public Function fugNivelAnteriorCadastrado(parCdNivelContabil As String, pardtAlteracao As Date, parContainerVigencia As SULibrary.clsContainer _
                                              , Optional paridSituacao As Int16 = enuSituacaoPlanoConta.enuSPCAtiva _
                                              ) _
                                              As Boolean
        Dim strSQL As String
        Dim intNivel As Integer
        Dim int16Tam As Int16
        Dim int16Tamnivel As Int16
        Dim int16TamPai As Int16
        Dim strNivelPai As String
        Dim rsPlano As RecordSetFinanceira
        Dim strMascaraTratada As String
        Dim boolEncontrouRegistro As Boolean
        Dim strMascara As String

        strSQL = "" : intNivel = 0 : int16Tam = 0 : int16Tamnivel = 0 : int16TamPai = 0 : strNivelPai = "" : strMascaraTratada = "" : rsPlano = New RecordSetFinanceira
        boolEncontrouRegistro = False
        ' The full mask is rebuilt by joining each level's segment mask, e.g. "9", "9", "99" gives
        ' "9.9.99".
        strMascara = parContainerVigencia.FieldByName("MascaraNivel").Join(".")
        fugNivelAnteriorCadastrado = False

        'retorna o nivel do nivelanterior que esta com valor, apartir do comboNivel
        intNivel = fugRetornaNivelMascaraPlano(parCdNivelContabil, strMascara)

        ' A first-level code has no ancestor to check, so it is accepted at once.
        If intNivel = 1 Then
            'ja inseriu a primeira conta, retorna true
            fugNivelAnteriorCadastrado = True
            Exit Function
        End If

        ' Positions the container on the code's own level so the mask lengths below belong to that
        ' level.
        parContainerVigencia.Index = intNivel
        int16Tam = Len(parContainerVigencia.FieldByName("MascaraAteNivel").AsString)
        int16Tamnivel = Len(parContainerVigencia.FieldByName("MascaraNivel").AsString)
        ' The parent prefix length is the mask up to this level minus this level's segment and its
        ' dot; with MascaraAteNivel "9.9.99" (6) and MascaraNivel "99" (2), 6 - 3 = 3, so "1.2.05"
        ' yields the prefix "1.2".
        int16TamPai = int16Tam - (int16Tamnivel + 1)

        'quando são contas filhas, da mais de um nível, a desta função retornava 0
        'modificação feita para retornar 1
        strNivelPai = Left(parCdNivelContabil, IIf(int16TamPai <= 0, 1, int16TamPai))

        strSQL = " Select dtAlteracao,idSituacao "
        strSQL = strSQL & " From PPAPlanoConta PPC, "
        strSQL = strSQL & "      PPAPlanoContaOcorrencia PPO, "
        strSQL = strSQL & "      PPAPlanoContaNivel PPN "
        strSQL = strSQL & " Where PPC.cdContaContabil = PPO.cdContaContabil"
        strSQL = strSQL & "   AND PPC.cdUnidadeGestora = " & glbCdUgCriacao
        strSQL = strSQL & "   AND PPN.IdPlanoContaNivel = PPC.idPlanoContaNivel"
        ' Single quotes are doubled so that a code with a quote cannot break the LIKE literal.
        strSQL = strSQL & "   AND PPC.cdNivelContabil like '" & Replace(strNivelPai, "'", "''") & "%'"
        ' For any situation other than Excluida, only active occurrences are looked at.
        If paridSituacao <> enuSituacaoPlanoConta.enuSPCExcluida Then
            strSQL = strSQL & "   AND PPO.idSituacao = " & enuSituacaoPlanoConta.enuSPCAtiva
        End If
        strSQL = strSQL & "   AND PPO.dtAlteracao = (Select max(PO.dtAlteracao) "
        strSQL = strSQL & "                          from PPAPlanoContaOCorrencia PO "
        strSQL = strSQL & "                          where PO.cdContaContabil = PPO.cdContaContabil "
        ' Any "#" delimiters in the formatted date become single quotes so the literal fits this
        ' query.
        strSQL = strSQL & "                            and PO.dtAlteracao <= " & Replace(funSQLAjustaData(pardtAlteracao), "#", "'") & ")"  ' #3510
        ' Only strictly higher levels (smaller nrNivel) count as ancestors, so the code itself or
        ' its siblings never satisfy the check.
        strSQL = strSQL & "                            and PPN.nrNivel < " & intNivel
        strSQL = strSQL & "                            And PPC.idPlanoContaVigencia = " & parContainerVigencia.FieldByName("IdPlanoContaVigencia").AsInteger

        ' Order BY INCLUIDO 3622
        strSQL = strSQL & " Order By dtAlteracao Desc"

        With rsPlano
            ' At most 512 rows are fetched; only the first, the newest dtAlteracao, is examined.
            .setSQL(strSQL, enuBancoFinanceira.enuBancoDados, enuMaxRegistros:=enuTamanhoRetornoTela.e512registros)
            If .Exec() Then
                ' A newest occurrence that is Desativada means the ancestor is closed and the
                ' check fails, except when the caller asked for the Excluida situation, where any
                ' row suffices.
                If Not .EOF Then
                    ' não esta cadastrado nenhum nivel anterior em sua primeira versao
                    ' ou seja, encerrou-se todos os registros
                    boolEncontrouRegistro = (.Item("idSituacao") <> enuSituacaoPlanoConta.enuSPCDesativada) OrElse _
                                            (paridSituacao = enuSituacaoPlanoConta.enuSPCExcluida)
                Else
                    boolEncontrouRegistro = False
                End If

                If Not boolEncontrouRegistro Then
                    rsPlano = Nothing
                Else
                    fugNivelAnteriorCadastrado = True
                End If
            End If
        End With

    End Function

    ''' <summary>
    ''' Rebuilds, in order, each account's level, the level table, the CASE-based level assignment,
    ''' the parent links, and finally the account rows themselves with their foreign keys. The steps
    ''' depend on one another, so their order must be kept. Returns True on completion, or as soon
    ''' as no level rows exist; any failing step returns False at once.
    ''' </summary>
    Public Function fugRefazHierarquiaPlanoContas() As Boolean

        Dim rsNiveis As VBLibrary.DAORecordset
        Dim sql As String
        Dim int16NivelAtual As Int16
        Dim contNiveisPlano As SULibrary.clsContainer
        Dim criptoBackup As CriptoGlobal

        'buscar todos os níves de todas as contas cadastradas
        sql = "SELECT cdContaContabil, cdNivelContabil FROM PPAPlanoConta, PPAPlanoContaVigencia"
        ' Only accounts of the latest vigencia whose year is not after glbExercicio are
        ' re-levelled in this first pass.
        sql = sql & " WHERE PPAPlanoConta.idPlanoContaVigencia = PPAPlanoContaVigencia.idPlanoContaVigencia"
        sql = sql & "   AND PPAPlanoContaVigencia.dtReferencia = (SELECT MAX(dtReferencia) FROM PPAPlanoContaVigencia Vigencia"
        sql = sql & "                                              WHERE YEAR(Vigencia.dtReferencia) <= " & glbExercicio & ")"

        fugRefazHierarquiaPlanoContas = False

        If Not supConsultaSQL(sql, enuTratarErro.enuSemTratamento, glbDataBasePAODBC, rsNiveis) Then
            Exit Function
        End If

        'seria refeita para cada nível cadastrado
        While Not rsNiveis.EOF
            ' Função retorna nível, com base no nível que foi passado como parâmetro e na mascará do plano
            int16NivelAtual = fugRetornaNivelMascaraPlano(rsNiveis.Item("cdNivelContabil").Value, glbMascaraContabil)

            ' Atualiza o nivel da conta com base no nivel da mascara
            sql = "UPDATE PPAPlanoConta SET idPlanoContaNivel = PPAPlanoContaNivel.idPlanoContaNivel"
            ' Matches the level row of the same vigencia whose nrNivel equals the level computed
            ' from the code with glbMascaraContabil.
            sql = sql & "  FROM PPAPlanoContaNivel"
            sql = sql & " WHERE PPAPlanoContaNivel.idPlanoContaVigencia = PPAPlanoConta.idPlanoContaVigencia"
            sql = sql & "   AND PPAPlanoConta.cdContaContabil = " & rsNiveis.Item("cdContaContabil").Value
            sql = sql & "   AND PPAPlanoContaNivel.nrNivel = " & int16NivelAtual
            ' Accounts already on the right level are not rewritten.
            sql = sql & "   AND PPAPlanoContaNivel.idPlanoContaNivel <> PPAPlanoConta.idPlanoContaNivel"


            If Not supExecutaSQL(sql, enuTratarErro.enuSemTratamento, glbDataBasePAODBC) Then Exit Function

            rsNiveis.MoveNext()

        End While

        ' Cria tabela temporária
        ' DROP TABLE executado por supCreateRecordset, pois supExecutaSQL deixava a transação SQL aberta
        sql = "DROP TABLE PPAPlanoContaNivelTemporaria"
        ' The result is ignored because the table normally does not exist yet.
        Call supCreateRecordset(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuExecuteSQL, glbPlataforma)

        ' The level rows are copied out, then the level table and PPAHierarquiaPlanoContaNivel are
        ' emptied, and the same rows are copied back.
        sql = "SELECT * INTO PPAPlanoContaNivelTemporaria FROM PPAPlanoContaNivel"

        If (supCreateRecordset(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuExecuteSQL, glbPlataforma)) <> vbOK Then
            Exit Function
        End If

        sql = "DELETE FROM PPAPlanoContaNivel"

        If (supCreateRecordset(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuExecuteSQL, glbPlataforma)) <> vbOK Then
            Exit Function
        End If
        ' The parent update later joins PPAHierarquiaPlanoContaNivel, which this step empties, so
        ' that query depends on the table holding rows again by then.
        sql = "DELETE FROM PPAHierarquiaPlanoContaNivel"

        If (supCreateRecordset(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuExecuteSQL, glbPlataforma)) <> vbOK Then
            Exit Function
        End If
        sql = "INSERT INTO PPAPlanoContaNivel SELECT * FROM PPAPlanoContaNivelTemporaria"

        If (supCreateRecordset(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuExecuteSQL, glbPlataforma)) <> vbOK Then
            Exit Function
        End If
        sql = "DROP TABLE PPAPlanoContaNivelTemporaria"

        If (supCreateRecordset(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuExecuteSQL, glbPlataforma)) <> vbOK Then
            Exit Function
        End If

        ' Within each vigencia the levels come with the highest idPlanoContaNivel first, and that
        ' order becomes the WHEN order of the CASE below.
        sql = "Select * from PPAPlanoContaNivel order by idPlanoContaVigencia, idPlanoContaNivel desc "

        contNiveisPlano = New SULibrary.clsContainer
        carregaSql_PA(sql, contNiveisPlano, False)
        contNiveisPlano.MoveFirst()
        ' An empty level table means there is nothing to rebuild, so the result is True.
        If contNiveisPlano.EOF Then
            ' nenhum registro encontrado, fim da função
            fugRefazHierarquiaPlanoContas = True
        Else
            'cria query de uma vez so
            sql = "UPDATE PPAPlanoConta set idplanocontanivel = CASE "

            While Not contNiveisPlano.EOF
                ' CASE takes the first WHEN that holds, so an account whose code satisfies
                ' FUNRETORNANIVEL for several levels gets the one listed earliest; accounts
                ' matching no WHEN get NULL, since there is no ELSE.
                sql = sql & " WHEN DBO.FUNRETORNANIVEL(cdNivelContabil, " & contNiveisPlano.FieldByName("nrNivel").AsInteger & ") > 0  and PPAPlanoConta.idPlanoContaVigencia = " & contNiveisPlano.FieldByName("idPlanoContaVigencia").AsInteger & " THEN " & contNiveisPlano.FieldByName("idPlanoContaNivel").AsInteger
                contNiveisPlano.MoveNext()
            End While

            ' All levels are applied in a single UPDATE instead of one statement per level.
            sql = sql & " END "

            If (supCreateRecordset(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuExecuteSQL, glbPlataforma) <> vbOK) Then Exit Function

            ' Restaura as contas pais
            sql = "UPDATE PPAPlanoConta SET cdContaContabilPai = " & _
              "(SELECT TOP 1 Tabela.cdContaContabilPai FROM (" & _
              "SELECT NRP.cdContaContabil AS cdContaContabilPai, NR.cdContaContabil, NR.idPlanoContaVigencia, NRP.cdNivelContabil" & _
              " FROM PPAPlanoConta NR" & _
              " INNER JOIN PPAHierarquiaPlanoContaNivel NV ON (NR.idPlanoContaNivel = NV.idPlanoContaNivel)" & _
              " INNER JOIN PPAPlanoConta NRP ON (NRP.idPlanoContaNivel = NV.idPlanoContaNivelPAI)" & _
              " INNER JOIN PPAPlanoContaNivel PNV ON (PNV.idPlanoContaNivel = NR.idPlanoContaNivel)" & _
              " INNER JOIN PPAPlanoContaNivel PNVP ON (PNVP.idPlanoContaNivel = NRP.idPlanoContaNivel)" & _
              " WHERE SUBSTRING(NR.cdNivelContabil, 1, Len(PNVP.mascaraAteNivel)) = SUBSTRING(NRP.cdNivelContabil, 1, Len(PNVP.mascaraAteNivel))" & _
              "  AND ((PNVP.nrNivel < pnv.nrNivel) OR (NRP.cdContaContabil = NR.cdContaContabil))" & _
              "  AND (NR.cdContaContabil = PPAPlanoConta.cdContaContabil AND NR.idPlanoContaVigencia = PPAPlanoConta.idPlanoContaVigencia)" & _
              ") Tabela" & _
              " WHERE NOT (Tabela.cdContaContabilPai = PPAPlanoConta.cdContaContabil AND Tabela.idPlanoContaVigencia = PPAPlanoConta.idPlanoContaVigencia)" & _
              " ORDER BY Tabela.cdNivelContabil DESC)"

            ' Each account takes as parent the candidate sharing its prefix up to the parent
            ' level's mascaraAteNivel; ordering by the parent's code descending makes the deepest
            ' matching ancestor win, and the account itself is excluded.
            If (supCreateRecordset(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuExecuteSQL, glbPlataforma) <> vbOK) Then Exit Function

            ' Accounts left without a parent get 0 instead of NULL.
            sql = "UPDATE PPAPlanoConta SET cdContaContabilPai = coalesce(cdContaContabilPai,0)"
            If (supCreateRecordset(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuExecuteSQL, glbPlataforma) <> vbOK) Then Exit Function

            ' Carrega tabela auxliar com os níveis para filtro posterior
            sql = "DROP TABLE PPAPlanoContaTemporaria"
            ' Ignored like the earlier drop, because the table may not exist.
            Call supCreateRecordset(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuExecuteSQL, glbPlataforma)

            ' Full copy of the accounts, with the corrected levels and parents, to be reinserted
            ' after the table is emptied.
            sql = "SELECT * INTO PPAPlanoContaTemporaria FROM PPAPlanoConta"

            If supCreateRecordset(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuExecuteSQL, glbPlataforma) <> vbOK Then Exit Function ' Retorna para demais funções que o processo manual por esta tela foi cancelado


            'Deleta a constraint de relacionamento de plano de contas com CONFIGURACAO_NATUREZA_RECEITA
            If fugExisteConstraint("FK_PPAPlanoConta-CONFIGURACAO_NATUREZA_RECEITA", glbDataBasePAODBC) = True Then

                ' Foreign keys from other tables to PPAPlanoConta are dropped first; otherwise the
                ' DELETE of the accounts would be refused while referencing rows exist.
                glbSQL = "ALTER TABLE [CONFIGURACAO_NATUREZA_RECEITA] DROP CONSTRAINT [FK_PPAPlanoConta-CONFIGURACAO_NATUREZA_RECEITA]"

                If Not supExecutaSQL(glbSQL, enuTratarErro.enuMostrarMensagem, glbDataBasePAODBC) Then Exit Function
            End If

            'Deleta a constraint de relacionamento de plano de contas com PPAHierarquiaPlanoContaNivel
            If fugExisteConstraint("FK_PPAPlanoConta-PPAHierarquiaPlanoContaNivel", glbDataBasePAODBC) = True Then

                glbSQL = "ALTER TABLE [PPAHierarquiaPlanoContaNivel] DROP CONSTRAINT [FK_PPAPlanoConta-PPAHierarquiaPlanoContaNivel]"

                If Not supExecutaSQL(glbSQL, enuTratarErro.enuMostrarMensagem, glbDataBasePAODBC) Then Exit Function
            End If


            ' The backup table is emptied here and filled again by
            ' GeraEstruturaBackupTodosRegistros after the accounts are reinserted.
            sql = "DELETE FROM PPAPlanoContaBackup"


            If (supCreateRecordset(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuExecuteSQL, glbPlataforma) <> vbOK) Then
                Exit Function
            End If
            'Deleta a constraint de relacionamento de plano de contas com PLANO_CONTA_RELACIONAMENTO
            If fugExisteConstraint("FK_PPAPlanoConta-PLANO_CONTA_RELACIONAMENTO", glbDataBasePAODBC) = True Then

                glbSQL = "ALTER TABLE [PLANO_CONTA_RELACIONAMENTO] DROP CONSTRAINT [FK_PPAPlanoConta-PLANO_CONTA_RELACIONAMENTO]"

                If Not supExecutaSQL(glbSQL, enuTratarErro.enuMostrarMensagem, glbDataBasePAODBC) Then Exit Function
            End If

            ' All accounts and their hierarchy rows are removed so the copy can be put back in
            ' code order.
            sql = "DELETE FROM PPAPlanoConta"


            If (supCreateRecordset(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuExecuteSQL, glbPlataforma)) <> vbOK Then
                Exit Function
            End If

            sql = "DELETE FROM PPAHierarquiaPlanoConta"

            If (supCreateRecordset(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuExecuteSQL, glbPlataforma)) <> vbOK Then
                Exit Function
            End If

            ' The ORDER BY reinserts parents before their children, because a parent's code is a
            ' prefix of its children's codes.
            sql = "INSERT INTO PPAPlanoConta SELECT * FROM PPAPlanoContaTemporaria ORDER BY cdNivelContabil"


            If (supCreateRecordset(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuExecuteSQL, glbPlataforma)) <> vbOK Then
                Exit Function
            End If

            ' Runs after the reinsert so the backup structure reflects the rebuilt rows.
            criptoBackup = New CriptoGlobal
            criptoBackup.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.enuDigitoCriptografiaBackup)
            criptoBackup.GeraEstruturaBackupTodosRegistros()

            'Recria a constraint de relacionamento de plano de contas com CONFIGURACAO_NATUREZA_RECEITA
            If fugExisteConstraint("FK_PPAPlanoConta-CONFIGURACAO_NATUREZA_RECEITA", glbDataBasePAODBC) = False Then

                ' Constraints are restored only once the referenced accounts exist again, and only
                ' if missing.
                glbSQL = "ALTER TABLE [CONFIGURACAO_NATUREZA_RECEITA] ADD CONSTRAINT [FK_PPAPlanoConta-CONFIGURACAO_NATUREZA_RECEITA]"
                glbSQL = glbSQL & " FOREIGN KEY ([ID_CONTA_CONTABIL]) REFERENCES [dbo].[PPAPlanoConta] ([cdContaContabil]) ON DELETE No Action ON UPDATE No Action"
                If Not supExecutaSQL(glbSQL, enuTratarErro.enuMostrarMensagem, glbDataBasePAODBC) Then Exit Function

            End If

            'Recria a constraint de relacionamento de plano de contas com PPAHierarquiaPlanoContaNivel
            If fugExisteConstraint("FK_PPAPlanoConta-PPAHierarquiaPlanoContaNivel", glbDataBasePAODBC) = False Then

                glbSQL = "ALTER TABLE [PPAHierarquiaPlanoContaNivel] ADD CONSTRAINT [FK_PPAPlanoConta-PPAHierarquiaPlanoContaNivel]"
                glbSQL = glbSQL & " FOREIGN KEY ([cdContaContabil]) REFERENCES [dbo].[PPAPlanoConta] ([cdContaContabil]) ON DELETE No Action ON UPDATE No Action"
                If Not supExecutaSQL(glbSQL, enuTratarErro.enuMostrarMensagem, glbDataBasePAODBC) Then Exit Function

            End If

            'Recria a constraint de relacionamento de plano de contas com PLANO_CONTA_RELACIONAMENTO
            If fugExisteTabela("PLANO_CONTA_RELACIONAMENTO", glbDataBasePAODBC) = True Then

                ' This relationship table is optional, so its key is restored only when the table
                ' exists.
                If fugExisteConstraint("FK_PPAPlanoConta-PLANO_CONTA_RELACIONAMENTO", glbDataBasePAODBC) = False Then

                    sql = " ALTER TABLE [PLANO_CONTA_RELACIONAMENTO] ADD CONSTRAINT [FK_PPAPlanoConta-PLANO_CONTA_RELACIONAMENTO] "
                    sql = sql & " FOREIGN KEY ([ID_PLANO_CONTA_TORRAVO]) REFERENCES [dbo].[PPAPlanoConta] ([cdContaContabil]) ON DELETE No Action ON UPDATE No Action "

                    If Not supExecutaSQL(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePAODBC) Then
                        Exit Function
                    End If
                End If

            End If

            ' A failure to drop the copy returns False even though the data has already been
            ' rebuilt.
            sql = "DROP TABLE PPAPlanoContaTemporaria"

            If supCreateRecordset(sql, enuTratarErro.enuMostrarMensagem, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.enuExecuteSQL, glbPlataforma) <> vbOK Then Exit Function ' Retorna para demais funções que o processo manual por esta tela foi cancelado

            fugRefazHierarquiaPlanoContas = True

        End If

    End Function
    ''' <summary>
    ''' Returns idOrigemConta of the account's occurrence rows within the vigencia, or 0; with no
    ''' date filter or ORDER BY, the first row returned is used when the account has several
    ''' occurrences.
    ''' </summary>
    Public Function fugRetornaIdOrigemConta(parcdContaContabil As Int16, paridPlanoContaVigencia As Int16) As Int16

        Dim strSQl As String
        Dim rsOrigemC As RecordSetFinanceira
        rsOrigemC = New RecordSetFinanceira
        ' idOrigemConta fica na tabela PPAPlanoContaOcorrencia
        strSQl = "SELECT idOrigemConta FROM PPAPlanoContaOcorrencia A"
        fugRetornaIdOrigemConta = 0
        strSQl = strSQl & " INNER JOIN PPAPlanoConta B on A.cdContaContabil = B.cdContaContabil"
        strSQl = strSQl & " WHERE B.cdContaContabil = " & CStr(parcdContaContabil)
        strSQl = strSQl & "        AND B.idPlanoContaVigencia = " & paridPlanoContaVigencia

        ' A failed query leaves the result at 0.
        If rsOrigemC.ExecSQL(strSQl, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoDados) Then

            If Not rsOrigemC.EOF Then
                fugRetornaIdOrigemConta = rsOrigemC![idOrigemConta]
            End If
        End If

    End Function

    ''' <summary>
    ''' True when parCodigoGrupo is the cdGrupoAssunto of one of the ids in parGrupos, a
    ''' comma-separated list such as the one fugRetornaGrupoAssunto returns; only type 3 rows are
    ''' considered.
    ''' </summary>
    Public Function funInGrupoAssunto(parCodigoGrupo As Int16, parGrupos As String) As Boolean

        Dim strSQl As String
        Dim rsGrupo As SULibrary.clsContainer

        ' parGrupos is placed into the IN list as it is, so it must already be a valid
        ' comma-separated list of numbers.
        strSQl = "Select cdGrupoAssunto from PPAGrupoAssunto where idGrupoAssunto in (" & parGrupos & ") and idTipoGrupoAssunto = 3"
        rsGrupo = New SULibrary.clsContainer

        carregaSql_PA(strSQl, rsGrupo, False)

        ' With no rows the function returns the Boolean default, False.
        If Not rsGrupo.EOF Then
            funInGrupoAssunto = rsGrupo.Locate("cdGrupoAssunto", parCodigoGrupo)
            rsGrupo = Nothing
        End If

    End Function
    ''' <summary>
    ''' Returns the id of a vigencia dated after parDataVigencia, or 0, and fills
    ''' parDataProximaVigencia only when one is found.
    ''' </summary>
    Public Function fugExisteVigenciaSuperiorPlanoConta(parDataVigencia As Date, ByRef parDataProximaVigencia As Date) As Integer

        Dim rsPlano As SULibrary.clsContainer
        Dim strSQL As String


        strSQL = "Select idPlanoContaVigencia, dtReferencia from PPAPlanoContaVigencia where dtReferencia > " & funSQLAjustaDataHora(parDataVigencia)

        rsPlano = New SULibrary.clsContainer
        fugExisteVigenciaSuperiorPlanoConta = 0

        ' The descending order makes the first row the latest of the later vigencias; with later
        ' ones in 2022 and 2024 after a 2021 date, the 2024 id and date are returned.
        carregaSql_PA(strSQL & "order by dtReferencia desc", rsPlano, False)

        If Not rsPlano.EOF Then
            fugExisteVigenciaSuperiorPlanoConta = rsPlano.FieldByName("idPlanoContaVigencia").AsInteger
            parDataProximaVigencia = rsPlano.FieldByName("dtReferencia").AsDate
        End If
        rsPlano = Nothing


    End Function

    ' Retorna as contas contábeis filhas da conta pai, separadas por vírgula
    Public Function fugRetornaContaContabilFilha(parContaPai As Integer, Optional parIgnoraContaPai As Boolean = False) As String

        Dim rsPlano As SULibrary.clsContainer
        Dim strSQL As String
        Dim strContas As String

        rsPlano = New SULibrary.clsContainer
        ' The children come from PPAHierarquiaPlanoConta, not from
        ' PPAPlanoConta.cdContaContabilPai.
        strSQL = "SELECT cdContaContabil " &
                 "  FROM PPAHierarquiaPlanoConta " &
                 " WHERE cdContaContabilPai = " & parContaPai
        strContas = ""
        ' "-1" rather than "" keeps an IN list built from the result valid when there are no
        ' children or the query fails.
        fugRetornaContaContabilFilha = "-1"

        ' Drops the row where the account is listed as its own parent.
        If parIgnoraContaPai Then
            strSQL = strSQL & " AND cdContaContabil <> " & parContaPai
        End If

        If rsPlano.LoadFromSQL(strSQL, glbDataBasePAODBC, enuTratarErro.enuSemTratamento, False) Then
            strContas = rsPlano.FieldByName("cdContaContabil").Join(",")

            ' An empty join keeps "-1" as the result.
            If strContas <> "" Then
                fugRetornaContaContabilFilha = strContas
            End If
        End If

        rsPlano = Nothing

    End Function

    ' Indica se a conta pai possui contas contábeis filhas
    Public Function fugExisteContaContabilFilha(parContaPai As Integer) As Boolean

        Dim rsPlano As SULibrary.clsContainer
        Dim strSQL As String

        rsPlano = New SULibrary.clsContainer
        ' When there are no children the list is "-1", which matches no account, so the result is
        ' False.
        strSQL = "SELECT TOP 1 1 " &
                 "  FROM DATAVIEW_CONTA_CONTABIL " &
                 " WHERE cdContaContabil IN (" & fugRetornaContaContabilFilha(parContaPai, True) & ")"

        ' The check runs on the movement database view; a failed query leaves the result False.
        If rsPlano.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, enuTratarErro.enuSemTratamento, False) Then
            fugExisteContaContabilFilha = Not rsPlano.EOF
        End If

        rsPlano = Nothing

    End Function
#End Region

#Region "PlanoContas - IN 103 Migração"

    ''' <summary>
    ''' For exercises from 2016 on, creates a deactivated copy dated 1 January of glbExercicio of
    ''' every account whose current occurrence is from an earlier year. Returns False at the first
    ''' failure, with parMensagemErro set by the replication.
    ''' </summary>
    Public Function fugDesativaContasSemVigenciaExercicio(ByRef parMensagemErro As String) As Boolean

        Dim objRS As VBLibrary.DAORecordset

        ' Earlier exercises need no migration, so they succeed without doing anything.
        If glbExercicio < 2016 Then Return True

        ' The view's dtAlteracao is taken as the account's current occurrence date, and accounts
        ' already changed this year are left out.
        If Not supConsultaSQL("SELECT cdContaContabil, dtAlteracao FROM DATAVIEW_CONTA_CONTABIL WHERE YEAR(dtAlteracao) < " & glbExercicio, enuTratarErro.enuSemTratamento, glbDatabaseMvtoODBC, objRS) Then Return False

        If Not objRS.EOF Then
            ' Both numbering sequences are recalculated once, before any replication, and only
            ' when there is something to replicate.
            If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.numeroSolicitacao, glbDataBasePAODBC, 0, -1) Then Return False
            If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.numeroSolicitacaoPendencia, glbDataBasePAODBC, 0, -1) Then Return False

            While Not objRS.EOF

                ' The new occurrence is both deactivated and unlinked from its UG, and is dated 1
                ' January of the exercise.
                If Not fugReplicaContaContabil(objRS.Fields("cdContaContabil").Value, objRS.Fields("dtAlteracao").Value, CDate("01/01/" & glbExercicio), True, True, parMensagemErro) Then Return False

                ' sugProcessaEventos runs every tenth row, when AbsolutePosition is a multiple of
                ' 10.
                If objRS.AbsolutePosition Mod 10 = 0 Then sugProcessaEventos()

                objRS.MoveNext()

            End While

        End If

        ' The early False returns above leave objRS open; only this path closes it.
        objRS.Close()

        Return True

    End Function
    ''' <summary>
    ''' Copies the occurrence of parcdContaContabil dated pardtAlteracao to a new occurrence dated
    ''' parNovaData, optionally deactivated and with cdUGVinculada cleared, and copies its fontes as
    ''' well. Returns True without writing when the source is not found or already replicated, and
    ''' False when an exception is caught.
    ''' </summary>
    Public Function fugReplicaContaContabil(parcdContaContabil As Integer, pardtAlteracao As Date, parNovaData As Date, parDesativaConta As Boolean, parAlteraUGVinculada As Boolean, ByRef parMensagemErro As String) As Boolean

        Dim strSQL As String
        Dim rsPlano As SULibrary.clsContainer
        Dim objPlano As clsObjBancoDados
        Dim clsPlano As clsPlanoConta
        Dim objFonteBO As PlanoContaFonteRecursoServico

        rsPlano = New SULibrary.clsContainer
        objPlano = New clsObjBancoDados
        clsPlano = New clsPlanoConta

        Try
            strSQL = ""
            strSQL = strSQL & "SELECT PCO.* "
            strSQL = strSQL & "       ,PC.* "
            strSQL = strSQL & "  FROM PPAPlanoContaOcorrencia PCO, PPAPlanoConta PC "
            strSQL = strSQL & " WHERE PC.cdContaContabil = PCO.cdContaContabil "
            ' The source occurrence must match pardtAlteracao exactly.
            strSQL = strSQL & "   AND PCO.dtAlteracao = " & funSQLAjustaData(pardtAlteracao)
            strSQL = strSQL & "   AND PCO.cdContaContabil = " & parcdContaContabil

            '' #6291 - Inclusão
            strSQL = strSQL & "   AND NOT EXISTS (SELECT 1 FROM PPAPlanoContaOcorrencia PCO2"
            strSQL = strSQL & "                    WHERE PCO2.cdContaContabil = PCO.cdContaContabil"
            strSQL = strSQL & "                      AND PCO2.dtAlteracao = " & funSQLAjustaData(parNovaData)
            strSQL = strSQL & "                   )"

            ' A failed load counts as nothing to replicate and returns True.
            If Not rsPlano.LoadFromSQL(strSQL, glbDataBasePAODBC, enuTratarErro.enuSemTratamento, False) Then Return True

            If Not rsPlano.EOF Then
                ' Account and occurrence are both loaded from the same joined row, since the query
                ' selects both PCO.* and PC.*.
                objPlano.Inicializar(clsPlano, enuBancoFinanceira.enuBancoDados)

                objPlano.Dados.LoadRecordFromContainer(rsPlano)
                ' Allows the null written to ID_PRODUTO_FINANCEIRO further down.
                objPlano.PermiteCamposNulos = True
                clsPlano.OcorrenciaObjBD.Dados.LoadRecordFromContainer(rsPlano)
                ' Inherited fields are refreshed from the parent before the copy is changed; a
                ' failure is passed to sugRepassaMensagemExcecao.
                If Not fugAtualizaCamposContaContabilHerdadosPai(clsPlano.OcorrenciaObjBD.Dados) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar os campos herdados.")
                End If

                If parDesativaConta Then
                    clsPlano.OcorrenciaObjBD.Dados.LoadRecordFromContainer(rsPlano)
                    ' 1 marks the occurrence as deactivated, as the inline note says.
                    clsPlano.OcorrenciaObjBD.Dados.FieldByName("idSituacao").AsInteger = 1 ' Desativada
                End If

                ' The id is set to 0 instead of carrying the source occurrence's id into the copy.
                clsPlano.OcorrenciaObjBD.Dados.FieldByName("idPlanoContaOcorrencia").AsInteger = 0
                clsPlano.OcorrenciaObjBD.Dados.FieldByName("idOrigemConta").AsInteger = 3 ' Replicada
                clsPlano.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate = parNovaData

                ' cdUGVinculada becomes 0 when the caller asks for it, as
                ' fugDesativaContasSemVigenciaExercicio does.
                If parAlteraUGVinculada Then
                    clsPlano.OcorrenciaObjBD.Dados.FieldByName("cdUGVinculada").AsInteger = 0
                End If

                ' A zero product id is stored as NULL instead of 0.
                If clsPlano.OcorrenciaObjBD.Dados.FieldByName("ID_PRODUTO_FINANCEIRO").AsInteger = 0 Then
                    clsPlano.OcorrenciaObjBD.Dados.FieldByName("ID_PRODUTO_FINANCEIRO").Value = DBNull.Value
                End If

                parMensagemErro = ""

                ' The message is cleared before the write so that only a message from this write
                ' is passed on.
                If Not objPlano.Grava(False, parMensagemErro) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao(parMensagemErro)
                End If

                objFonteBO = New PlanoContaFonteRecursoServico

                ' Fontes are copied from the source date to the new date after the occurrence is
                ' written.
                If Not objFonteBO.CopiarFontes(parcdContaContabil, pardtAlteracao, parNovaData) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível copiar as fontes.")
                End If

                ' Deleting and re-inserting empty records resets both buffers.
                objPlano.Dados.Delete()
                clsPlano.OcorrenciaObjBD.Dados.Delete()

                objPlano.Dados.Insert()
                clsPlano.OcorrenciaObjBD.Dados.Insert()

                ' Only the first row is handled; the query returns at most the one occurrence on
                ' that date.
                rsPlano.MoveNext()
            End If

            Return True
        Catch ex As Exception
            ' Any exception is passed to sugTrataMensagensSistema and reported as False.
            sugTrataMensagensSistema(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Clears fonte de recurso and aplicação from accounts that still carry them, by calling
    ''' funAtualiza_FR_CA on every selected row inside a transaction. Returns True when there was
    ''' nothing to do or the update succeeded, and False otherwise.
    ''' </summary>
    Public Function fugRetiraFonteRecursoPlanoContas(parcdContaContabil As Integer, ByRef parMensagemErro As String, Optional parRestringeGrupoPlano As Boolean = True, Optional parClausulaWhereAdicional As String = "") As Boolean

        Dim strSQL As String
        Dim objRS As RecordSetFinanceira
        Dim clsPlano As clsPlanoConta
        Dim inTransacao As Boolean

        ' Up to 2015 nothing is cleared.
        If glbExercicio <= 2015 Then Return True


        strSQL = ""
        objRS = New RecordSetFinanceira
        clsPlano = New clsPlanoConta
        ' Records whether the caller already has a transaction, so this function begins, commits
        ' or rolls back only one it opened itself.
        inTransacao = glbInTransacao

        On Error GoTo Mensagem_Erro

        strSQL = "SELECT cdContaContabil, dtAlteracao"
        strSQL = strSQL & "  FROM DATAVIEW_CONTA_CONTABIL Conta"
        ' An account qualifies when either cdFonteRecurso or cdAplicacao is above zero; a positive
        ' parcdContaContabil narrows it to that account.
        strSQL = strSQL & " WHERE (Conta.cdFonteRecurso > 0 OR Conta.cdAplicacao > 0)"
        If parcdContaContabil > 0 Then strSQL = strSQL & "  AND Conta.cdContaContabil = " & parcdContaContabil

        ' By default, accounts in the group GACPContasBaixadasExercAnterior are left unchanged.
        If parRestringeGrupoPlano Then
            strSQL = strSQL & "  AND NOT EXISTS (SELECT 1"
            strSQL = strSQL & "                    FROM DATAVIEW_GRUPO_ASSUNTO A"
            strSQL = strSQL & "                   WHERE A.cdGrupoAssunto = " & enuCodigoGruposAssuntoPlano.GACPContasBaixadasExercAnterior
            strSQL = strSQL & "                     AND A.cdContaContabil = Conta.cdContaContabil)"
        End If

        ' SP municipalities in 2021 also keep the values of accounts in the
        ' GACPClassificaoFlorestal group.
        If glbUFPrefeitura = "SP" AndAlso glbExercicio = 2021 Then
            strSQL = strSQL & "  AND NOT EXISTS (SELECT 1"
            strSQL = strSQL & "                    FROM DATAVIEW_GRUPO_ASSUNTO A"
            strSQL = strSQL & "                   WHERE A.cdGrupoAssunto = " & enuCodigoGruposAssuntoPlano.GACPClassificaoFlorestal
            strSQL = strSQL & "                     AND A.cdContaContabil = Conta.cdContaContabil)"
        End If
        ' The extra clause is appended after AND without parentheses and must be a valid condition
        ' over the Conta alias.
        If Trim(parClausulaWhereAdicional) <> "" Then
            strSQL = strSQL & " AND " & parClausulaWhereAdicional
        End If

        ' The query runs against the movement database.
        If objRS.ExecSQL(strSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoMovimento, 0) Then
            If Not objRS.EOF Then

                If Not inTransacao Then sugBeginTrans()

                ' All selected rows are handed over in one call, with the zero date and 0 for both
                ' codes.
                If Not clsPlano.funAtualiza_FR_CA(objRS, #12/30/1899#, 0, 0, parMensagemErro) Then GoTo Mensagem_Erro


                If Not inTransacao Then sugCommitTrans()

            End If

            ' An empty result also returns True, with no transaction opened.
            Return True

        End If

' Reached by a runtime error, a failed update, or a failed query; the function then returns False,
' its default value.
Mensagem_Erro:

        If Not inTransacao Then sugRollback()

    End Function

    ''' <summary>
    ''' Indica se a conta contábil é necessária para grupos de assunto de transferência financeira
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fugEhGrupoAssuntoTransferenciaFinanceira(parcdContaContabil As Integer) As Boolean

        Dim strSQL As String
        Dim rsPlano As VBLibrary.DAORecordset

        strSQL = ""
        ' TOP 1 1 only tests for existence; any row means the account is in one of the four groups
        ' listed.
        strSQL = strSQL & " SELECT TOP 1 1"
        strSQL = strSQL & " FROM DATAVIEW_GRUPO_ASSUNTO"
        strSQL = strSQL & " WHERE cdGrupoAssunto IN" _
                        & " (" & CInt(enuCodigoGruposAssunto.TRANSFERENCIASORIGEM).ToString _
                        & "," & CInt(enuCodigoGruposAssunto.TRANSFERENCIASDESTINO).ToString _
                        & "," & CInt(enuCodigoGruposAssuntoOrgaoAutonomo.TestesRedeEstadual).ToString _
                        & "," & CInt(enuCodigoGruposAssuntoOrgaoAutonomo.TestesRedeMunicipal).ToString _
                        & ")"
        strSQL = strSQL & "   AND cdContaContabil = " & parcdContaContabil

        ' Errors are shown to the user, and a failed query leaves the result False.
        If supConsultaSQL(strSQL, enuTratarErro.enuMostrarMensagem, glbDatabaseMvtoODBC, rsPlano) Then

            fugEhGrupoAssuntoTransferenciaFinanceira = Not rsPlano.EOF

            rsPlano.Close()

        End If

    End Function

#End Region

    ''' <summary>
    ''' Preenche um ItemComboBox com os indicadores TCE de acordo com a UF
    ''' </summary>
    ''' <param name="parUF"></param>
    ''' <param name="parCombobox"></param>
    ''' <remarks></remarks>
    Public Sub SubPreencherComboboxTipoContaTCE(parUF As String, parCombobox As VB6ComboBox)

        ' The service supplies the description text for each combo entry.
        Dim itctce As ITipoContaTCEServico = New TipoContaTCEServico()

        ' The combo is not cleared first, so entries are appended to whatever it already holds.
        Select Case parUF

            ' ES lists four types: remains to pay and the health, education and non-linked
            ' availability types.
            Case "ES"

                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.RestoAPagar), enumTipoContaTCE.RestoAPagar)
                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.DisponivelSaude), enumTipoContaTCE.DisponivelSaude)
                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.DisponivelEducacao), enumTipoContaTCE.DisponivelEducacao)
                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.DisponivelNaoVinculada), enumTipoContaTCE.DisponivelNaoVinculada)
            ' SP adds DisponivelFundeb to the four types of ES.
            Case "SP"

                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.RestoAPagar), enumTipoContaTCE.RestoAPagar)
                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.DisponivelSaude), enumTipoContaTCE.DisponivelSaude)
                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.DisponivelEducacao), enumTipoContaTCE.DisponivelEducacao)
                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.DisponivelNaoVinculada), enumTipoContaTCE.DisponivelNaoVinculada)
                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.DisponivelFundeb), enumTipoContaTCE.DisponivelFundeb)

            ' PR puts SemVinculacao first, followed by the five types of SP.
            Case "PR"

                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.SemVinculacao), enumTipoContaTCE.SemVinculacao)
                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.RestoAPagar), enumTipoContaTCE.RestoAPagar)
                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.DisponivelSaude), enumTipoContaTCE.DisponivelSaude)
                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.DisponivelEducacao), enumTipoContaTCE.DisponivelEducacao)
                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.DisponivelNaoVinculada), enumTipoContaTCE.DisponivelNaoVinculada)
                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.DisponivelFundeb), enumTipoContaTCE.DisponivelFundeb)

            ' Any other UF gets remains to pay, health and education, with SemVinculoDespesas in
            ' place of DisponivelNaoVinculada.
            Case Else

                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.RestoAPagar), enumTipoContaTCE.RestoAPagar)
                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.DisponivelSaude), enumTipoContaTCE.DisponivelSaude)
                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.DisponivelEducacao), enumTipoContaTCE.DisponivelEducacao)
                sugInsereRegistroCombo(parCombobox, itctce.ObterDescricao(enumTipoContaTCE.SemVinculoDespesas), enumTipoContaTCE.SemVinculoDespesas)

        End Select

    End Sub

    Public Function fugRetornaContaContabilAnaliticaNivel(parCdNivelContabil As String) As Integer

        ' Returns the code of an analytic account ('A') whose code starts with the given prefix,
        ' or "" when there is none; TOP 1 without ORDER BY means any matching account may be the
        ' one returned.
        Return supValorSQL(" SELECT TOP 1 cdContaContabil" & _
                                          "  FROM DATAVIEW_Conta_Contabil" & _
                                          " WHERE cdNivelContabil LIKE '" & Replace(parCdNivelContabil, "'", "''") & "%'" & _
                                          "   AND idTipoConta = 'A'" _
                                          , enuTratarErro.enuMostrarMensagem _
                                          , glbDatabaseMvtoODBC _
                                          , GARMETIX.Financeira.FM.Dominio.enuCampos.cdContaContabil _
                                          , "" _
                                          )

    End Function

    ''' <summary>
    ''' Completa o nível contábil com zeros até o tamanho da máscara e aplica a máscara
    ''' </summary>
    ''' <param name="parNivelContabil"></param>
    ''' <param name="parMascaraAtual"></param>
    ''' <returns></returns>
    Private Function FunRetornaMascaraCorrigida(parNivelContabil As String, parMascaraAtual As String) As String

        Dim tamanho As Integer

        ' The number of zeros appended is the difference between the masked lengths of the mask
        ' and the given code; the unmasked code with those zeros is then formatted with the mask.
        Return modSULIB.supEditaMascara(modSULIB.supTiraMascara(parNivelContabil, tamanho) _
                                                    & String6(parMascaraAtual.Length - parNivelContabil.Length, "0"), parMascaraAtual)

    End Function

    ''' <summary>
    ''' Verifica se a conta contábil existe
    ''' </summary>
    ''' <param name="parNivelContabil"></param>
    ''' <returns></returns>
    Private Function FunContaContabilExiste(parNivelContabil As String, paridPlanoContaVigencia As Integer) As Boolean

        ' True only when the exact masked code exists in the given vigencia; the code is quoted by
        ' funSQLAjustaString_SQLSemConversao.
        Return supExisteSQL("SELECT TOP 1 1 " &
                            "   FROM PPAPlanoConta" &
                            String.Format(" WHERE cdNivelContabil = {0}", funSQLAjustaString_SQLSemConversao(parNivelContabil)) &
                            String.Format("   AND idPlanoContaVigencia = {0}", paridPlanoContaVigencia), enuTratarErro.enuMostrarMensagem, glbDataBasePAODBC)

    End Function

    ''' <summary>
    ''' Monta um nivel contábil com base em um nível existente mantendo as mesmas regras de montagem da tela de plano de contas
    ''' 
    ''' Exemplo:
    ''' O nível "5.1.10.01.01" pode ser desdobrado em:
    ''' 
    ''' "5.1.10.01.01.01.00.000000000"
    ''' "5.1.10.01.01.02.00.000000000"
    ''' "5.1.10.01.01.03.00.000000000"
    ''' 
    ''' O método sempre retorna o próximo nível disponível de acordo com a máscara contábil
    ''' </summary>
    Public Function FugObterNovoNivelContabilAnaliticoAPartirNivelSelecionado(parGrupoAssuntoPermitido As enuCodigoGruposAssuntoPlano,
                                                                    ByRef parNivelAnalitico As String, parTipoProdutoFinanceiro As TipoProdutoFinanceiro) As Boolean

        ' Filled by the screen, or set directly when only one synthetic account qualifies.
        Dim codigoContaSintetica As Integer

        ' False when no synthetic account qualifies or the user selects none; the messages are
        ' shown inside the called function.
        If Not FunChamarTelaConsultaPlanoContas(parGrupoAssuntoPermitido, codigoContaSintetica) Then Return False

        ' parNivelAnalitico receives the first free code one level below the chosen synthetic
        ' account.
        If Not FunMontarNivelContabilAnaliticoAPartirNivelSintetico(codigoContaSintetica, parNivelAnalitico, parTipoProdutoFinanceiro, parGrupoAssuntoPermitido) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Verifica se existe conta contábil
    ''' </summary>
    ''' <param name="parWhere"></param>
    ''' <returns></returns>
    Private Function FunExisteConta(parWhere As String, ByRef parCodigoContaSintetica As Integer) As Boolean

        Dim rsDados As VBLibrary.DAORecordset = Nothing

        Try
            ' The filter is written for the plan tables; "PPAPlano." prefixes are renamed to the
            ' PPAOCOR alias used here on the movement view.
            If Not supConsultaSQL("SELECT cdContaContabil" &
                                  "   FROM DATAVIEW_CONTA_CONTABIL PPAOCOR" &
                                  String.Format(" WHERE {0}", parWhere.Replace("PPAPlano.", "PPAOCOR.")) _
                                                        , enuTratarErro.enuSemTratamento, glbDatabaseMvtoODBC, rsDados) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível executar a consulta SQL.")
            End If

            ' Any row means a qualifying account exists, so the function returns True.
            If Not rsDados.EOF Then
                ' The code is set only when exactly one account qualifies; with several it stays
                ' as the caller left it (0), which tells FunChamarTelaConsultaPlanoContas to open
                ' the screen.
                If rsDados.RecordCount = 1 Then
                    parCodigoContaSintetica = rsDados![cdContaContabil].Value
                End If

                Return True
            End If

            Return False

        Finally
            ' The recordset is closed on every exit path, including exceptions.
            If rsDados IsNot Nothing Then rsDados.Close()
        End Try

    End Function


    ''' <summary>
    ''' Builds the filter for selectable synthetic accounts: idTipoConta 'S', membership in the
    ''' given group, and no child of origin TCE/TCM. The tables are named with the movement database
    ''' of glbExercicio, so the filter works from queries run on either database.
    ''' </summary>
    Private Function FunMontarClausulaWherePlanoContas(parGrupoAssuntoPermitido As enuCodigoGruposAssuntoPlano) As String

        Dim sql As New VBLibrary.AutoStringBuilder

        sql = sql _
            & "(PPAOCOR.idTipoConta = 'S'" _
            & " AND ("

        ' The group-membership test is added only when the value is a defined member of
        ' enuCodigoGruposAssuntoPlano.
        If [Enum].IsDefined(GetType(enuCodigoGruposAssuntoPlano), parGrupoAssuntoPermitido) Then
            sql = sql _
                & "EXISTS (" _
                & String.Format("       SELECT 1 FROM {0}.dbo.DATAVIEW_GRUPO_ASSUNTO Grupo", FugObterNomeBancoDados(glbExercicio, enuBancoFinanceira.enuBancoMovimento)) _
                & String.Format("        WHERE Grupo.cdGrupoAssunto  = {0}", parGrupoAssuntoPermitido.GetHashCode) _
                & "           AND Grupo.cdContaContabil = PPAOCOR.cdContaContabil" _
                & "       )"
        End If

        ' A synthetic account that already has a child with origin enuOCPTCETCM is excluded.
        sql = sql _
            & "     )" _
            & " AND NOT EXISTS (SELECT 1" _
            & String.Format("                  FROM {0}.dbo.DATAVIEW_CONTA_CONTABIL ContaOrigemTCE ", FugObterNomeBancoDados(glbExercicio, enuBancoFinanceira.enuBancoMovimento)) _
            & "                  WHERE ContaOrigemTCE.cdContaContabilPai = PPAOCOR.cdContaContabil" _
            & String.Format("                   AND ContaOrigemTCE.idOrigemConta = {0})", enuOrigemContaPlano.enuOCPTCETCM.GetHashCode) _
            & "      )"

        Return sql

    End Function

    Private Function FunMontarTextoMensagemPlanoContasNaoExiste(parGrupoAssuntoPermitido As enuCodigoGruposAssuntoPlano) As String

        ' The group name comes from the enum description, so the message names the group the user
        ' must configure.
        Return String.Format("Não existe conta sintética que pertença ao grupo '{0}' ",
                             FuncoesGerais.FugObterDescricaoEnumerador(parGrupoAssuntoPermitido)) _
     & "e/ou a conta contábil a ser gravada está em nível TCE/TCM." & vbNewLine & vbNewLine _
                & "Verifique o cadastro do Plano de Contas e realize os ajustes necessários."

    End Function


    Private Function FunChamarTelaConsultaPlanoContas(parGrupoAssuntoPermitido As enuCodigoGruposAssuntoPlano, ByRef parCodigoContaSintetica As Integer) As Boolean

        ' The screen lists the plan in force on the last day of December, with synthetic levels
        ' selectable, reduced codes shown and every level expanded.
        Dim objObjetoConsultado = New clsConsulta With {.Tipo = enuTipoConsulta.PlanoContas,
                                                        .DataVigencia = FuncoesCalendario.FugObterUltimoDiaMes(MesesConstants.Dezembro),
                                                        .SelecaoMultipla = False,
                                                        .PermiteSelecionarNivelSuperior = True,
                                                        .MostraCodigoReduzido = True,
                                                        .ExpandirTodosNiveis = True,
                                                        .Caption = "Conta Sintética"}
        Dim sql As VBLibrary.AutoStringBuilder


        sql = FunMontarClausulaWherePlanoContas(parGrupoAssuntoPermitido)

        ' Starts at 0 so that FunExisteConta reports a single match through a non-zero value.
        parCodigoContaSintetica = 0

        ' With no qualifying account at all, the user is warned and the screen is not opened.
        If Not FunExisteConta(sql, parCodigoContaSintetica) Then
            supSMsgBox(FunMontarTextoMensagemPlanoContasNaoExiste(parGrupoAssuntoPermitido), vbExclamation)
            Return False
        End If

        ' The screen opens only when several accounts qualify, with the same filter, so the user
        ' can choose only among them.
        If parCodigoContaSintetica = 0 Then

            objObjetoConsultado.Where = sql

            ' A cancelled or empty selection shows a warning and returns False.
            If Not objObjetoConsultado.Consultar() Then
                supSMsgBox("Não foi selecionado o nível contábil desejado para a criação da Conta Contábil.", vbExclamation)
                Return False
            End If

            parCodigoContaSintetica = objObjetoConsultado.Registros.FieldByName(GARMETIX.Financeira.FM.Dominio.enuCampos.cdContaContabil).AsInteger

        End If

        ' True only when a real account code was obtained.
        Return parCodigoContaSintetica > 0

    End Function

    ''' <summary>
    ''' Finds the first unused code one level below the given synthetic account by numbering the
    ''' next level's segment from 1 upwards. The result keeps the masked form that
    ''' FunContaContabilExiste matches against.
    ''' </summary>
    Private Function FunMontarNivelContabilAnaliticoAPartirNivelSintetico(parcdContaContabilSintetica As Integer,
                                                                        ByRef parNivelMontado As String,
                                                                        parTipoProdutoFinanceiro As TipoProdutoFinanceiro,
                                                                        parGrupoAssuntoPermitido As enuCodigoGruposAssuntoPlano) As Boolean

        Dim rsDados As VBLibrary.DAORecordset = Nothing
        Dim sql As New VBLibrary.AutoStringBuilder
        Dim proximaSequencia As Integer

        Try

            ' The self-join on nrNivel + 1 in the same vigencia brings the masks of the level
            ' below the synthetic account.
            If Not supConsultaSQL("SELECT Conta.cdNivelContabil" _
                                & "    , Conta.idPlanoContaVigencia" _
                                & "    , ProximoNivel.mascaraNivel" _
                                & "    , ProximoNivel.mascaraAteNivel" _
                                & "   FROM PPAPlanoConta Conta" _
                                & "   INNER JOIN PPAPlanoContaNivel Nivel ON (Conta.idPlanoContaNivel = Nivel.idPlanoContaNivel)" _
                                & "   INNER JOIN PPAPlanoContaNivel ProximoNivel ON (ProximoNivel.idPlanoContaVigencia = Nivel.idPlanoContaVigencia AND ProximoNivel.nrNivel = Nivel.nrNivel + 1)" _
                                    & String.Format(" WHERE Conta.cdContaContabil = {0}", parcdContaContabilSintetica) _
                                  , enuTratarErro.enuMostrarMensagem _
                                  , glbDataBasePAODBC _
                                  , rsDados) Then
                Return False
            End If

            ' No row means the account is already on the deepest level, so no child level exists.
            If rsDados.EOF Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Conta Contábil informada pertence ao último nível e não pode ser utilizada.")
            End If

            ' The search starts from the synthetic code itself, which exists, so the loop runs at
            ' least once.
            sql = sql & rsDados![cdNivelContabil].Value.ToString

            ' The loop ends at the first candidate not found in the account's vigencia.
            While FunContaContabilExiste(sql, rsDados!idPlanoContaVigencia.Value)

                ' Sequence numbers start at 1, since the counter begins at 0.
                proximaSequencia = proximaSequencia + 1

                ' Keeps the code up to and including the dot before the next level, e.g.
                ' "5.1.10.01.01." when mascaraAteNivel is 15 characters long and mascaraNivel is
                ' "99".
                sql = Mid(rsDados![cdNivelContabil].Value, 1,
                          rsDados![mascaraAteNivel].Value.ToString.Length - rsDados![mascaraNivel].Value.ToString.Length)

                ' The segment mask with 9s turned into 0s is the number format, so "99" formats 1
                ' as "01", which gives "5.1.10.01.01.01".
                sql = sql & Format(proximaSequencia, rsDados![mascaraNivel].Value.ToString.Replace("9", "0"))

                ' The next-level mask read as a number is the ceiling, so "99" allows sequences up
                ' to 99 and 100 is refused.
                If rsDados!mascaraNivel.Value - proximaSequencia < 0 Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao($"Não foi possível criar um nível desdobrado ao nível {parcdContaContabilSintetica} pois o número de contas excedeu o limite máximo de {rsDados![mascaraNivel].Value}.")
                End If
                ' A candidate longer than the full plan mask cannot be stored; otherwise it is
                ' padded with zeros and re-masked before the existence test.
                If sql.ToString.Length > glbMascaraContabil.Length Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível migrar o nível " & rsDados![cdNivelContabil].Value & " para o nível " & sql.ToString() & " pois o mesmo é maior do que a máscara do plano de contas.")
                Else
                    sql = FunRetornaMascaraCorrigida(sql, glbMascaraContabil)
                End If
            End While

            ' parNivelMontado receives the free code that was found.
            parNivelMontado = sql

            Return True

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        Finally
            If rsDados IsNot Nothing Then rsDados.Close()
        End Try

    End Function

End Module
