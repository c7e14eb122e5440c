' Fills glfListaTabelas with one entry per database table, each made by subInsereTabelaLista from
' a table name, the eFinConexaoObmeVio_Prod connection, an optional extraction SELECT, an optional
' DELETE text, a list of computed columns, a functionality value and a flag. Which entries appear
' depends on state the class already holds: glfEhBaseDescentralizada, the account-level mask,
' glbExercicio, glbUFPrefeitura and the SQL filter fragments glfWhereExportacaoAlteracao and
' glfWhereExportacaoVigencia, so those must be set before the call. The list is cleared first and
' then filled in a fixed order: plan and nature tables, accounting-rule tables, SICONFI tables,
' then the PROGOV-RJ and SIGFIS entries.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.DTO
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports SULibrary.Utils
Imports GARMETIX.Financeira.Cripto
Imports GARMETIX.Financeira.Utils.ExportacaoImportacao
Imports GARMETIX.Financeira.Utils.Helper

Partial Public Class clsAtualizaInformacoes

    ''' <summary>
    ''' Rebuilds the table list on each call and returns nothing; its only effect is on
    ''' glfListaTabelas. Most extraction SELECTs keep all of the table's own columns and add
    ''' computed ones such as cdNivelContabil, cdNaturezaReceita or cdProtocoloIdentificacao, built
    ''' with dbo functions or correlated subqueries. Those names are then passed in the column-list
    ''' argument. CASE branches that do not apply yield a single space, not NULL. Filters are built
    ''' by string concatenation of class fields and numbers, so each fragment spliced in must
    ''' already be valid T-SQL.
    ''' </summary>
    Private Sub subCarregaListaTabelas()

        ' Holds the extraction query for the current entry in the SICONFI, PROGOV-RJ and SIGFIS
        ' sections. Each block starts it with a plain assignment, never an append, so the text of
        ' the previous table cannot carry over into the next one. Entries in the earlier sections
        ' pass their SELECT text inline instead of through this variable.
        Dim strSQL1 As String
        ' Holds the DELETE text paired with strSQL1 for the same entry and is passed as the fourth
        ' argument. Like strSQL1, it is reassigned rather than appended to at the start of each
        ' block, so every block must build the complete statement again.
        Dim strDelete As String

        ' Both buffers start empty. They are first given real text in the NATUREZA block of the
        ' SICONFI section, which overwrites this value before either is passed.
        strSQL1 = ""
        strDelete = ""

        ' The list is emptied before any entry is added, so calling this method again starts over
        ' instead of adding a second copy of every table. Everything below this line only adds
        ' entries.
        glfListaTabelas.DeleteAll()

        ' Only a base that is not decentralized gets PPACamposExportacao and the
        ' chart-of-accounts, revenue-nature, expense-nature and de-para level tables. A
        ' decentralized base goes straight to PPAContabilizacaoReferencia and the entries after
        ' it. Inside this branch, each family's ocorrencia table is listed before its main table,
        ' and the main table's SELECT keeps only rows that have an ocorrencia matching
        ' glfWhereExportacaoAlteracao through an EXISTS test.
        If (glfEhBaseDescentralizada = False) Then
            ' PPACamposExportacao is the only call in this method that passes False as the boolean
            ' argument. It gives no SELECT, DELETE, column list or functionality, only the name
            ' and the connection. Because it sits inside the non-decentralized branch, a
            ' decentralized base never lists it.
            subInsereTabelaLista("PPACamposExportacao", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", Nothing, False, "")

            '----------------------------------------------

            If (funBaseComMaisNiveisQueOrigem(Me.glfMascaraNiveisContasContabeis) = False) Then

                ' Adiciona a seguinte tabela caso a mascara da base não tenha mais níveis que a origem da base
                subInsereTabelaLista("PPAPlanoContaVigencia", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT * FROM PPAPlanoContaVigencia", "DELETE FROM PPAPlanoContaVigencia", "", enumContainerDBServico.enuInsert, "", "", Nothing, True, "")

                '----------------------------------------------

                ' Adiciona a seguinte tabela caso a mascara da base não tenha mais níveis que a origem da base
                subInsereTabelaLista("PPAPlanoContaNivel", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT * FROM PPAPlanoContaNivel", "DELETE FROM PPAPlanoContaNivel", "", enumContainerDBServico.enuInsert, "", "", Nothing, True, "")

            End If

            '----------------------------------------------
            'Adiciona a seguinte tabela tanto para implantação quanto para desimplantação
            subInsereTabelaLista("PPAPlanoContaOcorrencia", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, dbo.funRetornacdNivelContabil(cdContaContabil) as cdNivelContabil, dbo.funRetornacdNivelContabil(cdContaContabil) as Nivel" & _
                                                                                    " FROM PPAPlanoContaOcorrencia" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoAlteracao, "", "", enumContainerDBServico.enuInsert, "", "cdNivelContabil,Nivel", enuFuncionalidade.enuFunPlanoContas, True, "")

            '----------------------------------------------
            'Adiciona a seguinte tabela tanto para implantação quanto para desimplantação
            subInsereTabelaLista("PPAPlanoConta", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT * FROM PPAPlanoConta A" & _
                                                                                    " WHERE" & _
                                                                                    " EXISTS (SELECT 1 FROM PPAPlanoContaOcorrencia B WHERE A.cdContaContabil = B.cdContaContabil" & _
                                                                                    " AND " & Me.glfWhereExportacaoAlteracao & ")" & _
                                                                                    " ORDER BY cdNivelContabil", "", "", enumContainerDBServico.enuInsert, "", "", Nothing, True, "")

            '----------------------------------------------

            subInsereTabelaLista("PPAPlanoContaGrupos", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, (SELECT cdGrupoAssunto" & _
                                                                                    " FROM PPAGrupoAssunto B" & _
                                                                                    " WHERE A.idGrupoAssunto = B.idGrupoAssunto) AS cdGrupoAssunto" & _
                                                                                    " FROM PPAPlanoContaGrupos A", "", "", enumContainerDBServico.enuInsert, "", "cdGrupoAssunto", enuFuncionalidade.enuFunGrupoAssunto, True, "")

            '----------------------------------------------

            subInsereTabelaLista("PPAPlanoContaGruposContas", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, dbo.funRetornacdNivelContabil(cdContaContabil) as cdNivelContabil" & _
                                                                                    " FROM PPAPlanoContaGruposContas A" & _
                                                                                    " WHERE EXISTS (SELECT 1" & _
                                                                                    " FROM PPAPlanoContaOcorrencia B" & _
                                                                                    " WHERE A.cdContaContabil = B.cdContaContabil)" & _
                                                                                    " ORDER BY cdNivelContabil", "", "", enumContainerDBServico.enuInsert, "", "cdNivelContabil", Nothing, True, "")

            '----------------------------------------------

            subInsereTabelaLista("PPAPlanoContaFuncionamento", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, dbo.funRetornacdNivelContabil(cdContaContabilVinculada) as cdNivelContabil" & _
                      " FROM PPAPlanoContaFuncionamento A" & _
                      " WHERE EXISTS (SELECT 1 FROM PPAPlanoContaOcorrencia B WHERE A.cdContaContabil = B.cdContaContabil" & _
                      " AND B.idOrigemConta <> 3 AND " & Me.glfWhereExportacaoAlteracao & ")" & _
                      " ORDER BY cdNivelContabil", "", "", enumContainerDBServico.enuInsert, "", "cdNivelContabil", Nothing, True, "")

            '----------------------------------------------

            subInsereTabelaLista("PPAPlanoContaFuncionamentoExc", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, dbo.funRetornacdNivelContabil(cdContaContabilVinculadaExc) as cdNivelContabil" & _
                      " FROM PPAPlanoContaFuncionamentoExc A" & _
                      " WHERE EXISTS (SELECT 1 FROM PPAPlanoContaOcorrencia B WHERE B.cdContaContabil = A.cdContaContabilVinculadaExc" & _
                      " AND B.idOrigemConta <> 3 AND " & Me.glfWhereExportacaoAlteracao & ")" & _
                      " ORDER BY cdNivelContabil", "", "", enumContainerDBServico.enuInsert, "", "cdNivelContabil", Nothing, True, "")

            '----------------------------------------------

            ' Adiciona a seguinte tabela tanto para implantação quanto para desimplantação
            subInsereTabelaLista("PPANaturezaReceitaVigencia", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT * FROM PPANaturezaReceitaVigencia", "DELETE FROM PPANaturezaReceitaVigencia", "", enumContainerDBServico.enuInsert, "", "", Nothing, True, "")

            '----------------------------------------------

            ' Adiciona a seguinte tabela tanto para implantação quanto para desimplantação
            subInsereTabelaLista("PPANaturezaReceitaNivel", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT * FROM PPANaturezaReceitaNivel", "DELETE FROM PPANaturezaReceitaNivel", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunNaturezaReceitaNivel, True, "")

            '----------------------------------------------

            subInsereTabelaLista("PPANaturezaReceitaOcorrencia", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, dbo.funRetornacdNaturezaReceita(idNaturezaReceita) as cdNaturezaReceita, dbo.funRetornacdNaturezaReceita(idNaturezaReceita) as Nivel" & _
                                                                                    " FROM PPANaturezaReceitaOcorrencia" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoAlteracao, "", "", enumContainerDBServico.enuInsert, "", "cdNaturezaReceita,Nivel", enuFuncionalidade.enuFunNaturezaReceita, True, "")

            '----------------------------------------------
            ' Adiciona a seguinte tabela super e estrategica pois ja tem alguns tratamentos
            subInsereTabelaLista("PPANaturezaReceita", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT * FROM PPANaturezaReceita A" & _
                                                                                    " WHERE EXISTS (SELECT 1 FROM PPANaturezaReceitaOcorrencia B WHERE A.idNaturezaReceita = B.idNaturezaReceita" & _
                                                                                    " AND " & Me.glfWhereExportacaoAlteracao & ")", "", "", enumContainerDBServico.enuInsert, "", "", Nothing, True, "")

            '----------------------------------------------

            ' Adiciona a seguinte tabela tanto para implantação quanto para desimplantação
            subInsereTabelaLista("PPANaturezaReceitaGrupos", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, (SELECT cdGrupoAssunto" & _
                                                                                    " FROM PPAGrupoAssunto B" & _
                                                                                    " WHERE A.idGrupoAssunto = B.idGrupoAssunto) AS cdGrupoAssunto" & _
                                                                                    " FROM PPANaturezaReceitaGrupos A", "", "", enumContainerDBServico.enuInsert, "", "cdGrupoAssunto", Nothing, True, "")

            '----------------------------------------------

            subInsereTabelaLista("PPANaturezaReceitaGruposRec", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, dbo.funRetornacdNaturezaReceita(idNaturezaReceita) as cdNaturezaReceita" & _
                                                                                    " FROM PPANaturezaReceitaGruposRec A" & _
                                                                                    " WHERE EXISTS (SELECT 1" & _
                                                                                    " FROM PPANaturezaReceitaOcorrencia B" & _
                                                                                    " WHERE A.idNaturezaReceita = B.idNaturezaReceita)", "", "", enumContainerDBServico.enuInsert, "", "cdNaturezaReceita", Nothing, True, "")

            '----------------------------------------------

            ' Adiciona a seguinte tabela tanto para implantação quanto para desimplantação
            subInsereTabelaLista("PPANaturezaDespesaVigencia", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT * FROM PPANaturezaDespesaVigencia", "DELETE FROM PPANaturezaDespesaVigencia", "", enumContainerDBServico.enuInsert, "", "", Nothing, True, "")

            '----------------------------------------------

            ' Adiciona a seguinte tabela tanto para implantação quanto para desimplantação
            subInsereTabelaLista("PPANaturezaDespesaNivel", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT * FROM PPANaturezaDespesaNivel", "DELETE FROM PPANaturezaDespesaNivel", "", enumContainerDBServico.enuInsert, "", "", Nothing, True, "")

            '----------------------------------------------

            subInsereTabelaLista("PPANaturezaDespesaOcorrencia", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) as cdNaturezaDespesa, dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) as Nivel" & _
                                                                                    " FROM PPANaturezaDespesaOcorrencia" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoAlteracao, "", "", enumContainerDBServico.enuInsert, "", "cdNaturezaDespesa,Nivel", enuFuncionalidade.enuFunNaturezaDespesa, True, "")

            '----------------------------------------------
            ' Adiciona a seguinte tabela super e estrategica pois ja tem alguns tratamentos
            subInsereTabelaLista("PPANaturezaDespesa", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT * FROM PPANaturezaDespesa A" & _
                                                                                    " WHERE EXISTS (SELECT 1 FROM PPANaturezaDespesaOcorrencia B WHERE A.idNaturezaDespesa = B.idNaturezaDespesa" & _
                                                                                    " AND " & Me.glfWhereExportacaoAlteracao & ")", "", "", enumContainerDBServico.enuInsert, "", "", Nothing, True, "")

            '----------------------------------------------

            ' Adiciona a seguinte tabela tanto para implantação quanto para desimplantação
            subInsereTabelaLista("PPANaturezaDespesaGrupos", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, (SELECT cdGrupoAssunto" & _
                                                                                    " FROM PPAGrupoAssunto B" & _
                                                                                    " WHERE A.idGrupoAssunto = B.idGrupoAssunto) AS cdGrupoAssunto" & _
                                                                                    " FROM PPANaturezaDespesaGrupos A", "", "", enumContainerDBServico.enuInsert, "", "cdGrupoAssunto", Nothing, True, "")

            '----------------------------------------------

            subInsereTabelaLista("PPANaturezaDespesaGruposDesp", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) as cdNaturezaDespesa" & _
                                                                                    " FROM PPANaturezaDespesaGruposDesp A" & _
                                                                                    " WHERE EXISTS (SELECT 1" & _
                                                                                    " FROM PPANaturezaDespesaOcorrencia B" & _
                                                                                    " WHERE A.idNaturezaDespesa = B.idNaturezaDespesa)", "", "", enumContainerDBServico.enuInsert, "", "cdNaturezaDespesa", Nothing, True, "")

            '----------------------------------------------

            ' Adiciona a seguinte tabela tanto para implantação quanto para desimplantação
            subInsereTabelaLista("PPADeParaContaContabilNivel", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, idNivelDe as Nivel" & _
                                                                                    " FROM PPADeParaContaContabilNivel", "", "", enumContainerDBServico.enuInsert, "", "Nivel", enuFuncionalidade.enuFunDeParaCC, True, "")

            '----------------------------------------------

            ' para PE 2018 (Análise FEC)
            If (glbExercicio >= 2018) Then
                ' Added only when glbExercicio is 2018 or later: an exercise of 2017 leaves it
                ' out, and one of 2019 keeps it. No SELECT text is given, yet the column-list
                ' argument still names cdNaturezaReceita and cdNivelContabil. It is the last entry
                ' of the non-decentralized branch, so every plan and nature table, including
                ' PPADeParaContaContabilNivel with idNivelDe exposed as Nivel, is listed before
                ' any accounting-rule table.
                subInsereTabelaLista("CONFIGURACAO_NATUREZA_RECEITA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "cdNaturezaReceita,cdNivelContabil", enuFuncionalidade.enuFunDesdobramentosContaContabil, True, "")
            End If

        End If

        ' From here on, entries are added for every base, decentralized or not. Each header table
        ' exposes a key column as Nivel and is listed before its child tables. The children look
        ' up the parent's cdProtocoloIdentificacao through a correlated subquery on the id plus
        ' the matching date column. A child whose parent is missing gets NULL in that column and
        ' is still exported, because the subquery is in the select list. A parent subquery
        ' matching more than one row makes SQL Server raise an error.
        subInsereTabelaLista("PPAContabilizacaoReferencia", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, idContabilizacaoReferencia as Nivel" & _
                                                                                    " FROM PPAContabilizacaoReferencia" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "Nivel", enuFuncionalidade.enuFunReferencia, True, "")


        '----------------------------------------------

        subInsereTabelaLista("PPAContabilizacaoReferenciaElemento", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, (SELECT cdProtocoloIdentificacao" & _
                                                                                    " FROM PPAContabilizacaoReferencia B" & _
                                                                                    " WHERE B.idContabilizacaoReferencia = A.idContabilizacaoReferencia AND" & _
                                                                                    " B.dtVigencia = A.dtVigencia) AS cdProtocoloIdentificacao" & _
                                                                                    " FROM PPAContabilizacaoReferenciaElemento A" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "cdProtocoloIdentificacao", Nothing, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPAContabilizacaoReferenciaItens", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, (SELECT cdProtocoloIdentificacao" & _
                                                                                    " FROM PPAContabilizacaoReferencia B" & _
                                                                                    " WHERE B.idContabilizacaoReferencia = A.idContabilizacaoReferencia AND" & _
                                                                                    " B.dtVigencia = A.dtVigencia) AS cdProtocoloIdentificacao," & _
                                                                                    " CASE idElementoComum" & _
                                                                                    " WHEN 7 THEN dbo.funRetornacdNaturezaDespesa(dsValor)" & _
                                                                                    " WHEN 8 THEN dbo.funRetornacdNaturezaReceita(dsValor)" & _
                                                                                    " WHEN 34 THEN dbo.funRetornacdNaturezaReceita(dsValor)" & _
                                                                                    " ELSE ' '" & _
                                                                                    " END as cdNaturezaReceitaDespesa" & _
                                                                                    " FROM PPAContabilizacaoReferenciaItens A" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "cdProtocoloIdentificacao,cdNaturezaReceitaDespesa", Nothing, True, "")
        '----------------------------------------------
        subInsereTabelaLista("PPAContabilizacaoReferenciaContas", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, (SELECT cdProtocoloIdentificacao" & _
                                                                                    " FROM PPAContabilizacaoReferencia B" & _
                                                                                    " WHERE B.idContabilizacaoReferencia = A.idContabilizacaoReferencia AND" & _
                                                                                    " B.dtVigencia = A.dtVigencia) AS cdProtocoloIdentificacao," & _
                                                                                    " dbo.funRetornacdNivelContabil(cdContaContabil) as cdNivelContabil" & _
                                                                                    " FROM PPAContabilizacaoReferenciaContas A" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "cdProtocoloIdentificacao,cdNivelContabil", Nothing, True, "")
        '----------------------------------------------

        subInsereTabelaLista("PPALancamentoPadronizado", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, idLancamento as Nivel," & _
                                                                                    " CASE WHEN idTipoCredito = 1 THEN dbo.funRetornacdNivelContabil(cdContaCredito)" & _
                                                                                    " ELSE ' '" & _
                                                                                    " END as cdNivelContabilCredito," & _
                                                                                    " CASE WHEN idTipoDebito = 1 THEN dbo.funRetornacdNivelContabil(cdContaDebito)" & _
                                                                                    " ELSE ' '" & _
                                                                                    " END as cdNivelContabilDebito," & _
                                                                                    " CASE WHEN idTipoCredito = 3 THEN (SELECT cdProtocoloIdentificacao" & _
                                                                                    " FROM PPAContabilizacaoReferencia B" & _
                                                                                    " WHERE B.idContabilizacaoReferencia = A.cdContaCredito AND" & _
                                                                                    " B.dtVigencia = A.dtVigencia)" & _
                                                                                    " ELSE ' '" & _
                                                                                    " END AS cdProtocoloIdentificacaoCredito," & _
                                                                                    " CASE WHEN idTipoDebito = 3 THEN (SELECT cdProtocoloIdentificacao" & _
                                                                                    " FROM PPAContabilizacaoReferencia B" & _
                                                                                    " WHERE B.idContabilizacaoReferencia = A.cdContaDebito AND" & _
                                                                                    " B.dtVigencia = A.dtVigencia)" & _
                                                                                    " ELSE ' '" & _
                                                                                    " END AS cdProtocoloIdentificacaoDebito" & _
                                                                                    " FROM PPALancamentoPadronizado A" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "Nivel,cdNivelContabilCredito,cdNivelContabilDebito,cdProtocoloIdentificacaoCredito,cdProtocoloIdentificacaoDebito", enuFuncionalidade.enuFunLCP, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPALancamentoPadronizadoConfiguracoes", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, (SELECT cdProtocoloIdentificacao" & _
                                                                                    " FROM PPALancamentoPadronizado B" & _
                                                                                    " WHERE B.idLancamento = A.idLancamento AND" & _
                                                                                    " B.dtVigencia = A.dtVigencia) AS cdProtocoloIdentificacaoLCP" & _
                                                                                    " FROM PPALancamentoPadronizadoConfiguracoes A" & _
                                                                                    " WHERE EXISTS (SELECT 1" & _
                                                                                    " FROM PPALancamentoPadronizado B" & _
                                                                                    " WHERE B.inFixa = 1 AND" & _
                                                                                    " B.idLancamento = A.idLancamento AND" & _
                                                                                    " B.dtVigencia = A.dtVigencia)" & _
                                                                                    " AND " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "cdProtocoloIdentificacaoLCP", Nothing, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPAConjuntoLancamentoPadronizado", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, idConjuntoLancamento as Nivel" & _
                                                                                    " FROM PPAConjuntoLancamentoPadronizado" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "Nivel", enuFuncionalidade.enuFunCLP, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPAItensConjuntoLancamentoPadronizado", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, (SELECT cdProtocoloIdentificacao" & _
                                                                                    " FROM PPAConjuntoLancamentoPadronizado B" & _
                                                                                    " WHERE B.idConjuntoLancamento = A.idConjuntoLancamento AND" & _
                                                                                    " B.dtVigencia = A.dtVigenciaConjunto) AS cdProtocoloIdentificacao," & _
                                                                                    " (SELECT cdProtocoloIdentificacao FROM PPALancamentoPadronizado B" & _
                                                                                    " WHERE A.idLancamento = B.idLancamento) AS cdProtocoloIdentificacaoLCP" & _
                                                                                    " FROM PPAItensConjuntoLancamentoPadronizado A" & _
                                                                                    " WHERE " & Replace(Me.glfWhereExportacaoVigencia, "dtVigencia", "dtVigenciaConjunto"), "", "", enumContainerDBServico.enuInsert, "", "cdProtocoloIdentificacao,cdProtocoloIdentificacaoLCP", Nothing, True, "")

        '----------------------------------------------

        ' Adiciona a seguinte tabela somente para TC.
        subInsereTabelaLista("Regra", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT * FROM Regra A WHERE inFixa = -1", "", "", enumContainerDBServico.enuInsert, "", "cdProtocoloIdentificacaoCLP", enuFuncionalidade.enuFunRegra, True, "")

        '----------------------------------------------

        subInsereTabelaLista("Chamada", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT * FROM Chamada A", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunChamada, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPACC_TCE", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, cdContaCorrenteTCE as Nivel" & _
                                                                                    " FROM PPACC_TCE" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoAlteracao, "", "", enumContainerDBServico.enuInsert, "", "Nivel", enuFuncionalidade.enuFunCC, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPACC_TCE_Contas", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, CASE WHEN idTipo= 1 THEN dbo.funRetornacdNivelContabil(cdCodigo) ELSE ''" & _
                                                                                    " END as cdNivelContabil," & _
                                                                                    " (SELECT cdProtocoloIdentificacao" & _
                                                                                    " FROM PPACC_TCE B" & _
                                                                                    " WHERE A.cdContaCorrenteTCE = B.cdContaCorrenteTCE AND A.dtAlteracao = B.dtAlteracao) AS cdProtocoloIdentificacao" & _
                                                                                    " FROM PPACC_TCE_Contas A" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoAlteracao, "", "", enumContainerDBServico.enuInsert, "", "cdNivelContabil,cdProtocoloIdentificacao", Nothing, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPACC_TCE_Elementos", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, (SELECT cdProtocoloIdentificacao" & _
                                                                                    " FROM PPACC_TCE B" & _
                                                                                    " WHERE A.cdContaCorrenteTCE = B.cdContaCorrenteTCE AND A.dtAlteracao = B.dtAlteracao) AS cdProtocoloIdentificacao" & _
                                                                                    " FROM PPACC_TCE_Elementos A" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoAlteracao, "", "", enumContainerDBServico.enuInsert, "", "cdProtocoloIdentificacao", Nothing, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPACC_TCE_Regras", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, (SELECT cdProtocoloIdentificacao" & _
                                                                                    " FROM PPACC_TCE B" & _
                                                                                    " WHERE A.cdContaCorrenteTCE = B.cdContaCorrenteTCE AND A.dtAlteracao = B.dtAlteracao) AS cdProtocoloIdentificacao," & _
                                                                                    " (SELECT cdProtocoloIdentificacao FROM PPALancamentoPadronizado B" & _
                                                                                    " WHERE A.idLancamento = B.idLancamento) AS cdProtocoloIdentificacaoLCP" & _
                                                                                    " FROM PPACC_TCE_Regras A" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoAlteracao, "", "", enumContainerDBServico.enuInsert, "", "cdProtocoloIdentificacao,cdProtocoloIdentificacaoLCP", Nothing, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPAVPD", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, idVPD as Nivel" & _
                                                                                    " FROM PPAVPD" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "Nivel", enuFuncionalidade.enuFunVPD, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPAVPD_Contas", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, dbo.funRetornacdNivelContabil(cdContaContabil) as cdNivelContabil," & _
                                                                                        " (SELECT cdProtocoloIdentificacao" & _
                                                                                        " FROM PPAVPD B" & _
                                                                                        " WHERE A.idVPD = B.idVPD AND A.dtVigencia = B.dtVigencia) AS cdProtocoloIdentificacao" & _
                                                                                        " FROM PPAVPD_Contas A" & _
                                                                                        " WHERE " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "cdNivelContabil,cdProtocoloIdentificacao", Nothing, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPAVPA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, idVPA as Nivel" & _
                                                                                    " FROM PPAVPA" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "Nivel", enuFuncionalidade.enuFunVPA, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPAVPA_Contas", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, dbo.funRetornacdNivelContabil(cdContaContabil) as cdNivelContabil," & _
                                                                                        " (SELECT cdProtocoloIdentificacao" & _
                                                                                        " FROM PPAVPA B" & _
                                                                                        " WHERE A.idVPA = B.idVPA AND A.dtVigencia = B.dtVigencia) AS cdProtocoloIdentificacao" & _
                                                                                        " FROM PPAVPA_Contas A" & _
                                                                                        " WHERE " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "cdNivelContabil,cdProtocoloIdentificacao", Nothing, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPALancamentoImplantacaoSaldo", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, cdLancamento as Nivel" & _
                                                                                    " FROM PPALancamentoImplantacaoSaldo" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "Nivel", enuFuncionalidade.enuFunImplantacaoSaldo, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPALancamentoImplantacaoSaldoContas", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, dbo.funRetornacdNivelContabil(cdContaContabilDebito) as cdNivelDebito," & _
                                                                                    " dbo.funRetornacdNivelContabil(cdContaContabilCredito) as cdNivelCredito," & _
                                                                                    " dbo.funRetornacdNivelContabil(cdContaContabilOrigemSaldo) as cdNivelOrigemSaldo" & _
                                                                                    " FROM PPALancamentoImplantacaoSaldoContas A" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "cdNivelDebito, cdNivelCredito, cdNivelOrigemSaldo", enuFuncionalidade.enuFunImplantacaoSaldo, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPALancamentoEncerramentoExercicio", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, cdLancamento as Nivel" & _
                                                                                    " FROM PPALancamentoEncerramentoExercicio" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "Nivel", enuFuncionalidade.enuFunEncerramentoExercicio, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPALancamentoEncerramentoExercicioContas", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, dbo.funRetornacdNivelContabil(cdContaContabilDebito) as cdNivelDebito," & _
                                                                                    " dbo.funRetornacdNivelContabil(cdContaContabilCredito) as cdNivelCredito," & _
                                                                                    " dbo.funRetornacdNivelContabil(cdContaContabilOrigemSaldo) as cdNivelOrigemSaldo" & _
                                                                                    " FROM PPALancamentoEncerramentoExercicioContas A" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "cdNivelDebito, cdNivelCredito, cdNivelOrigemSaldo", enuFuncionalidade.enuFunEncerramentoExercicio, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPANiveisSaldosIdenticos", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, idRegra as Nivel" & _
                                                                                    " FROM PPANiveisSaldosIdenticos" & _
                                                                                    " WHERE idPadrao = 1 AND " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "Nivel", enuFuncionalidade.enuFunNiveisSaldosIdenticos, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPANiveisSaldosIdenticosContas", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT * ,dbo.funRetornacdNivelContabil(cdContaContabil) AS cdNivelContabil" & _
                                                                                        " FROM PPANiveisSaldosIdenticosContas A" & _
                                                                                        " WHERE EXISTS ( SELECT 1" & _
                                                                                        " FROM PPANiveisSaldosIdenticos B" & _
                                                                                        " WHERE B.idPadrao = 1 AND B.idRegra = A.idRegra" & _
                                                                                        " AND A.dtVigencia = B.dtVigencia ) AND " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "cdNivelContabil", Nothing, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPARelacNiveisContabeis", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT *, dtVigencia as Nivel" & _
                                                                                    " FROM PPARelaglfNiveisContabeis" & _
                                                                                    " WHERE " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "Nivel", enuFuncionalidade.enuFunNiveisContasContabeisRelac, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPARelacNiveisContabeisContas", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT * ,dbo.funRetornacdNivelContabil(cdContaContabilOrigem) AS cdNivelContabil" & _
                                                                                        " FROM PPARelaglfNiveisContabeisContas A" & _
                                                                                        " WHERE EXISTS ( SELECT 1" & _
                                                                                        " FROM PPARelaglfNiveisContabeis B" & _
                                                                                        " WHERE A.dtVigencia = B.dtVigencia ) AND " & Me.glfWhereExportacaoVigencia, "", "", enumContainerDBServico.enuInsert, "", "cdNivelContabil", enuFuncionalidade.enuFunNiveisContasContabeisRelac, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPARegrasValidacoes", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunRegrasValidacoes, True, "")

        '----------------------------------------------

        subInsereTabelaLista("RegrasValidacoesFiltros", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunRegrasValidacoesDemaisTabelas, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPARegrasValidacoesPeriodos", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunRegrasValidacoesDemaisTabelas, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPAAnexoFonte", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunRegrasValidacoesDemaisTabelas, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPAAnexoFonteItem", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunRegrasValidacoesDemaisTabelas, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPAAnexoFonteItem_RelLRFGastosSaude", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunRegrasValidacoesDemaisTabelas, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPAAnexoFonteItem_RelGastosEducacao", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunRegrasValidacoesDemaisTabelas, True, "")

        '----------------------------------------------

        If (glbExercicio = 2015) Then
            ' Nova Tabela PPAPlanoContaDDR 2015
            subInsereTabelaLista("PPAPlanoContaDDR2015", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunPlanoContasDDR, True, "")
        End If

        '----------------------------------------------

        subInsereTabelaLista("PPAFonteRecurso", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunFonteRecurso, True, "")

        '----------------------------------------------

        subInsereTabelaLista("PPACodigoAplicacao", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunCodigoAplicacao, True, "")

        '----------------------------------------------
        'Sprint 111
        'Liberação do Relacionamento da Fonte e Destinação Legislativa
        subInsereTabelaLista("PPALiberacaoFuncionalidade", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "SELECT * FROM PPALiberacaoFuncionalidade WHERE dtAnoReferencia = " & glbExercicio, "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunLiberacaoFuncionalidade, True, "")

        '----------------------------------------------

        '--------------- [ Inicio SICONFI ] ---------------
        subInsereTabelaLista("PLANO_CONTA_VIGENCIA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunSICONFI, True, "")
        ' PLANO_CONTA_VIGENCIA, listed just above, and the other PLANO_CONTA entries pass no
        ' SELECT or DELETE text, only the table name and the SICONFI functionality. The NATUREZA
        ' and FONTEDESTINACAO entries further down differ: they restrict rows by origin and send
        ' their own DELETE.
        subInsereTabelaLista("PLANO_CONTA_NIVEL", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunSICONFI, True, "")
        ' The ocorrencia table of the plan follows its level table, with the same empty query
        ' arguments and SICONFI functionality.
        subInsereTabelaLista("PLANO_CONTA_OCORRENCIA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunSICONFI, True, "")
        ' The hierarchy and relationship tables of the plan come after its ocorrencia. PLANO_CONTA
        ' itself is only added after the whole NATUREZA family further down.
        subInsereTabelaLista("PLANO_CONTA_HIERARQUIA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunSICONFI, True, "")
        ' This is the last plan entry before the NATUREZA family; keep new PLANO_CONTA tables in
        ' this group so they stay ahead of the natureza entries.
        subInsereTabelaLista("PLANO_CONTA_RELACIONAMENTO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunSICONFI, True, "")

        ' The NATUREZA export walks nivel, vigencia, tipo origem and origem with inner joins. A
        ' natureza without a complete chain up to NATUREZA_ORIGEM is therefore not exported at
        ' all. The filter then keeps every origin except ID 5, which is handled by the block
        ' guarded by the exercise and UF test further down.
        strSQL1 = "SELECT N.*"
        strSQL1 = strSQL1 & " FROM NATUREZA N"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_NIVEL NN ON N.ID_FONTEDESTINACAO_NIVEL = NN.ID"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_FONTEDESTINACAO_VIGENCIA = NV.ID"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
        ' The number is concatenated into the text, so the clause reads NORI.ID <> 5. The later
        ' block uses the same pattern with = 5, and the two filters split natureza rows by that
        ' single origin ID.
        strSQL1 = strSQL1 & " WHERE NORI.ID <> " & 5

        ' The DELETE picks ids through the same joins and origin test as the SELECT above and
        ' removes those NATUREZA rows. It has no year condition, so, unlike the NATUREZA_NIVEL and
        ' NATUREZA_VIGENCIA deletes below, it reaches rows of every vigencia period.
        strDelete = " DELETE FROM NATUREZA"
        strDelete = strDelete & "   WHERE ID IN (SELECT N.ID"
        strDelete = strDelete & "                  FROM NATUREZA N"
        strDelete = strDelete & "                    INNER JOIN NATUREZA_NIVEL NN ON N.ID_FONTEDESTINACAO_NIVEL = NN.ID"
        strDelete = strDelete & "                    INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_FONTEDESTINACAO_VIGENCIA = NV.ID"
        strDelete = strDelete & "                    INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
        strDelete = strDelete & "                    INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
        ' Because the origin test is repeated here, this delete never targets origin 5 rows, which
        ' the later block exports as a separate entry.
        strDelete = strDelete & "                 WHERE NORI.ID <> " & 5
        strDelete = strDelete & "               )"

        ' NATUREZA and its ocorrencia, hierarchy and relationship tables come before
        ' NATUREZA_NIVEL and NATUREZA_VIGENCIA. The tables holding the level and vigencia rows
        ' that the join chain reads are therefore listed last in this family.
        subInsereTabelaLista("NATUREZA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunSICONFI, True, "")

        ' Ocorrencia rows are selected through their natureza's chain, so the origin test applies
        ' to the natureza each ocorrencia belongs to. An ocorrencia whose natureza no longer
        ' exists is dropped by the first inner join.
        strSQL1 = " SELECT NO.*"
        strSQL1 = strSQL1 & " FROM NATUREZA_OCORRENCIA NO"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA NAT ON NAT.ID = NO.ID_NATUREZA"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_NIVEL NN ON NAT.ID_NATUREZA_NIVEL = NN.ID"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_NATUREZA_VIGENCIA = NV.ID"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
        strSQL1 = strSQL1 & " WHERE NORI.ID <> " & 5

        ' This DELETE picks ocorrencia ids through a join to NATUREZA and the same origin test,
        ' with no year condition. It travels with the SELECT above as a pair in the next call.
        strDelete = " DELETE FROM NATUREZA_OCORRENCIA"
        strDelete = strDelete & "   WHERE ID IN (SELECT NO.ID"
        strDelete = strDelete & "                  FROM NATUREZA_OCORRENCIA NO"
        strDelete = strDelete & "                    INNER JOIN NATUREZA NAT ON NAT.ID = NO.ID_NATUREZA"
        strDelete = strDelete & "                    INNER JOIN NATUREZA_NIVEL NN ON N.ID_FONTEDESTINACAO_NIVEL = NN.ID"
        strDelete = strDelete & "                    INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_FONTEDESTINACAO_VIGENCIA = NV.ID"
        strDelete = strDelete & "                    INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
        strDelete = strDelete & "                    INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
        strDelete = strDelete & "                 WHERE NORI.ID <> " & 5
        strDelete = strDelete & "               )"

        ' Uses the same connection and SICONFI functionality as the NATUREZA entry, and an empty
        ' last argument, like every entry of this section.
        subInsereTabelaLista("NATUREZA_OCORRENCIA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunSICONFI, True, "")

        ' Hierarchy rows are tied to their parent only. The join uses ID_NATUREZA_PAI, so the
        ' parent's origin decides whether a link is exported, whatever origin the child natureza
        ' has.
        strSQL1 = " SELECT NH.*"
        strSQL1 = strSQL1 & " FROM NATUREZA_HIERARQUIA NH"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA NAT ON NAT.ID = NH.ID_NATUREZA_PAI"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_NIVEL NN ON NAT.ID_NATUREZA_NIVEL = NN.ID"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_NATUREZA_VIGENCIA = NV.ID"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
        strSQL1 = strSQL1 & " WHERE NORI.ID <> " & 5

        ' Deletes hierarchy links selected through the parent natureza and the origin test, again
        ' without any year condition.
        strDelete = " DELETE FROM NATUREZA_HIERARQUIA"
        strDelete = strDelete & "   WHERE ID IN (SELECT NH.ID"
        strDelete = strDelete & "                  FROM NATUREZA_HIERARQUIA NH"
        strDelete = strDelete & "                    INNER JOIN NATUREZA NAT ON NAT.ID = NH.ID_NATUREZA_PAI"
        strDelete = strDelete & "                    INNER JOIN NATUREZA_NIVEL NN ON N.ID_FONTEDESTINACAO_NIVEL = NN.ID"
        strDelete = strDelete & "                    INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_FONTEDESTINACAO_VIGENCIA = NV.ID"
        strDelete = strDelete & "                    INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
        strDelete = strDelete & "                    INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
        strDelete = strDelete & "                 WHERE NORI.ID <> " & 5
        strDelete = strDelete & "               )"

        ' The hierarchy entry follows the ocorrencia entry and precedes the two relationship
        ' entries.
        subInsereTabelaLista("NATUREZA_HIERARQUIA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunSICONFI, True, "")

        ' Only relationship rows whose ID_NATUREZA_RECEITA_TORRAVO exists in PPANaturezaReceita are
        ' taken, because the join is an inner join. A row pointing to a receita absent from this
        ' base is left out of both the export and the delete below.
        strSQL1 = " SELECT NRR.*"
        strSQL1 = strSQL1 & " FROM NATUREZA_RECEITA_RELACIONAMENTO NRR"
        strSQL1 = strSQL1 & "   INNER JOIN PPANaturezaReceita PNR ON PNR.idNaturezaReceita = NRR.ID_NATUREZA_RECEITA_TORRAVO"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA NAT ON NAT.ID = NRR.ID_NATUREZA"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_NIVEL NN ON NAT.ID_NATUREZA_NIVEL = NN.ID"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_NATUREZA_VIGENCIA = NV.ID"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
        ' The origin test is applied to the natureza side of the relationship, after the
        ' PPANaturezaReceita join has already narrowed the rows.
        strSQL1 = strSQL1 & " WHERE NORI.ID <> " & 5

        ' The DELETE subquery repeats the SELECT's joins, including the PPANaturezaReceita inner
        ' join, and the same origin test, with no year condition. It therefore targets the same
        ' relationship rows that the SELECT exports.
        strDelete = " DELETE FROM NATUREZA_RECEITA_RELACIONAMENTO"
        strDelete = strDelete & " WHERE ID IN (SELECT NRR.ID"
        strDelete = strDelete & "                FROM NATUREZA_RECEITA_RELACIONAMENTO NRR"
        strDelete = strDelete & "                  INNER JOIN PPANaturezaReceita PNR ON PNR.idNaturezaReceita = NRR.ID_NATUREZA_RECEITA_TORRAVO"
        strDelete = strDelete & "                  INNER JOIN NATUREZA NAT ON NAT.ID = NRR.ID_NATUREZA"
        strDelete = strDelete & "                  INNER JOIN NATUREZA_NIVEL NN ON NAT.ID_NATUREZA_NIVEL = NN.ID"
        strDelete = strDelete & "                  INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_NATUREZA_VIGENCIA = NV.ID"
        strDelete = strDelete & "                  INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
        strDelete = strDelete & "                  INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
        strDelete = strDelete & "                WHERE NORI.ID <> " & 5
        strDelete = strDelete & "               )"

        ' The revenue relationship entry comes before its expense counterpart, and both sit ahead
        ' of NATUREZA_NIVEL and NATUREZA_VIGENCIA.
        subInsereTabelaLista("NATUREZA_RECEITA_RELACIONAMENTO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunSICONFI, True, "")

        ' This is the expense-side counterpart. A relationship row is exported only when
        ' ID_NATUREZA_DESPESA_TORRAVO matches an idNaturezaDespesa in PPANaturezaDespesa and the
        ' linked natureza has a full chain to an origin other than 5. Rows pointing to an expense
        ' nature absent from this base are skipped.
        strSQL1 = " SELECT NDR.*"
        strSQL1 = strSQL1 & " FROM NATUREZA_DESPESA_RELACIONAMENTO NDR"
        strSQL1 = strSQL1 & "   INNER JOIN PPANaturezaDespesa PNR ON PNR.idNaturezaDespesa = NDR.ID_NATUREZA_DESPESA_TORRAVO"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA NAT ON NAT.ID = NDR.ID_NATUREZA"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_NIVEL NN ON NAT.ID_NATUREZA_NIVEL = NN.ID"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_NATUREZA_VIGENCIA = NV.ID"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
        strSQL1 = strSQL1 & " WHERE NORI.ID <> " & 5

        ' Mirrors the SELECT's joins and origin test, so it targets the rows the SELECT exports.
        ' Like the revenue version, it carries no year condition.
        strDelete = " DELETE FROM NATUREZA_DESPESA_RELACIONAMENTO"
        strDelete = strDelete & " WHERE ID IN (SELECT NDR.ID"
        strDelete = strDelete & "                FROM NATUREZA_DESPESA_RELACIONAMENTO NDR"
        strDelete = strDelete & "                  INNER JOIN PPANaturezaDespesa PNR ON PNR.idNaturezaDespesa = NDR.ID_NATUREZA_DESPESA_TORRAVO"
        strDelete = strDelete & "                  INNER JOIN NATUREZA NAT ON NAT.ID = NDR.ID_NATUREZA"
        strDelete = strDelete & "                  INNER JOIN NATUREZA_NIVEL NN ON NAT.ID_NATUREZA_NIVEL = NN.ID"
        strDelete = strDelete & "                  INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_NATUREZA_VIGENCIA = NV.ID"
        strDelete = strDelete & "                  INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
        strDelete = strDelete & "                  INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
        strDelete = strDelete & "                WHERE NORI.ID <> " & 5
        strDelete = strDelete & "               )"

        ' Same connection and functionality as the revenue relationship entry, with an empty last
        ' argument.
        subInsereTabelaLista("NATUREZA_DESPESA_RELACIONAMENTO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunSICONFI, True, "")

        ' Levels are exported by their vigencia's origin alone, and no natureza row is required. A
        ' level with no naturezas is still exported as long as its vigencia links to an origin
        ' other than 5.
        strSQL1 = " SELECT NN.*"
        strSQL1 = strSQL1 & " FROM NATUREZA_NIVEL NN"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_NATUREZA_VIGENCIA = NV.ID"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
        strSQL1 = strSQL1 & " WHERE NORI.ID <> " & 5

        ' Unlike the four NATUREZA-family deletes above, this one also requires the vigencia to
        ' start and end in glbExercicio.
        strDelete = " DELETE FROM NATUREZA_NIVEL"
        strDelete = strDelete & "   WHERE ID IN (SELECT NN.ID"
        strDelete = strDelete & "                  FROM NATUREZA_NIVEL NN"
        strDelete = strDelete & "                    INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_FONTEDESTINACAO_VIGENCIA = NV.ID"
        strDelete = strDelete & "                    INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
        strDelete = strDelete & "                    INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
        strDelete = strDelete & "                 WHERE NORI.ID <> " & 5
        ' With glbExercicio = 2019, the appended text reads AND YEAR(NV.DATA_INICIO_VIGENCIA) =
        ' 2019 AND YEAR(NV.DATA_FINAL_VIGENCIA) = 2019. A vigencia running from 2019 into 2020
        ' fails the second test, so its levels are kept. The value is concatenated directly, so it
        ' must be a plain year number.
        strDelete = strDelete & "                   AND YEAR(NV.DATA_INICIO_VIGENCIA) = " & glbExercicio & " AND YEAR(NV.DATA_FINAL_VIGENCIA) = " & glbExercicio
        strDelete = strDelete & "               )"

        ' NATUREZA_NIVEL is the next-to-last entry of the NATUREZA family, listed after every
        ' table that joins to it.
        subInsereTabelaLista("NATUREZA_NIVEL", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunSICONFI, True, "")

        ' Vigencias are exported only by their tipo origem and origem, with the same origin test.
        ' No level or natureza row has to exist under them.
        strSQL1 = " SELECT NV.*"
        strSQL1 = strSQL1 & " FROM NATUREZA_VIGENCIA NV"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
        strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
        strSQL1 = strSQL1 & " WHERE NORI.ID <> " & 5

        ' Uses the same joins and origin test as the SELECT, plus the start-year and end-year
        ' condition, so only vigencias lying wholly within glbExercicio are targeted. A vigencia
        ' of another exercise with an origin other than 5 is exported by the SELECT but not
        ' reached by this delete.
        strDelete = " DELETE FROM NATUREZA_VIGENCIA"
        strDelete = strDelete & "   WHERE ID IN (SELECT NV.ID"
        strDelete = strDelete & "                  FROM NATUREZA_VIGENCIA NV"
        strDelete = strDelete & "                    INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
        strDelete = strDelete & "                    INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
        strDelete = strDelete & "                 WHERE NORI.ID <> " & 5
        ' Both date columns are compared by year only, so the month and day do not matter: any
        ' vigencia dated within the same calendar year as glbExercicio qualifies.
        strDelete = strDelete & "                   AND YEAR(NV.DATA_INICIO_VIGENCIA) = " & glbExercicio & " AND YEAR(NV.DATA_FINAL_VIGENCIA) = " & glbExercicio
        strDelete = strDelete & "               )"

        ' NATUREZA_VIGENCIA closes the NATUREZA family of this section. The tables
        ' NATUREZA_TIPO_ORIGEM and NATUREZA_ORIGEM, which the joins read, get no entry of their
        ' own in this method.
        subInsereTabelaLista("NATUREZA_VIGENCIA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunSICONFI, True, "")

        ' PLANO_CONTA comes after the whole NATUREZA family, although its vigencia, nivel,
        ' ocorrencia, hierarchy and relationship tables were listed before it. Like them, it
        ' carries no query text.
        subInsereTabelaLista("PLANO_CONTA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunSICONFI, True, "")

        ' SUBFUNCAO_DESPESA is listed before FUNCAO_DESPESA. Both use enuFunFuncao rather than the
        ' SICONFI functionality and pass no query text.
        subInsereTabelaLista("SUBFUNCAO_DESPESA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunFuncao, True, "")
        ' FUNCAO_DESPESA is the last entry without query text in the SICONFI section; every
        ' FONTEDESTINACAO entry after it sends a SELECT and a DELETE.
        subInsereTabelaLista("FUNCAO_DESPESA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, "", "", "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunFuncao, True, "")

        ' FONTEDESTINACAO rows are exported through nivel and vigencia up to
        ' FONTEDESTINACAO_ORIGEM. Here only origin 2 is taken: the filter names one origin,
        ' whereas the NATUREZA filters above exclude one.
        strSQL1 = " SELECT FD.*"
        strSQL1 = strSQL1 & "  FROM FONTEDESTINACAO FD"
        strSQL1 = strSQL1 & "    INNER JOIN FONTEDESTINACAO_NIVEL FDN ON FD.ID_FONTEDESTINACAO_NIVEL = FDN.ID"
        strSQL1 = strSQL1 & "    INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
        strSQL1 = strSQL1 & "    INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
        ' The clause becomes FDO.ID = 2. Fontes of any other origin, including origin 5 handled in
        ' the later block, do not enter this entry.
        strSQL1 = strSQL1 & " WHERE FDO.ID = " & 2

        ' Same joins and origin as the SELECT, with no year condition. This text therefore targets
        ' every origin 2 fonte whatever its vigencia dates, in contrast with the origin 5 deletes
        ' later.
        strDelete = " DELETE FROM FONTEDESTINACAO"
        strDelete = strDelete & "   WHERE ID IN (SELECT FD.ID"
        strDelete = strDelete & "                  FROM FONTEDESTINACAO FD"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_NIVEL FDN ON FD.ID_FONTEDESTINACAO_NIVEL = FDN.ID"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
        strDelete = strDelete & "                 WHERE FDO.ID = " & 2
        strDelete = strDelete & "               )"

        ' Uses enuFunFonteRecursoSICONFI and an empty last argument. The later origin 5 entry for
        ' this same table name differs in both.
        subInsereTabelaLista("FONTEDESTINACAO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunFonteRecursoSICONFI, True, "")

        ' Ocorrencias follow their fonte. The first inner join drops any ocorrencia whose fonte is
        ' missing, and the origin test applies to that fonte's vigencia.
        strSQL1 = "SELECT FDOCOR.*"
        strSQL1 = strSQL1 & " FROM FONTEDESTINACAO_OCORRENCIA FDOCOR"
        strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO FD ON FD.ID = FDOCOR.ID_FONTEDESTINACAO"
        strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_NIVEL FDN ON FD.ID_FONTEDESTINACAO_NIVEL = FDN.ID"
        strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
        strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
        strSQL1 = strSQL1 & " WHERE FDO.ID = " & 2

        ' The delete text is built from the SELECT's joins and the origin 2 test, without a year
        ' condition.
        strDelete = " DELETE FROM FONTEDESTINACAO_OCORRENCIA"
        strDelete = strDelete & "   WHERE ID IN (SELECT FDOCOR.ID"
        strDelete = strDelete & "                  FROM FONTEDESTINACAO_OCORRENCIA FDOCOR"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO FD ON FD.ID = FDOCOR.ID_FONTEDESTINACAO"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_NIVEL FDN ON FD.ID_FONTEDESTINACAO_NIVEL = FDN.ID"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
        strDelete = strDelete & "                 WHERE FDO.ID = " & 2
        strDelete = strDelete & "               )"

        ' The ocorrencia entry is listed right after its fonte, before hierarchy and relationship.
        subInsereTabelaLista("FONTEDESTINACAO_OCORRENCIA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunFonteRecursoSICONFI, True, "")

        ' Hierarchy links are exported by the parent fonte's origin through
        ' ID_FONTEDESTINACAO_PAI; the child's origin is not checked.
        strSQL1 = " SELECT FDH.*"
        strSQL1 = strSQL1 & " FROM FONTEDESTINACAO_HIERARQUIA FDH"
        strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO FD ON FD.ID = FDH.ID_FONTEDESTINACAO_PAI"
        strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_NIVEL FDN ON FD.ID_FONTEDESTINACAO_NIVEL = FDN.ID"
        strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
        strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
        strSQL1 = strSQL1 & " WHERE FDO.ID = " & 2

        ' Targets the same links as the SELECT, through the parent, with no year condition.
        strDelete = " DELETE FROM FONTEDESTINACAO_HIERARQUIA"
        strDelete = strDelete & "   WHERE ID IN (SELECT FDH.ID"
        strDelete = strDelete & "                  FROM FONTEDESTINACAO_HIERARQUIA FDH"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO FD ON FD.ID = FDH.ID_FONTEDESTINACAO_PAI"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_NIVEL FDN ON FD.ID_FONTEDESTINACAO_NIVEL = FDN.ID"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
        strDelete = strDelete & "                 WHERE FDO.ID = " & 2
        strDelete = strDelete & "               )"

        ' Hierarchy entry for origin 2, with SICONFI fonte functionality.
        subInsereTabelaLista("FONTEDESTINACAO_HIERARQUIA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunFonteRecursoSICONFI, True, "")

        ' Relationship rows are exported by the origin of the fonte in ID_FONTEDESTINACAO; no
        ' other column of the row is tested.
        strSQL1 = "SELECT FDREL.*"
        strSQL1 = strSQL1 & " FROM FONTEDESTINACAO_RELACIONAMENTO FDREL"
        strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO FD ON FD.ID = FDREL.ID_FONTEDESTINACAO"
        strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_NIVEL FDN ON FD.ID_FONTEDESTINACAO_NIVEL = FDN.ID"
        strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
        strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
        strSQL1 = strSQL1 & " WHERE FDO.ID = " & 2

        ' Uses the same joins and origin 2 test as the SELECT, with no year condition.
        strDelete = " DELETE FROM FONTEDESTINACAO_RELACIONAMENTO"
        strDelete = strDelete & "   WHERE ID IN (SELECT FDREL.ID"
        strDelete = strDelete & "                  FROM FONTEDESTINACAO_RELACIONAMENTO FDREL"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO FD ON FD.ID = FDREL.ID_FONTEDESTINACAO"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_NIVEL FDN ON FD.ID_FONTEDESTINACAO_NIVEL = FDN.ID"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
        strDelete = strDelete & "                 WHERE FDO.ID = " & 2
        strDelete = strDelete & "               )"

        ' The relationship entry closes the row tables; the origin, vigencia and level entries
        ' follow.
        subInsereTabelaLista("FONTEDESTINACAO_RELACIONAMENTO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunFonteRecursoSICONFI, True, "")

        ' The origin row itself is selected by id alone, with nothing to join, so at most the row
        ' with ID 2 is exported.
        strSQL1 = " SELECT FDO.*"
        strSQL1 = strSQL1 & "  FROM FONTEDESTINACAO_ORIGEM FDO"
        strSQL1 = strSQL1 & " WHERE FDO.ID = " & 2

        ' The delete and the SELECT both read ID = 2, so they address the same single row.
        strDelete = " DELETE FROM FONTEDESTINACAO_ORIGEM"
        strDelete = strDelete & " WHERE ID = " & 2

        ' FONTEDESTINACAO_ORIGEM is listed before FONTEDESTINACAO_VIGENCIA and
        ' FONTEDESTINACAO_NIVEL, although those tables join to it. The NATUREZA family, by
        ' contrast, has no origin entry of its own.
        subInsereTabelaLista("FONTEDESTINACAO_ORIGEM", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunFonteRecursoSICONFI, True, "")

        ' Vigencias are exported through their own ID_FONTEDESTINACAO_ORIGEM link to origin 2, for
        ' every year.
        strSQL1 = " SELECT FDV.*"
        strSQL1 = strSQL1 & "  FROM FONTEDESTINACAO_VIGENCIA FDV"
        strSQL1 = strSQL1 & "     INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
        strSQL1 = strSQL1 & " WHERE FDO.ID = " & 2

        ' Uses the same join and origin test as the SELECT, with no year condition, so this text
        ' targets origin 2 vigencias of any period.
        strDelete = " DELETE FROM FONTEDESTINACAO_VIGENCIA"
        strDelete = strDelete & "   WHERE ID IN (SELECT FDV.ID"
        strDelete = strDelete & "                  FROM FONTEDESTINACAO_VIGENCIA FDV"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
        strDelete = strDelete & "                 WHERE FDO.ID = " & 2
        strDelete = strDelete & "               )"

        ' Vigencia entry for origin 2, placed after the origin entry and before the level entry.
        subInsereTabelaLista("FONTEDESTINACAO_VIGENCIA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunFonteRecursoSICONFI, True, "")

        ' Levels are exported through their vigencia's origin. As with NATUREZA_NIVEL, a level
        ' with no fonte rows is still exported.
        strSQL1 = "SELECT FDN.*"
        strSQL1 = strSQL1 & " FROM FONTEDESTINACAO_NIVEL FDN"
        strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
        strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
        strSQL1 = strSQL1 & " WHERE FDO.ID = " & 2

        ' Uses the same joins and origin 2 test as the SELECT, with no year condition.
        strDelete = " DELETE FROM FONTEDESTINACAO_NIVEL"
        strDelete = strDelete & "   WHERE ID IN (SELECT FDN.ID"
        strDelete = strDelete & "                  FROM FONTEDESTINACAO_NIVEL FDN"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
        strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
        strDelete = strDelete & "                 WHERE FDO.ID = " & 2
        strDelete = strDelete & "               )"

        ' This closes the origin 2 fonte family. The de-para entries below follow, then the SIGFIS
        ' block, which is added only under its exercise and UF condition.
        subInsereTabelaLista("FONTEDESTINACAO_NIVEL", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunFonteRecursoSICONFI, True, "")
        '--------------- [ Fim SICONFI ] ---------------

        '--------------- [ Inicio PROGOV-RJ ] ---------------
        If (glbExercicio = 2018) Then
            ' Only an exercise of exactly 2018 adds the revenue-nature de-para entry; other years
            ' skip both the SELECT and the entry. The SELECT adds two computed codes from
            ' dbo.funRetornacdNaturezaReceita, one for the DE id and one for the PARA id.
            strSQL1 = "SELECT * , "
            strSQL1 = strSQL1 & " dbo.funRetornacdNaturezaReceita(idNaturezaReceitaDE) as cdNaturezaReceitaDE, "
            strSQL1 = strSQL1 & " dbo.funRetornacdNaturezaReceita(idNaturezaReceitaPARA) as cdNaturezaReceitaPARA "
            ' Val turns glbExercicio into a number before 1 is subtracted, so for 2018 the clause
            ' reads dtAnoExercicio = 2017. The entry carries the previous year's de-para rows, not
            ' those of the current exercise.
            strSQL1 = strSQL1 & " FROM PPARelacionamentoDEPARANaturezaReceita WHERE dtAnoExercicio = " & Val(glbExercicio) - 1

            ' The DELETE also names the previous year but keeps only rows with ehPadrao = 'S'. The
            ' SELECT takes every row of that year, so rows with another ehPadrao value are
            ' exported but not targeted by this delete.
            subInsereTabelaLista("PPARelacionamentoDEPARANaturezaReceita", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1,
                                "DELETE FROM PPARelacionamentoDEPARANaturezaReceita WHERE ehPadrao = 'S' AND dtAnoExercicio = " & Val(glbExercicio) - 1,
                                "cdNaturezaReceitaDE,cdNaturezaReceitaPARA", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunRelacionamentoNaturezasReceitas, True, "")
        End If

        ' Added for every exercise, with no SELECT text. The DELETE covers only rows flagged
        ' ehPadrao = 'S' in the current exercise: with glbExercicio 2020 it reads dtAnoExercicio =
        ' 2020. Rows of other years, or with another ehPadrao value, fall outside it.
        subInsereTabelaLista("PPARelacionamentoDEPARAFonteRecurso", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod,
                             "", "DELETE FROM PPARelacionamentoDEPARAFonteRecurso WHERE ehPadrao = 'S' AND dtAnoExercicio = " & Val(glbExercicio), "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunRelacionamentoFonteRecurso, True, "")

        ' Same shape as the fonte recurso entry: no SELECT, a DELETE limited to the standard 'S'
        ' rows of the current exercise, and its own relationship functionality.
        subInsereTabelaLista("PPARelacionamentoDEPARACodigoAplicacao", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod,
                             "", "DELETE FROM PPARelacionamentoDEPARACodigoAplicacao WHERE ehPadrao = 'S' AND dtAnoExercicio = " & Val(glbExercicio), "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunRelacionamentoCodigoAplicacao, True, "")
        '--------------- [ Fim PROGOV-RJ ] ---------------

        '--------------- [ Inicio SIGFIS ] ---------------
        If (glbExercicio >= 2019) AndAlso (glbUFPrefeitura = "RJ") Then
            ' Only when glbExercicio is 2019 or later and glbUFPrefeitura equals RJ; AndAlso skips
            ' the UF test once the year test fails. The block lists the same FONTEDESTINACAO and
            ' NATUREZA tables as above, but only for origin 5. Exercise 2018 with RJ, or 2020 with
            ' another UF, adds none of these entries.
            strSQL1 = "SELECT FD.*"
            strSQL1 = strSQL1 & " FROM FONTEDESTINACAO FD"
            strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_NIVEL FDN ON FD.ID_FONTEDESTINACAO_NIVEL = FDN.ID"
            strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
            strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
            ' Takes fontes whose vigencia links to origin 5. The SELECT has no year condition, so
            ' fontes from earlier vigencias of that origin are exported too.
            strSQL1 = strSQL1 & " WHERE FDO.ID = " & 5

            ' Uses the same joins and origin 5 test as the SELECT, narrowed to vigencias that
            ' start and end in glbExercicio.
            strDelete = " DELETE FROM FONTEDESTINACAO"
            strDelete = strDelete & "   WHERE ID IN (SELECT FD.ID"
            strDelete = strDelete & "                  FROM FONTEDESTINACAO FD"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_NIVEL FDN ON FD.ID_FONTEDESTINACAO_NIVEL = FDN.ID"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
            strDelete = strDelete & "                 WHERE FDO.ID = " & 5
            ' For glbExercicio = 2021 this appends AND YEAR(FDV.DATA_INICIO_VIGENCIA) = 2021 AND
            ' YEAR(FDV.DATA_FINAL_VIGENCIA) = 2021. A fonte whose vigencia starts in 2020 is
            ' exported by the SELECT but is outside this delete.
            strDelete = strDelete & "                   AND YEAR(FDV.DATA_INICIO_VIGENCIA) = " & glbExercicio & " AND YEAR(FDV.DATA_FINAL_VIGENCIA) = " & glbExercicio
            strDelete = strDelete & "               )"

            ' The table name repeats the origin 2 entry added earlier. The last argument, empty in
            ' every entry outside this block, carries FONTEDESTINACAO_SIGFIS, so the two entries
            ' differ there and in their functionality. Every table in this block follows the same
            ' pattern: its name with a _SIGFIS suffix.
            subInsereTabelaLista("FONTEDESTINACAO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunFonteRecursoSIGFIS, True, "FONTEDESTINACAO_SIGFIS")

            ' Ocorrencias of origin 5 fontes, reached through their fonte's chain. The SELECT
            ' itself has no year condition.
            strSQL1 = "SELECT FDOCOR.*"
            strSQL1 = strSQL1 & " FROM FONTEDESTINACAO_OCORRENCIA FDOCOR"
            strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO FD ON FD.ID = FDOCOR.ID_FONTEDESTINACAO"
            strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_NIVEL FDN ON FD.ID_FONTEDESTINACAO_NIVEL = FDN.ID"
            strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
            strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
            strSQL1 = strSQL1 & " WHERE FDO.ID = " & 5

            ' Deletes through the same chain, with the origin 5 test and both vigencia dates in
            ' glbExercicio.
            strDelete = " DELETE FROM FONTEDESTINACAO_OCORRENCIA"
            strDelete = strDelete & "   WHERE ID IN (SELECT FDOCOR.ID"
            strDelete = strDelete & "                  FROM FONTEDESTINACAO_OCORRENCIA FDOCOR"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO FD ON FD.ID = FDOCOR.ID_FONTEDESTINACAO"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_NIVEL FDN ON FD.ID_FONTEDESTINACAO_NIVEL = FDN.ID"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
            strDelete = strDelete & "                 WHERE FDO.ID = " & 5
            strDelete = strDelete & "                   AND YEAR(FDV.DATA_INICIO_VIGENCIA) = " & glbExercicio & " AND YEAR(FDV.DATA_FINAL_VIGENCIA) = " & glbExercicio
            strDelete = strDelete & "               )"

            ' The key FONTEDESTINACAO_OCORRENCIA_SIGFIS sets this entry apart from the origin 2
            ' entry for the same table.
            subInsereTabelaLista("FONTEDESTINACAO_OCORRENCIA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunFonteRecursoSIGFIS, True, "FONTEDESTINACAO_OCORRENCIA_SIGFIS")

            ' Hierarchy links whose parent fonte has origin 5; the child's origin is not tested.
            strSQL1 = " SELECT FDH.*"
            strSQL1 = strSQL1 & " FROM FONTEDESTINACAO_HIERARQUIA FDH"
            strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO FD ON FD.ID = FDH.ID_FONTEDESTINACAO_PAI"
            strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_NIVEL FDN ON FD.ID_FONTEDESTINACAO_NIVEL = FDN.ID"
            strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
            strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
            strSQL1 = strSQL1 & " WHERE FDO.ID = " & 5

            ' Deletes links selected through the parent's chain, origin 5, and the exercise year
            ' on both vigencia dates.
            strDelete = " DELETE FROM FONTEDESTINACAO_HIERARQUIA"
            strDelete = strDelete & "   WHERE ID IN (SELECT FDH.ID"
            strDelete = strDelete & "                  FROM FONTEDESTINACAO_HIERARQUIA FDH"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO FD ON FD.ID = FDH.ID_FONTEDESTINACAO_PAI"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_NIVEL FDN ON FD.ID_FONTEDESTINACAO_NIVEL = FDN.ID"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
            strDelete = strDelete & "                 WHERE FDO.ID = " & 5
            strDelete = strDelete & "                   AND YEAR(FDV.DATA_INICIO_VIGENCIA) = " & glbExercicio & " AND YEAR(FDV.DATA_FINAL_VIGENCIA) = " & glbExercicio
            strDelete = strDelete & "               )"

            ' Hierarchy entry for origin 5, keyed FONTEDESTINACAO_HIERARQUIA_SIGFIS.
            subInsereTabelaLista("FONTEDESTINACAO_HIERARQUIA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunFonteRecursoSIGFIS, True, "FONTEDESTINACAO_HIERARQUIA_SIGFIS")

            ' Relationship rows tied to an origin 5 fonte through ID_FONTEDESTINACAO, for every
            ' vigencia year.
            strSQL1 = "SELECT FDREL.*"
            strSQL1 = strSQL1 & " FROM FONTEDESTINACAO_RELACIONAMENTO FDREL"
            strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO FD ON FD.ID = FDREL.ID_FONTEDESTINACAO"
            strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_NIVEL FDN ON FD.ID_FONTEDESTINACAO_NIVEL = FDN.ID"
            strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
            strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
            strSQL1 = strSQL1 & " WHERE FDO.ID = " & 5

            ' The delete keeps the SELECT's joins and adds the year condition, so relationships
            ' from older origin 5 vigencias are exported but not targeted.
            strDelete = " DELETE FROM FONTEDESTINACAO_RELACIONAMENTO"
            strDelete = strDelete & "   WHERE ID IN (SELECT FDREL.ID"
            strDelete = strDelete & "                  FROM FONTEDESTINACAO_RELACIONAMENTO FDREL"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO FD ON FD.ID = FDREL.ID_FONTEDESTINACAO"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_NIVEL FDN ON FD.ID_FONTEDESTINACAO_NIVEL = FDN.ID"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
            strDelete = strDelete & "                 WHERE FDO.ID = " & 5
            strDelete = strDelete & "                   AND YEAR(FDV.DATA_INICIO_VIGENCIA) = " & glbExercicio & " AND YEAR(FDV.DATA_FINAL_VIGENCIA) = " & glbExercicio
            strDelete = strDelete & "               )"

            ' Relationship entry for origin 5, keyed FONTEDESTINACAO_RELACIONAMENTO_SIGFIS.
            subInsereTabelaLista("FONTEDESTINACAO_RELACIONAMENTO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunFonteRecursoSIGFIS, True, "FONTEDESTINACAO_RELACIONAMENTO_SIGFIS")

            ' Only the origin row with ID 5 is exported; no other column is checked.
            strSQL1 = " SELECT FDO.*"
            strSQL1 = strSQL1 & "  FROM FONTEDESTINACAO_ORIGEM FDO"
            strSQL1 = strSQL1 & " WHERE FDO.ID = " & 5

            ' This is the only delete in this block with no year condition, since no vigencia is
            ' joined. It targets the single row ID 5.
            strDelete = " DELETE FROM FONTEDESTINACAO_ORIGEM"
            strDelete = strDelete & " WHERE ID = " & 5

            ' Origin entry keyed FONTEDESTINACAO_ORIGEM_SIGFIS, placed before the vigencia and
            ' level entries, as in the origin 2 family.
            subInsereTabelaLista("FONTEDESTINACAO_ORIGEM", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunFonteRecursoSIGFIS, True, "FONTEDESTINACAO_ORIGEM_SIGFIS")

            ' Vigencias linked directly to origin 5, for every year.
            strSQL1 = " SELECT FDV.*"
            strSQL1 = strSQL1 & "  FROM FONTEDESTINACAO_VIGENCIA FDV"
            strSQL1 = strSQL1 & "     INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
            strSQL1 = strSQL1 & " WHERE FDO.ID = " & 5

            ' Narrowed to vigencias lying within glbExercicio: both DATA_INICIO_VIGENCIA and
            ' DATA_FINAL_VIGENCIA must fall in that year.
            strDelete = " DELETE FROM FONTEDESTINACAO_VIGENCIA"
            strDelete = strDelete & "   WHERE ID IN (SELECT FDV.ID"
            strDelete = strDelete & "                  FROM FONTEDESTINACAO_VIGENCIA FDV"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
            strDelete = strDelete & "                 WHERE FDO.ID = " & 5
            strDelete = strDelete & "                   AND YEAR(FDV.DATA_INICIO_VIGENCIA) = " & glbExercicio & " AND YEAR(FDV.DATA_FINAL_VIGENCIA) = " & glbExercicio
            strDelete = strDelete & "               )"

            ' Vigencia entry for origin 5, keyed FONTEDESTINACAO_VIGENCIA_SIGFIS.
            subInsereTabelaLista("FONTEDESTINACAO_VIGENCIA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunFonteRecursoSIGFIS, True, "FONTEDESTINACAO_VIGENCIA_SIGFIS")

            ' Levels under origin 5 vigencias, for all years. A level with no fontes is still
            ' exported.
            strSQL1 = "SELECT FDN.*"
            strSQL1 = strSQL1 & " FROM FONTEDESTINACAO_NIVEL FDN"
            strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
            strSQL1 = strSQL1 & "   INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
            strSQL1 = strSQL1 & " WHERE FDO.ID = " & 5

            ' Uses the same joins and origin 5 test, limited to vigencias of the current exercise.
            strDelete = " DELETE FROM FONTEDESTINACAO_NIVEL"
            strDelete = strDelete & "   WHERE ID IN (SELECT FDN.ID"
            strDelete = strDelete & "                  FROM FONTEDESTINACAO_NIVEL FDN"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_VIGENCIA FDV ON FDN.ID_FONTEDESTINACAO_VIGENCIA = FDV.ID"
            strDelete = strDelete & "                    INNER JOIN FONTEDESTINACAO_ORIGEM FDO ON FDO.ID = FDV.ID_FONTEDESTINACAO_ORIGEM"
            strDelete = strDelete & "                 WHERE FDO.ID = " & 5
            strDelete = strDelete & "                   AND YEAR(FDV.DATA_INICIO_VIGENCIA) = " & glbExercicio & " AND YEAR(FDV.DATA_FINAL_VIGENCIA) = " & glbExercicio
            strDelete = strDelete & "               )"

            ' This is the last fonte entry of the block; the origin 5 NATUREZA entries follow.
            subInsereTabelaLista("FONTEDESTINACAO_NIVEL", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunFonteRecursoSIGFIS, True, "FONTEDESTINACAO_NIVEL_SIGFIS")

            ' NATUREZA rows whose chain reaches origin 5, using the same joins as the SICONFI
            ' NATUREZA SELECT but with = 5 instead of <> 5. While this block is active, a natureza
            ' with a full chain falls into exactly one of the two entries.
            strSQL1 = "SELECT N.*"
            strSQL1 = strSQL1 & " FROM NATUREZA N"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_NIVEL NN ON N.ID_FONTEDESTINACAO_NIVEL = NN.ID"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_FONTEDESTINACAO_VIGENCIA = NV.ID"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
            strSQL1 = strSQL1 & " WHERE NORI.ID = " & 5

            ' Uses the same joins as the SELECT with origin 5, plus the exercise year on both
            ' vigencia dates, a test the SICONFI NATUREZA delete does not have.
            strDelete = " DELETE FROM NATUREZA"
            strDelete = strDelete & "   WHERE ID IN (SELECT N.ID"
            strDelete = strDelete & "                  FROM NATUREZA N"
            strDelete = strDelete & "                    INNER JOIN NATUREZA_NIVEL NN ON N.ID_FONTEDESTINACAO_NIVEL = NN.ID"
            strDelete = strDelete & "                    INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_FONTEDESTINACAO_VIGENCIA = NV.ID"
            strDelete = strDelete & "                    INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
            strDelete = strDelete & "                    INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
            strDelete = strDelete & "                 WHERE NORI.ID = " & 5
            strDelete = strDelete & "                   AND YEAR(NV.DATA_INICIO_VIGENCIA) = " & glbExercicio & " AND YEAR(NV.DATA_FINAL_VIGENCIA) = " & glbExercicio
            strDelete = strDelete & "               )"

            ' The functionality switches to enuFunNaturezaSIGFIS and the key to NATUREZA_SIGFIS,
            ' since NATUREZA was already listed for the other origins.
            subInsereTabelaLista("NATUREZA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunNaturezaSIGFIS, True, "NATUREZA_SIGFIS")

            ' Ocorrencias whose natureza reaches origin 5. The inner join on NATUREZA drops
            ' ocorrencias whose natureza is missing.
            strSQL1 = " SELECT NO.*"
            strSQL1 = strSQL1 & " FROM NATUREZA_OCORRENCIA NO"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA NAT ON NAT.ID = NO.ID_NATUREZA"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_NIVEL NN ON NAT.ID_NATUREZA_NIVEL = NN.ID"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_NATUREZA_VIGENCIA = NV.ID"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
            strSQL1 = strSQL1 & " WHERE NORI.ID = " & 5

            ' Deletes through the natureza, with the origin 5 test and the year condition on the
            ' vigencia.
            strDelete = " DELETE FROM NATUREZA_OCORRENCIA"
            strDelete = strDelete & "   WHERE ID IN (SELECT NO.ID"
            strDelete = strDelete & "                  FROM NATUREZA_OCORRENCIA NO"
            strDelete = strDelete & "                    INNER JOIN NATUREZA NAT ON NAT.ID = NO.ID_NATUREZA"
            strDelete = strDelete & "                    INNER JOIN NATUREZA_NIVEL NN ON N.ID_FONTEDESTINACAO_NIVEL = NN.ID"
            strDelete = strDelete & "                    INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_FONTEDESTINACAO_VIGENCIA = NV.ID"
            strDelete = strDelete & "                    INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
            strDelete = strDelete & "                    INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
            strDelete = strDelete & "                 WHERE NORI.ID = " & 5
            strDelete = strDelete & "                   AND YEAR(NV.DATA_INICIO_VIGENCIA) = " & glbExercicio & " AND YEAR(NV.DATA_FINAL_VIGENCIA) = " & glbExercicio
            strDelete = strDelete & "               )"

            ' Ocorrencia entry for origin 5, keyed NATUREZA_OCORRENCIA_SIGFIS.
            subInsereTabelaLista("NATUREZA_OCORRENCIA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunNaturezaSIGFIS, True, "NATUREZA_OCORRENCIA_SIGFIS")

            ' Hierarchy links are judged by the parent natureza's origin, here origin 5, through
            ' ID_NATUREZA_PAI.
            strSQL1 = " SELECT NH.*"
            strSQL1 = strSQL1 & " FROM NATUREZA_HIERARQUIA NH"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA NAT ON NAT.ID = NH.ID_NATUREZA_PAI"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_NIVEL NN ON NAT.ID_NATUREZA_NIVEL = NN.ID"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_NATUREZA_VIGENCIA = NV.ID"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
            strSQL1 = strSQL1 & " WHERE NORI.ID = " & 5

            ' The delete adds the year condition to the parent-based origin 5 selection.
            strDelete = " DELETE FROM NATUREZA_HIERARQUIA"
            strDelete = strDelete & "   WHERE ID IN (SELECT NH.ID"
            strDelete = strDelete & "                  FROM NATUREZA_HIERARQUIA NH"
            strDelete = strDelete & "                    INNER JOIN NATUREZA NAT ON NAT.ID = NH.ID_NATUREZA_PAI"
            strDelete = strDelete & "                    INNER JOIN NATUREZA_NIVEL NN ON N.ID_FONTEDESTINACAO_NIVEL = NN.ID"
            strDelete = strDelete & "                    INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_FONTEDESTINACAO_VIGENCIA = NV.ID"
            strDelete = strDelete & "                    INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
            strDelete = strDelete & "                    INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
            strDelete = strDelete & "                 WHERE NORI.ID = " & 5
            strDelete = strDelete & "                   AND YEAR(NV.DATA_INICIO_VIGENCIA) = " & glbExercicio & " AND YEAR(NV.DATA_FINAL_VIGENCIA) = " & glbExercicio
            strDelete = strDelete & "               )"

            ' Hierarchy entry keyed NATUREZA_HIERARQUIA_SIGFIS.
            subInsereTabelaLista("NATUREZA_HIERARQUIA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunNaturezaSIGFIS, True, "NATUREZA_HIERARQUIA_SIGFIS")

            ' Origin 5 revenue relationships, still restricted by the inner join to
            ' PPANaturezaReceita. A link to a receita not present in this base is neither exported
            ' nor targeted by the delete.
            strSQL1 = " SELECT NRR.*"
            strSQL1 = strSQL1 & " FROM NATUREZA_RECEITA_RELACIONAMENTO NRR"
            strSQL1 = strSQL1 & "   INNER JOIN PPANaturezaReceita PNR ON PNR.idNaturezaReceita = NRR.ID_NATUREZA_RECEITA_TORRAVO"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA NAT ON NAT.ID = NRR.ID_NATUREZA"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_NIVEL NN ON NAT.ID_NATUREZA_NIVEL = NN.ID"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_NATUREZA_VIGENCIA = NV.ID"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
            strSQL1 = strSQL1 & " WHERE NORI.ID = " & 5

            ' The delete subquery keeps the SELECT's joins and origin 5 test and adds the year
            ' condition on the vigencia.
            strDelete = " DELETE FROM NATUREZA_RECEITA_RELACIONAMENTO"
            strDelete = strDelete & " WHERE ID IN (SELECT NRR.ID"
            strDelete = strDelete & "                FROM NATUREZA_RECEITA_RELACIONAMENTO NRR"
            strDelete = strDelete & "                  INNER JOIN PPANaturezaReceita PNR ON PNR.idNaturezaReceita = NRR.ID_NATUREZA_RECEITA_TORRAVO"
            strDelete = strDelete & "                  INNER JOIN NATUREZA NAT ON NAT.ID = NRR.ID_NATUREZA"
            strDelete = strDelete & "                  INNER JOIN NATUREZA_NIVEL NN ON NAT.ID_NATUREZA_NIVEL = NN.ID"
            strDelete = strDelete & "                  INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_NATUREZA_VIGENCIA = NV.ID"
            strDelete = strDelete & "                  INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
            strDelete = strDelete & "                  INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
            strDelete = strDelete & "                WHERE NORI.ID = " & 5
            strDelete = strDelete & "                  AND YEAR(NV.DATA_INICIO_VIGENCIA) = " & glbExercicio & " AND YEAR(NV.DATA_FINAL_VIGENCIA) = " & glbExercicio
            strDelete = strDelete & "               )"

            ' Revenue relationship entry keyed NATUREZA_RECEITA_RELACIONAMENTO_SIGFIS.
            subInsereTabelaLista("NATUREZA_RECEITA_RELACIONAMENTO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunNaturezaSIGFIS, True, "NATUREZA_RECEITA_RELACIONAMENTO_SIGFIS")

            ' Expense relationships of origin 5, restricted to expense natures that exist in
            ' PPANaturezaDespesa.
            strSQL1 = " SELECT NDR.*"
            strSQL1 = strSQL1 & " FROM NATUREZA_DESPESA_RELACIONAMENTO NDR"
            strSQL1 = strSQL1 & "   INNER JOIN PPANaturezaDespesa PNR ON PNR.idNaturezaDespesa = NDR.ID_NATUREZA_DESPESA_TORRAVO"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA NAT ON NAT.ID = NDR.ID_NATUREZA"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_NIVEL NN ON NAT.ID_NATUREZA_NIVEL = NN.ID"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_NATUREZA_VIGENCIA = NV.ID"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
            strSQL1 = strSQL1 & " WHERE NORI.ID = " & 5

            ' Uses the same joins and origin 5 test as the SELECT, narrowed to vigencias within
            ' glbExercicio.
            strDelete = " DELETE FROM NATUREZA_DESPESA_RELACIONAMENTO"
            strDelete = strDelete & " WHERE ID IN (SELECT NDR.ID"
            strDelete = strDelete & "                FROM NATUREZA_DESPESA_RELACIONAMENTO NDR"
            strDelete = strDelete & "                  INNER JOIN PPANaturezaDespesa PNR ON PNR.idNaturezaDespesa = NDR.ID_NATUREZA_DESPESA_TORRAVO"
            strDelete = strDelete & "                  INNER JOIN NATUREZA NAT ON NAT.ID = NDR.ID_NATUREZA"
            strDelete = strDelete & "                  INNER JOIN NATUREZA_NIVEL NN ON NAT.ID_NATUREZA_NIVEL = NN.ID"
            strDelete = strDelete & "                  INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_NATUREZA_VIGENCIA = NV.ID"
            strDelete = strDelete & "                  INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
            strDelete = strDelete & "                  INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
            strDelete = strDelete & "                WHERE NORI.ID = " & 5
            strDelete = strDelete & "                   AND YEAR(NV.DATA_INICIO_VIGENCIA) = " & glbExercicio & " AND YEAR(NV.DATA_FINAL_VIGENCIA) = " & glbExercicio
            strDelete = strDelete & "               )"

            ' Expense relationship entry keyed NATUREZA_DESPESA_RELACIONAMENTO_SIGFIS.
            subInsereTabelaLista("NATUREZA_DESPESA_RELACIONAMENTO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunNaturezaSIGFIS, True, "NATUREZA_DESPESA_RELACIONAMENTO_SIGFIS")


            ' Levels of origin 5 vigencias, exported whether or not any natureza uses them.
            strSQL1 = " SELECT NN.*"
            strSQL1 = strSQL1 & " FROM NATUREZA_NIVEL NN"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_NATUREZA_VIGENCIA = NV.ID"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
            strSQL1 = strSQL1 & " WHERE NORI.ID = " & 5

            ' The delete is narrowed by origin 5 and by the vigencia starting and ending in
            ' glbExercicio.
            strDelete = " DELETE FROM NATUREZA_NIVEL"
            strDelete = strDelete & "   WHERE ID IN (SELECT NN.ID"
            strDelete = strDelete & "                  FROM NATUREZA_NIVEL NN"
            strDelete = strDelete & "                    INNER JOIN NATUREZA_VIGENCIA NV ON NN.ID_FONTEDESTINACAO_VIGENCIA = NV.ID"
            strDelete = strDelete & "                    INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
            strDelete = strDelete & "                    INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
            strDelete = strDelete & "                 WHERE NORI.ID = " & 5
            strDelete = strDelete & "                   AND YEAR(NV.DATA_INICIO_VIGENCIA) = " & glbExercicio & " AND YEAR(NV.DATA_FINAL_VIGENCIA) = " & glbExercicio
            strDelete = strDelete & "               )"

            ' Level entry keyed NATUREZA_NIVEL_SIGFIS, listed after every natureza table of the
            ' block.
            subInsereTabelaLista("NATUREZA_NIVEL", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunNaturezaSIGFIS, True, "NATUREZA_NIVEL_SIGFIS")

            ' Origin 5 vigencias of every year are exported. The paired delete below covers only
            ' those of the current exercise.
            strSQL1 = " SELECT NV.*"
            strSQL1 = strSQL1 & " FROM NATUREZA_VIGENCIA NV"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
            strSQL1 = strSQL1 & "   INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
            strSQL1 = strSQL1 & " WHERE NORI.ID = " & 5

            ' Uses the same joins as the SELECT, with origin 5 and both vigencia dates in
            ' glbExercicio.
            strDelete = " DELETE FROM NATUREZA_VIGENCIA"
            strDelete = strDelete & "   WHERE ID IN (SELECT NV.ID"
            strDelete = strDelete & "                  FROM NATUREZA_VIGENCIA NV"
            strDelete = strDelete & "                    INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM"
            strDelete = strDelete & "                    INNER JOIN NATUREZA_ORIGEM NORI ON NORI.ID = NTO.ID_NATUREZA_ORIGEM"
            strDelete = strDelete & "                 WHERE NORI.ID = " & 5
            strDelete = strDelete & "                   AND YEAR(NV.DATA_INICIO_VIGENCIA) = " & glbExercicio & " AND YEAR(NV.DATA_FINAL_VIGENCIA) = " & glbExercicio
            strDelete = strDelete & "               )"

            ' This is the final entry of the method. Nothing after this If adds to
            ' glfListaTabelas.
            subInsereTabelaLista("NATUREZA_VIGENCIA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.eFinConexaoObmeVio_Prod, strSQL1, strDelete, "", enumContainerDBServico.enuInsert, "", "", enuFuncionalidade.enuFunNaturezaSIGFIS, True, "NATUREZA_VIGENCIA_SIGFIS")
        End If

        '--------------- [ Fim SIGFIS ] ---------------
    End Sub

End Class
