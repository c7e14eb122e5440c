' Deletes and rebuilds the copies of a PPA or LDO version that are marked idTipoRegistro = 5, all
' within version glfNrAlteracao. funExcluiRegistros removes the type-5 rows from the estimate,
' principal, item and value tables, with two helpers clearing the physical-goal data in between.
' funDuplicaMetaAcoes re-inserts each principal row as a type-5 row, reads its new identity, and
' clones the row's DEFINICAO_METASFISICAS_VALOR and _ESTAGIO children onto that identity through
' the service classes. funDuplicaEstimativaReceita copies revenue estimates with one
' INSERT...SELECT. All of them share the globals glfNrAlteracao, glbModuloLDO and
' glbDataBasePAODBC, and stop with False at the first failed statement.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao


'''<summary>
'''Formulário de Acompanhamento de Alterações Legais
'''</summary>
Partial Public Class frmAcompAlteracoesLegais
    Inherits SUControls.SUForm

#Region "Funções Privadas "
    ''' <summary>
    ''' Returns True only after every delete succeeds. On the first failure it returns False, and
    ''' statements already run are not undone here. The deletes run in a fixed order: estimate, then
    ''' the two goal helpers, then principal, item and value.
    ''' </summary>
    Private Function funExcluiRegistros(ByVal parModulo As String) As Boolean

        'DECLARAÇÃO DE VARIÁVEIS
        '---------------------------------------------------------------------------------------
        Dim strTabEstimativa As String = ""
        Dim strTabPrincipal As String = ""
        Dim strTabItem As String = ""
        Dim strTabValor As String = ""
        Dim strCampoChave As String = ""
        ' Short holds both the PPA code and the LDO reference year. A value above 32767 would
        ' overflow on assignment.
        Dim intChave As Short
        Dim strSQL As String = ""
        '---------------------------------------------------------------------------------------

        If parModulo = "PPA" Then
            ' Only "PPA" and "LDO" set table names and a key. PPA rows are keyed by
            ' cdChavePrimaria and LDO rows by dtAnoReferencia.
            strTabEstimativa = "PPAEstimativaReceita"
            strTabPrincipal = "PPADefinicaoProjAtividade"
            strTabItem = "PPADefinicaoProjAtividadeItens"
            strTabValor = "PPAValor"
            strCampoChave = "cdChavePrimaria"
            intChave = glbDadosPPA.cdPPA
        ElseIf parModulo = "LDO" Then
            strTabEstimativa = "LDOEstimativaReceita"
            strTabPrincipal = "LDODefinicaoProjAtividade"
            strTabItem = "LDODefinicaoProjAtividadeItens"
            strTabValor = "LDOValor"
            strCampoChave = "dtAnoReferencia"
            ' Inside the LDO module the reference year comes from glbDadosLDO. Otherwise it is
            ' read from the current record of snpDadosAlteracoes, so that recordset must be
            ' positioned on a row before this runs.
            If glbModuloLDO Then
                intChave = glbDadosLDO.DtAnoReferencia
            Else
                intChave = snpDadosAlteracoes("DtAnoReferencia").Value
            End If
        End If

        ' Each DELETE is limited to the current alteration number, glfNrAlteracao, and to rows
        ' with idTipoRegistro 5.
        strSQL = "DELETE " & strTabEstimativa & " "
        strSQL = strSQL & "  WHERE " & strTabEstimativa & ".nrVersao = " & glfNrAlteracao

        ' The key filter is added only for PPA, inside the LDO module, or for alteration 1.
        ' Example: parModulo "LDO", glbModuloLDO False, glfNrAlteracao 3 gives no key clause, so
        ' type-5 rows of version 3 are deleted for every reference year. The same condition is
        ' repeated for each table and in both copy methods.
        If parModulo = "PPA" Or glbModuloLDO Or glfNrAlteracao = 1 Then
            strSQL = strSQL & "    AND " & strTabEstimativa & "." & strCampoChave & " = " & intChave
        End If
        strSQL = strSQL & "    AND idTipoRegistro = " & Val(CLng(5))

        If Not supExecutaSQL(strSQL, 0, glbDataBasePAODBC) Then
            funExcluiRegistros = False
            Exit Function
        End If

        ' Both helpers get the principal table, key field and key. They run before the principal
        ' table's own delete, so the principal rows still exist while they work.
        If Not funExcluiDefinicaoMetaValor(strTabPrincipal, strCampoChave, intChave, parModulo) Then
            funExcluiRegistros = False
            Exit Function
        End If

        If Not funExcluiDefinicaoMetaEstagio(strTabPrincipal, strCampoChave, intChave, parModulo) Then
            funExcluiRegistros = False
            Exit Function
        End If

        strSQL = "DELETE " & strTabPrincipal & " "
        strSQL = strSQL & "  WHERE " & strTabPrincipal & ".nrVersao = " & glfNrAlteracao
        If parModulo = "PPA" Or glbModuloLDO Or glfNrAlteracao = 1 Then
            strSQL = strSQL & "    AND " & strTabPrincipal & "." & strCampoChave & " = " & intChave
        End If
        strSQL = strSQL & "    AND idTipoRegistro = " & Val(CLng(5))

        If Not supExecutaSQL(strSQL, 0, glbDataBasePAODBC) Then
            funExcluiRegistros = False
            Exit Function
        End If

        'Item
        strSQL = "DELETE " & strTabItem & " "
        strSQL = strSQL & "  WHERE " & strTabItem & ".nrVersao = " & glfNrAlteracao
        If parModulo = "PPA" Or glbModuloLDO Or glfNrAlteracao = 1 Then
            strSQL = strSQL & "    AND " & strTabItem & "." & strCampoChave & " = " & intChave
        End If
        strSQL = strSQL & "    AND idTipoRegistro = " & Val(CLng(5))

        If Not supExecutaSQL(strSQL, 0, glbDataBasePAODBC) Then
            funExcluiRegistros = False
            Exit Function
        End If

        '--------------------------------
        'Metas Físicas (Valores)
        strSQL = "DELETE " & strTabValor & " "
        strSQL = strSQL & "  WHERE " & strTabValor & ".nrVersao = " & glfNrAlteracao
        If parModulo = "PPA" Or glbModuloLDO Or glfNrAlteracao = 1 Then
            strSQL = strSQL & "    AND " & strTabValor & "." & strCampoChave & " = " & intChave
        End If
        strSQL = strSQL & "    AND idTipoRegistro = " & Val(CLng(5))

        If Not supExecutaSQL(strSQL, 0, glbDataBasePAODBC) Then
            funExcluiRegistros = False
            Exit Function
        End If

        ' Reached only when all six steps succeeded.
        funExcluiRegistros = True

    End Function

    ''' <summary>
    ''' Realiza a duplicação dos registros de metas físicas da versão anterior para a versão atual do projeto
    ''' </summary>
    ''' <param name="parTabMeta">Nome da tabela da versão</param>
    ''' <param name="parCampoChave">Nome do campo chave da tabela da versão</param>
    ''' <param name="parChave">Valor da chave da versao</param>
    ''' <param name="parModulo">Módulo de inclusão ("PPA" ou "LDO")</param>
    ''' <returns>"TRUE" em caso de sucesso. "FALSE" em caso de erro.</returns>
    ''' <remarks>Disparada no Click DUPLICAR</remarks>
    Private Function funDuplicaMetaAcoes(ByVal parTabMeta As String,
                                         ByVal parCampoChave As String,
                                         ByVal parChave As String,
                                         ByVal parModulo As String) As Boolean
        '
        Dim strSQL As String
        ' snpMetas holds the source principal rows. snpMetaEstagio is reused, first for the value
        ' children and then for the stage children of each row.
        Dim snpMetas As DAORecordset
        Dim snpMetaEstagio As DAORecordset

        ' Despite its name, lngNovoCodPPAMetaValor first receives the new identity in both
        ' modules. It is moved into lngNovoCodLDOMetaValor for LDO.
        Dim lngNovoCodPPAMetaValor, lngNovoCodLDOMetaValor As Integer
        Dim mdMetaValor As DefinicaoMetasFisicasValorViewModel
        Dim mdMetaEstagio As DefinicaoMetasFisicasEstagioViewModel
        ' Both services are created once and reused for every child row. Their Adicionar results
        ' are assigned back but not read afterwards.
        Dim servicoMetasValor As IDefinicaoMetasFisicasValorServico = New DefinicaoMetasFisicasValorServico(False)
        Dim servicoMetasEstagio As IDefinicaoMetasFisicasEstagioServico = New DefinicaoMetasFisicasEstagioServico(False)
        '
        strSQL = "SELECT " & parTabMeta & "." & parCampoChave & " as CampoChave, "
        ' The source rows keep their own nrVersao, and the literal 5 fills the idTipoRegistro
        ' column. Each copy therefore lands in the same version as its source, now marked as type
        ' 5.
        strSQL = strSQL & parTabMeta & ".nrVersao, "
        strSQL = strSQL & CStr(5) & ", "
        strSQL = strSQL & parTabMeta & ".cdOrgao,"
        strSQL = strSQL & parTabMeta & ".cdUnidade,"
        strSQL = strSQL & parTabMeta & ".cdDepartamento,"
        strSQL = strSQL & parTabMeta & ".cdPrograma,"
        strSQL = strSQL & parTabMeta & ".cdDestino,"
        strSQL = strSQL & parTabMeta & ".cdProjetoAtividade,"
        strSQL = strSQL & parTabMeta & ".cdSubProjetoSubAtividade,"
        strSQL = strSQL & parTabMeta & ".cdFuncao,"
        strSQL = strSQL & parTabMeta & ".cdSubFuncao,"
        strSQL = strSQL & parTabMeta & ".idSituacao,"
        strSQL = strSQL & parTabMeta & ".cdProduto,"
        strSQL = strSQL & parTabMeta & ".cdEsfera,"
        strSQL = strSQL & parTabMeta & ".dsJustificativa,"
        strSQL = strSQL & parTabMeta & ".dtExercicio,"
        strSQL = strSQL & parTabMeta & ".cdUnidadeGestora,"
        strSQL = strSQL & parTabMeta & ".nrFundamentoLegal,"
        strSQL = strSQL & parTabMeta & ".idFundamentoLegal,"
        strSQL = strSQL & parTabMeta & ".idOperacao,"
        strSQL = strSQL & parTabMeta & ".nrVersaoOrigem,"
        strSQL = strSQL & parTabMeta & ".CD_TIPO_QUANTITATIVO,"
        strSQL = strSQL & parTabMeta & ".CD_TIPO_PERIODICIDADE,"
        strSQL = strSQL & parTabMeta & ".DATA_FINAL_META_FISICA,"
        strSQL = strSQL & parTabMeta & ".QUANTIDADE_DE_ESTAGIOS,"
        strSQL = strSQL & parTabMeta & ".CD_TIPO_METRICA_ESTAGIOS,"
        strSQL = strSQL & parTabMeta & ".ID"
        strSQL = strSQL & "  FROM " & parTabMeta
        ' Source rows are all rows of version glfNrAlteracao, whatever their idTipoRegistro.
        strSQL = strSQL & " WHERE " & parTabMeta & ".nrVersao = " & glfNrAlteracao

        'Apenas em caso da Versão Atual da LDO não incluir os projetos que já foram cancelados
        If parModulo = "LDO" Then
            ' For LDO, a row is skipped when a type-5 row already exists with the same reference
            ' year, version, organ, unit, department, program, destination, project, subproject,
            ' function, subfunction and exercise. Type-5 rows match themselves in this check, so
            ' they are never copied again.
            strSQL = strSQL & " AND NOT EXISTS (SELECT TOP 1 1 FROM " & parTabMeta & " AS " & parTabMeta & "2"
            strSQL = strSQL & "                  WHERE " & parTabMeta & "2.DtAnoReferencia = " & parTabMeta & ".DtAnoReferencia"
            strSQL = strSQL & "                    AND " & parTabMeta & "2.NrVersao = " & parTabMeta & ".NrVersao"
            strSQL = strSQL & "                    AND " & parTabMeta & "2.CdOrgao = " & parTabMeta & ".CdOrgao"
            strSQL = strSQL & "                    AND " & parTabMeta & "2.CdUnidade = " & parTabMeta & ".CdUnidade"
            strSQL = strSQL & "                    AND " & parTabMeta & "2.CdDepartamento = " & parTabMeta & ".CdDepartamento"
            strSQL = strSQL & "                    AND " & parTabMeta & "2.CdPrograma = " & parTabMeta & ".CdPrograma"
            strSQL = strSQL & "                    AND " & parTabMeta & "2.CdDestino = " & parTabMeta & ".CdDestino"
            strSQL = strSQL & "                    AND " & parTabMeta & "2.CdProjetoAtividade = " & parTabMeta & ".CdProjetoAtividade"
            strSQL = strSQL & "                    AND " & parTabMeta & "2.CdSubProjetoSubAtividade = " & parTabMeta & ".CdSubProjetoSubAtividade"
            strSQL = strSQL & "                    AND " & parTabMeta & "2.CdFuncao = " & parTabMeta & ".CdFuncao"
            strSQL = strSQL & "                    AND " & parTabMeta & "2.CdSubFuncao = " & parTabMeta & ".CdSubFuncao"
            strSQL = strSQL & "                    AND " & parTabMeta & "2.DtExercicio = " & parTabMeta & ".DtExercicio"
            strSQL = strSQL & "                    AND " & parTabMeta & "2.idTipoRegistro = 5)"
        End If

        ' Same key condition as in funExcluiRegistros. parChave is concatenated without quotes, so
        ' it must be numeric text.
        If parModulo = "PPA" Or glbModuloLDO Or glfNrAlteracao = 1 Then
            strSQL = strSQL & " AND " & parTabMeta & "." & parCampoChave & " = " & parChave
        End If

        If Not supConsultaSQL(strSQL, 0, glbDataBasePAODBC, snpMetas) Then
            snpMetas.Close()
            funDuplicaMetaAcoes = False
            Exit Function
        End If

        ' Each pass inserts one principal copy and then clones that row's value and stage
        ' children. A failure midway leaves the rows inserted so far in place.
        Do While Not snpMetas.EOF
            'INCLUSÃO DOS REGISTROS DA META NA TABELA PPA/LDO
            strSQL = "INSERT INTO " & parTabMeta
            strSQL = strSQL & " (" & parCampoChave & ","
            strSQL = strSQL & "nrVersao,"
            strSQL = strSQL & "idTipoRegistro, "
            strSQL = strSQL & "cdOrgao,"
            strSQL = strSQL & "cdUnidade,"
            strSQL = strSQL & "cdDepartamento,"
            strSQL = strSQL & "cdPrograma,"
            strSQL = strSQL & "cdDestino,"
            strSQL = strSQL & "cdProjetoAtividade,"
            strSQL = strSQL & "cdSubProjetoSubAtividade,"
            strSQL = strSQL & "cdFuncao,"
            strSQL = strSQL & "cdSubFuncao,"
            strSQL = strSQL & "idSituacao,"
            strSQL = strSQL & "cdProduto,"
            strSQL = strSQL & "cdEsfera,"
            strSQL = strSQL & "dsJustificativa,"
            strSQL = strSQL & "dtExercicio,"
            strSQL = strSQL & "cdUnidadeGestora,"
            strSQL = strSQL & "nrFundamentoLegal,"
            strSQL = strSQL & "idFundamentoLegal,"
            strSQL = strSQL & "idOperacao,"
            strSQL = strSQL & "nrVersaoOrigem, "
            strSQL = strSQL & "CD_TIPO_QUANTITATIVO,"
            strSQL = strSQL & "CD_TIPO_PERIODICIDADE,"
            strSQL = strSQL & "DATA_FINAL_META_FISICA,"
            strSQL = strSQL & "QUANTIDADE_DE_ESTAGIOS,"
            strSQL = strSQL & "CD_TIPO_METRICA_ESTAGIOS"
            strSQL = strSQL & ") VALUES ("
            ' The value order must match the column list above one for one. Numeric fields are
            ' written as their recordset text form.
            strSQL = strSQL & snpMetas("CampoChave").Value & ","
            strSQL = strSQL & snpMetas("nrVersao").Value & ","
            strSQL = strSQL & CStr(5) & ","
            strSQL = strSQL & snpMetas("cdOrgao").Value & ","
            strSQL = strSQL & snpMetas("cdUnidade").Value & ","
            strSQL = strSQL & snpMetas("cdDepartamento").Value & ","
            strSQL = strSQL & snpMetas("cdPrograma").Value & ","
            strSQL = strSQL & snpMetas("cdDestino").Value & ","
            strSQL = strSQL & snpMetas("cdProjetoAtividade").Value & ","
            strSQL = strSQL & snpMetas("cdSubProjetoSubAtividade").Value & ","
            strSQL = strSQL & snpMetas("cdFuncao").Value & ","
            strSQL = strSQL & snpMetas("cdSubFuncao").Value & ","
            strSQL = strSQL & snpMetas("idSituacao").Value & ","
            strSQL = strSQL & snpMetas("cdProduto").Value & ","
            strSQL = strSQL & snpMetas("cdEsfera").Value & ","
            ' Text fields go through funSQLAjustaString, and the goal end date goes through
            ' funSQLAjustaData further down. Every other column is inserted unquoted.
            strSQL = strSQL & funSQLAjustaString(snpMetas("dsJustificativa").Value) & ","
            strSQL = strSQL & snpMetas("dtExercicio").Value & ","
            strSQL = strSQL & snpMetas("cdUnidadeGestora").Value & ","
            strSQL = strSQL & funSQLAjustaString(snpMetas("nrFundamentoLegal").Value) & ","
            strSQL = strSQL & snpMetas("idFundamentoLegal").Value & ","
            strSQL = strSQL & funSQLAjustaString(snpMetas("idOperacao").Value) & ","
            strSQL = strSQL & snpMetas("nrVersaoOrigem").Value & ","
            strSQL = strSQL & snpMetas("CD_TIPO_QUANTITATIVO").Value & ","
            strSQL = strSQL & snpMetas("CD_TIPO_PERIODICIDADE").Value & ","
            strSQL = strSQL & funSQLAjustaData(snpMetas("DATA_FINAL_META_FISICA").Value) & ","
            strSQL = strSQL & snpMetas("QUANTIDADE_DE_ESTAGIOS").Value & ","
            strSQL = strSQL & snpMetas("CD_TIPO_METRICA_ESTAGIOS").Value & ")"

            ' On failure the function returns without closing snpMetas.
            If Not supExecutaSQL(strSQL, 0, glbDataBasePAODBC) Then
                funDuplicaMetaAcoes = False
                Exit Function
            End If

            'Recupera o codigo da chave primaria dos dados inseridos na definicao_metasfisicas
            lngNovoCodPPAMetaValor = supValorSQL("SELECT @@IDENTITY AS ID", 512, glbDataBasePAODBC, "ID")
            'Cópia de DEFINICAO_METASFISICAS_VALOR
            '------------------------------------------
            strSQL = " SELECT * FROM DEFINICAO_METASFISICAS_VALOR"
            ' Children are found by the source row's ID in the column for the module. The new
            ' identity goes into the matching model field and 0 into the other. Example: an LDO
            ' insert with identity 812 produces models with PPA id 0 and LDO id 812.
            If parModulo = "PPA" Then
                strSQL = strSQL & " WHERE ID_PPADefinicaoProjAtividade = " & snpMetas("ID").Value
                lngNovoCodLDOMetaValor = 0
            Else
                strSQL = strSQL & " WHERE ID_LDODefinicaoProjAtividade = " & snpMetas("ID").Value
                lngNovoCodLDOMetaValor = lngNovoCodPPAMetaValor
                lngNovoCodPPAMetaValor = 0
            End If

            'DADOS
            If Not supConsultaSQL(strSQL, 0, glbDataBasePAODBC, snpMetaEstagio) Then
                snpMetas.Close()
                funDuplicaMetaAcoes = False
                Exit Function
            End If

            'percorre o recordSet dos metas
            Do While Not snpMetaEstagio.EOF
                'Para cada meta, que é uma versão, insere os registros de estágio considerando o meta anterior também

                mdMetaValor = PreencherModelComDadosTela_DefinicaoMetasFisicasValor(lngNovoCodPPAMetaValor, lngNovoCodLDOMetaValor, CInt(snpMetaEstagio("ANO_META_FISICA").Value), CDbl(snpMetaEstagio("VALOR_META_FISICA").Value), CInt(snpMetaEstagio("MES_META_FISICA").Value))

                mdMetaValor = servicoMetasValor.Adicionar(mdMetaValor, glbDataBasePAODBC)

                snpMetaEstagio.MoveNext()

            Loop
            ' Closed before the same variable is reopened for the stage query.
            snpMetaEstagio.Close()

            ' The stage rows use the same lookup by the source ID. The stage copies reuse the ids
            ' already set for the value copies.
            strSQL = " SELECT * FROM DEFINICAO_METASFISICAS_ESTAGIO"
            If parModulo = "PPA" Then
                strSQL = strSQL & " WHERE ID_PPADefinicaoProjAtividade = " & snpMetas("ID").Value
            Else
                strSQL = strSQL & " WHERE ID_LDODefinicaoProjAtividade = " & snpMetas("ID").Value
            End If


            'DADOS
            If Not supConsultaSQL(strSQL, 0, glbDataBasePAODBC, snpMetaEstagio) Then
                snpMetas.Close()
                funDuplicaMetaAcoes = False
                Exit Function
            End If

            'percorre o recordSet dos metas
            Do While Not snpMetaEstagio.EOF
                'Para cada meta, que é uma versão, insere os registros de estágio considerando o meta anterior também

                mdMetaEstagio = PreencherModelComDadosTela_DefinicaoMetasFisicasEstagio(lngNovoCodPPAMetaValor, lngNovoCodLDOMetaValor, CDate(snpMetaEstagio("DATA_PREVISTA_META_FISICA").Value), CDbl(snpMetaEstagio("VALOR_MARCO_META_FISICA").Value), CStr(snpMetaEstagio("DESCRICAO_MARCO_META_FISICA").Value))
                mdMetaEstagio = servicoMetasEstagio.Adicionar(mdMetaEstagio, glbDataBasePAODBC)

                snpMetaEstagio.MoveNext()

            Loop
            snpMetaEstagio.Close()

            ' Moves to the next source row only after both child sets for the current row have
            ' been copied.
            snpMetas.MoveNext()

        Loop

        snpMetas.Close()
        funDuplicaMetaAcoes = True

    End Function

    ''' <summary>
    ''' Builds a value model with both parent ids. The caller sets one of them to 0, depending on
    ''' the module. The Integer identities widen to Double here.
    ''' </summary>
    Private Function PreencherModelComDadosTela_DefinicaoMetasFisicasValor(parIDPPA As Double, parIDLDO As Double, parAno As Integer, parQuantidade As Double, parMesMetaFisica As Integer) As DefinicaoMetasFisicasValorViewModel

        PreencherModelComDadosTela_DefinicaoMetasFisicasValor = New DefinicaoMetasFisicasValorViewModel With {
            .idPPADefinicaoProjAtividade = parIDPPA,
            .idLDODefinicaoProjAtividade = parIDLDO,
            .mesMetaFisica = parMesMetaFisica,
            .anoMetaFisica = parAno,
            .valorMetaFisica = parQuantidade
        }

    End Function

    ''' <summary>
    ''' Builds the stage model the same way, with the milestone date, value and description copied
    ''' from the source row.
    ''' </summary>
    Private Function PreencherModelComDadosTela_DefinicaoMetasFisicasEstagio(parIDPPA As Double, parIDLDO As Double, parData As Date, parValor As Double, parDescricao As String) As DefinicaoMetasFisicasEstagioViewModel

        PreencherModelComDadosTela_DefinicaoMetasFisicasEstagio = New DefinicaoMetasFisicasEstagioViewModel With {
            .idPPADefinicaoProjAtividade = parIDPPA,
            .idLDODefinicaoProjAtividade = parIDLDO,
            .descricaoMarcoMetaFisica = parDescricao,
            .valorMarcoMetaFisica = parValor,
            .dataPrevistaMetaFisica = parData
        }

    End Function

    ''' <summary>
    ''' Copies every revenue estimate of version glfNrAlteracao back into the same table as type-5
    ''' rows, using one INSERT...SELECT that runs entirely in the database. The result is the
    ''' success flag of that single statement.
    ''' </summary>
    Private Function funDuplicaEstimativaReceita(ByVal parTabEstimativa As String,
                                                 ByVal parCampoChave As String,
                                                 ByVal parChave As String,
                                                 ByVal parModulo As String) As Boolean
        'DECLARAÇÃO DE VARIÁVEIS
        '-----------------------------------------------------------------------------------------------------
        Dim strSQL As String = ""
        '-----------------------------------------------------------------------------------------------------

        strSQL = "INSERT INTO " & parTabEstimativa
        strSQL = strSQL & " (" & parCampoChave & ", "
        strSQL = strSQL & "dtAnoExercicio, "
        strSQL = strSQL & "idTipoRegistro, "
        strSQL = strSQL & "cdCategoriaNivel1, "
        strSQL = strSQL & "cdCategoriaNivel2, "
        strSQL = strSQL & "cdCategoriaNivel3, "
        strSQL = strSQL & "cdCategoriaNivel4, "
        strSQL = strSQL & "cdCategoriaNivel5, "
        strSQL = strSQL & "cdCategoriaNivel6, "
        strSQL = strSQL & "cdCategoriaNivel7, "
        strSQL = strSQL & "cdCategoriaNivel8, "
        strSQL = strSQL & "vlReceitaDireta, "
        strSQL = strSQL & "vlReceitaIndireta, "
        strSQL = strSQL & "cdUnidadeGestora, "
        strSQL = strSQL & "NrVersao, "
        strSQL = strSQL & "nrFundamentoLegal, "
        strSQL = strSQL & "idFundamentoLegal, "
        strSQL = strSQL & "idOperacao, "
        strSQL = strSQL & "cdFonteRecurso, "
        strSQL = strSQL & "idTipoDeducao,"
        strSQL = strSQL & "nrVersaoOrigem, "
        strSQL = strSQL & "idNaturezaReceita "
        strSQL = strSQL & ") "
        ' The selected expressions line up one for one with the column list above. The literal 5
        ' takes the idTipoRegistro position.
        strSQL = strSQL & "SELECT " & parTabEstimativa & "." & parCampoChave & ", "
        strSQL = strSQL & parTabEstimativa & ".dtAnoExercicio, "
        strSQL = strSQL & CStr(5) & ", "
        strSQL = strSQL & parTabEstimativa & ".cdCategoriaNivel1, "
        strSQL = strSQL & parTabEstimativa & ".cdCategoriaNivel2, "
        strSQL = strSQL & parTabEstimativa & ".cdCategoriaNivel3, "
        strSQL = strSQL & parTabEstimativa & ".cdCategoriaNivel4, "
        strSQL = strSQL & parTabEstimativa & ".cdCategoriaNivel5, "
        strSQL = strSQL & parTabEstimativa & ".cdCategoriaNivel6, "
        strSQL = strSQL & parTabEstimativa & ".cdCategoriaNivel7, "
        strSQL = strSQL & parTabEstimativa & ".cdCategoriaNivel8, "
        strSQL = strSQL & parTabEstimativa & ".vlReceitaDireta, "
        strSQL = strSQL & parTabEstimativa & ".vlReceitaIndireta, "
        strSQL = strSQL & parTabEstimativa & ".cdUnidadeGestora, "
        ' nrVersao is copied from the source, so the new rows stay in version glfNrAlteracao.
        strSQL = strSQL & parTabEstimativa & ".nrVersao, "
        strSQL = strSQL & parTabEstimativa & ".nrFundamentoLegal, "
        strSQL = strSQL & parTabEstimativa & ".idFundamentoLegal, "
        strSQL = strSQL & parTabEstimativa & ".idOperacao, "
        strSQL = strSQL & parTabEstimativa & ".cdFonteRecurso, "
        strSQL = strSQL & parTabEstimativa & ".idTipoDeducao,"
        strSQL = strSQL & parTabEstimativa & ".nrVersaoOrigem, "
        strSQL = strSQL & parTabEstimativa & ".idNaturezaReceita"
        strSQL = strSQL & "   FROM " & parTabEstimativa
        strSQL = strSQL & "  WHERE " & parTabEstimativa & ".nrVersao = " & glfNrAlteracao

        'Apenas em caso da Versão Atual da LDO não incluir os projetos que já foram cancelados
        If parModulo = "LDO" Then
            ' For LDO, an estimate is skipped when a type-5 row already exists with the same
            ' reference year, version, exercise year, managing unit, resource source, deduction
            ' type and revenue nature. This also stops type-5 rows from being copied again.
            strSQL = strSQL & " AND NOT EXISTS (SELECT TOP 1 1 FROM " & parTabEstimativa & " as " & parTabEstimativa & "2"
            strSQL = strSQL & "                  WHERE " & parTabEstimativa & "2.DtAnoReferencia = " & parTabEstimativa & ".DtAnoReferencia"
            strSQL = strSQL & "                    AND " & parTabEstimativa & "2.NrVersao = " & parTabEstimativa & ".NrVersao"
            strSQL = strSQL & "                    AND " & parTabEstimativa & "2.DtAnoExercicio = " & parTabEstimativa & ".DtAnoExercicio"
            strSQL = strSQL & "                    AND " & parTabEstimativa & "2.CdUnidadeGestora = " & parTabEstimativa & ".CdUnidadeGestora"
            strSQL = strSQL & "                    AND " & parTabEstimativa & "2.cdFonteRecurso = " & parTabEstimativa & ".cdFonteRecurso"
            strSQL = strSQL & "                    AND " & parTabEstimativa & "2.IdTipoDeducao = " & parTabEstimativa & ".IdTipoDeducao"
            strSQL = strSQL & "                    AND " & parTabEstimativa & "2.idNaturezaReceita = " & parTabEstimativa & ".idNaturezaReceita"
            strSQL = strSQL & "                    AND " & parTabEstimativa & "2.idTipoRegistro = 5)"
        End If

        ' The key clause follows the NOT EXISTS block and uses the same condition as the other
        ' methods. When it is omitted, estimates for every key in the version are copied.
        If parModulo = "PPA" Or glbModuloLDO Or glfNrAlteracao = 1 Then
            strSQL = strSQL & "    AND " & parTabEstimativa & "." & parCampoChave & " = " & parChave
        End If

        ' Nothing is inserted unless the whole statement succeeds, so there is no partial copy to
        ' clean up on False.
        If Not supExecutaSQL(strSQL, 0, glbDataBasePAODBC) Then
            funDuplicaEstimativaReceita = False
        Else
            funDuplicaEstimativaReceita = True
        End If

    End Function
#End Region
End Class
