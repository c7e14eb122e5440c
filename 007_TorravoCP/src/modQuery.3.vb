' Brings two SQL Server databases, reached through glbDatabaseMvtoODBC and glbDataBasePAODBC, up
' to a fixed set of indexes by checking for each index and creating it only when it is absent.
' funCriaIndices works through the list from top to bottom and stops at the first call that fails,
' returning False; it returns True only after the last step succeeds. The first part tests for an
' index with a SELECT on sysindexes through supCreateRecordset and then reads the EOF flag of the
' shared glbSnapShot recordset, so each test must stay directly before its EOF check. After
' glbSnapShot is closed, the rest checks with fugExisteIndice and creates with supExecutaSQL. A
' few steps are gated by fugExisteCampoTabela or fugExisteTabela so that their DDL runs only where
' the columns or table it names exist.
Imports SULibrary

Partial Public Module modQuery

    ''' <summary>
    ''' Returns True when every step has either found its index or created it. Two cases differ: the
    ''' clustered indexes on MovimentoCronograma and MovimentoNota are dropped and rebuilt on each
    ''' call, and the FUNDAMENTO_LEGAL unique index may be skipped without failing. Each
    ''' nonclustered step checks before it creates, so a second call finds what the first built and
    ''' skips those CREATEs. A call made after a False return keeps what earlier steps built and
    ''' picks up at the step that failed.
    ''' </summary>
    Public Function funCriaIndices() As Boolean
        ' sysindexes is filtered by index name only, with no table filter, so a same-named index
        ' on any table of that database counts as present. An index with the same columns under
        ' another name does not stop creation. An existing idx_infra_001 with different columns is
        ' left as it is and never replaced.
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_001'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        ' EOF True means the SELECT matched no row, so the name is absent and creation follows.
        ' The test reads the shared glbSnapShot rather than a local result, so keep it directly
        ' after the SELECT it belongs to.
        If glbSnapShot.EOF Then
            ' DDL goes through the same recordset helper as the queries, with dbOpenDynaset
            ' passed. If the CREATE fails, for example because the table or a column is not in
            ' that database, the helper returns False and the function stops here. The key order
            ' (cdUnidadeGestora, nrSequencia) allows a seek on cdUnidadeGestora alone or on both
            ' columns, but not on nrSequencia alone.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_001 ON [dbo].[MovimentoCronograma] ([cdUnidadeGestora],[nrSequencia])", , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        ' Each pair passes one connection to both its SELECT and its CREATE. The sysindexes query
        ' only sees indexes in the database it runs against, so a pair split across the two
        ' connections would check one database and build in the other.
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_002'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' INCLUDE columns are stored only in the leaf rows and are not part of the key. A
            ' query that filters on cdUnidadeGestora and dtAnoEmissao and reads only these six
            ' extra columns can be answered from the index without reading the MOVIMENTO rows
            ' themselves.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_002 ON [dbo].[MOVIMENTO] ([cdUnidadeGestora],[dtAnoEmissao]) INCLUDE ([nrSequenciaSistema],[nrSequencia],[cdDespesa],[cdTipoMovimento],[vlMovimento],[idStatusLiquidacao])", , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        ' This name does not follow the idx_infra_ numbering, but existence is still matched only
        ' by the literal name in the WHERE clause. Changing the name here would build a second
        ' index on nrVersaoSistema on the next call rather than rename the existing one.
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_nrVersaoSistema'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Single key column with no INCLUDE list, so any lookup through it that needs other
            ' MOVIMENTO columns still has to fetch them from the table.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_nrVersaoSistema ON [dbo].[MOVIMENTO] ([nrVersaoSistema])", , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        ' First pair against glbDataBasePAODBC. Both the existence query and the CREATE below use
        ' that connection, because PPAPlanoContaGruposContas is addressed there.
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_003'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' A key on cdContaContabil alone, with nothing included. Idx_infra_010 further down
            ' covers the same table from the idPlanoContaGrupos side.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_003 ON [dbo].[PPAPlanoContaGruposContas] ([cdContaContabil])", , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_004'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Leads with nrSequencia, unlike idx_infra_002 on the same table, which leads with
            ' cdUnidadeGestora. A filter on nrSequencia alone can seek here and read
            ' nrSequenciaSistema and cdUnidadeGestora from the leaf.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_004 ON [dbo].[MOVIMENTO] ([nrSequencia]) INCLUDE ([nrSequenciaSistema],[cdUnidadeGestora])", , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_005'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Equality filters on idTipoConta and idSituacao can seek on both keys, and
            ' cdContaContabil, dsConta and dtAlteracao come from the leaf without a lookup into
            ' PPAPlanoContaOcorrencia.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_005 ON [dbo].[PPAPlanoContaOcorrencia] ([idTipoConta],[idSituacao]) INCLUDE ([cdContaContabil],[dsConta],[dtAlteracao])", , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_006'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Keys (cdUnidadeGestora, idPlanoContaNivel) on PPAPlanoConta. The three included
            ' columns let a listing of accounts per unit and level be read from the index alone.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_006 ON [dbo].[PPAPlanoConta] ([cdUnidadeGestora],[idPlanoContaNivel]) INCLUDE ([cdContaContabil],[cdNivelContabil],[idPlanoContaVigencia])", , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_007'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' A second MovimentoCronograma index, keyed by unit, nrReserva and
            ' cdTipoMovimentoCronograma. Because dtMesCronograma and vlMovimentoCronograma are
            ' included, month-by-month values for one reservation and type can be read from the
            ' index alone.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_007 ON [dbo].[MovimentoCronograma] ([cdUnidadeGestora],[nrReserva],[cdTipoMovimentoCronograma]) INCLUDE ([dtMesCronograma],[vlMovimentoCronograma])", , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_008'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Idx_infra_008 and idx_infra_009 below have one shape on two tables: a single
            ' idSituacao key, with the parent id and dtAlteracao included.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_008 ON [dbo].[PPANaturezaReceitaOcorrencia] ([idSituacao]) INCLUDE ([idNaturezaReceita],[dtAlteracao])", , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_009'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Same pattern as idx_infra_008, applied to PPANaturezaDespesaOcorrencia, and checked
            ' and created on the same connection.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_009 ON [dbo].[PPANaturezaDespesaOcorrencia] ([idSituacao]) INCLUDE ([idNaturezaDespesa],[dtAlteracao])", , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_010'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Leads with idPlanoContaGrupos and includes cdContaContabil. Listing the accounts of
            ' one group can seek here instead of scanning by cdContaContabil through
            ' idx_infra_003.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_010 ON [dbo].[PPAPlanoContaGruposContas] ([idPlanoContaGrupos]) INCLUDE ([cdContaContabil])", , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_011'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' A key on dtAlteracao alone, so range filters on that date can seek, with
            ' cdContaContabil returned from the leaf.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_011 ON [dbo].[PPAPlanoContaOcorrencia] ([dtAlteracao]) INCLUDE ([cdContaContabil])", , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_012'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Same two keys as idx_infra_001, with six more columns included. The WITH options
            ' spell out SQL Server defaults. DROP_EXISTING = OFF makes the statement fail if this
            ' name already exists on the table, which is why the sysindexes check comes first.
            ' ONLINE = OFF blocks other access to the table while the index is built. ON [PRIMARY]
            ' places the index in the PRIMARY filegroup.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_012" & _
                                                  " ON [dbo].[MovimentoCronograma] ([cdUnidadeGestora] ASC, [nrSequencia] Asc) INCLUDE (" & _
                                                  " [cdFonteRecurso],[cdAplicacao],[cdGrupoDespesa],[cdOrgao],[cdUnidade],[cdDepartamento])" & _
                                                  " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                  , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        ' Idx_infra_013 includes idEstorno, so this block runs only when fugExisteCampoTabela
        ' reports that column on Movimento for the database identified by
        ' enuBancoFinanceira.dbFinanceiro. When the column is absent the block is skipped and the
        ' function carries on; it does not return False.
        If fugExisteCampoTabela("idEstorno", "Movimento", GARMETIX.Financeira.Dominio.enuBancoFinanceira.dbFinanceiro) Then
            ' This check is nested inside the column guard, so on a database without idEstorno
            ' neither the SELECT nor the CREATE is issued.
            If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_013'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
                Return False
            End If
            If glbSnapShot.EOF Then
                ' Sixteen key columns with cdDespesa leading, so a seek needs a cdDespesa
                ' predicate. Together with the long INCLUDE list, this copies a large share of
                ' MOVIMENTO's columns into the index, and every insert, or update to any of these
                ' columns, also maintains it.
                If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_013" & _
                                                      " ON [dbo].[MOVIMENTO](" & _
                                                      " [cdDespesa] ASC," & _
                                                      " [dtMovimento] ASC," & _
                                                      " [cdUnidadeGestora] ASC," & _
                                                      " [nrSequencia] ASC," & _
                                                      " [cdTipoMovimento] ASC," & _
                                                      " [cdHistoricoSistema] ASC," & _
                                                      " [inMovimentoRestos] ASC," & _
                                                      " [nrSequenciaSistema] ASC," & _
                                                      " [cdContaContabil] ASC," & _
                                                      " [cdReceita] ASC," & _
                                                      " [cdUnidadeFinanceira] ASC," & _
                                                      " [cdDespesaSecundaria] ASC," & _
                                                      " [cdObjetoDespesa] ASC," & _
                                                      " [dtAnoEmissao] ASC," & _
                                                      " [nrEmpenho] ASC," & _
                                                      " [idEmpenho] Asc)" & _
                                                      " INCLUDE (" & _
                                                      " [nrSequenciaSubempenho],[cdFornecedor],[cdContrapartida],[vlMovimento],[cdHistoricoPadrao],[nrComplHistorico],[idBcteFinanceiro],[dtMesEmissaoEmpenho],[idDocumentoPagto],[nrDocumentoPagto],[idMovConciliado],[dtDiaConciliacao],[dtMesConciliacao],[nrArtigoCaixa],[vlReservado],[idFundamentoLegal],[nrFundamentoLegal],[cdEmenta],[inCorrecao],[cdBanco],[cdAgencia],[cdContaCorrente],[nrNotaReservaSaldo],[cdGrupoEvento],[idClasseEvento],[cdEvento],[dtDocumento],[cdUsuario],[cdAplicacao],[cdFonteRecurso],[qtDiasAplicacao],[cdInscricao],[tpIdentificacao],[cdControleExclusao],[idEstorno])" & _
                                                      " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                      , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    Return False
                End If
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_014'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Keys on MOVIMENTO starting with cdDespesa like idx_infra_013, but vlMovimento is a
            ' key here rather than included, so rows are ordered by it within the earlier keys.
            ' This block is not gated by the idEstorno check.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_014" & _
                                              " ON [dbo].[MOVIMENTO](" & _
                                              " [cdDespesa] ASC," & _
                                              " [cdUnidadeGestora] ASC," & _
                                              " [dtMovimento] ASC," & _
                                              " [nrSequencia] ASC," & _
                                              " [cdTipoMovimento] ASC," & _
                                              " [vlMovimento] Asc)" & _
                                              " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                              , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_015'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' EMPENHO keyed by (dtAnoEmissao, nrEmpenho), so finding one empenho by year and
            ' number is a seek. Unit, issue date, type and idRecurso are returned from the leaf.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_015" & _
                                              " ON [dbo].[EMPENHO] (" & _
                                              "[dtAnoEmissao] ASC," & _
                                              " [nrEmpenho] Asc)" & _
                                              " INCLUDE (" & _
                                              " [cdUnidadeGestora],[dtEmissaoEmpenho],[cdTipoEmpenho],[idRecurso])" & _
                                              " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                              , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_016'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' For one cdContaContabil, entries are ordered by dtAlteracao and then
            ' idPlanoContaOcorrencia. Finding the latest occurrence up to a given date is
            ' therefore a range seek that reads toward the end of that range, with idTipoConta,
            ' dsConta and idSistemaConta included.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_016" & _
                                              " ON [dbo].[PPAPlanoContaOcorrencia](" & _
                                              " [cdContaContabil] ASC," & _
                                              " [dtAlteracao] ASC," & _
                                              " [idPlanoContaOcorrencia] Asc)" & _
                                              " INCLUDE (" & _
                                              " [idTipoConta],[dsConta],[idSistemaConta])" & _
                                              " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                              , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_017'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Idx_infra_017 and idx_infra_018 hold the same three keys in different orders. A
            ' filter on idTipoConta alone can seek here, while a filter on cdContaContabil alone
            ' needs idx_infra_018.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_017" & _
                                              " ON [dbo].[PPAPlanoContaOcorrencia](" & _
                                              " [idTipoConta] ASC," & _
                                              " [dtAlteracao] ASC," & _
                                              " [cdContaContabil] Asc)" & _
                                              " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                              , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_018'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Leads with cdContaContabil and ends with idTipoConta. Within one account, rows are
            ' ordered by date and then type, the reverse of idx_infra_017's lead.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_018" & _
                                              " ON [dbo].[PPAPlanoContaOcorrencia] (" & _
                                              " [cdContaContabil] ASC," & _
                                              " [dtAlteracao] ASC," & _
                                              " [idTipoConta] Asc)" & _
                                              " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                              , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_019'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Keyed (cdNaturezaDespesa, idNaturezaDespesa), so turning a code into its id is
            ' answered from the key alone, with no INCLUDE list needed.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_019" & _
                                              " ON [dbo].[PPANaturezaDespesa] (" & _
                                              " [cdNaturezaDespesa] ASC," & _
                                              " [idNaturezaDespesa] Asc)" & _
                                              " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                              , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_020'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Regra keyed by (inAtiva, nmChamada), with the rule code, name, dsVbs and nmComando
            ' included. Fetching the active rule for a call name is one seek with no table lookup.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_020" & _
                                              " ON [dbo].[Regra] (" & _
                                              " [inAtiva] ASC," & _
                                              " [nmChamada] Asc )" & _
                                              " INCLUDE ( [cdRegra],[nmRegra],[dsVbs],[nmComando])" & _
                                              " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                              , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_021'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' A single key on NrVersao in Regra, so range filters on the version value can seek.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_021" & _
                                              " ON [dbo].[Regra](" & _
                                              " [NrVersao] Asc )" & _
                                              " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                              , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_022'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' A single key on cdSubprojetoSubatividade in PPAProjetoAtividade, with no included
            ' columns.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_022" & _
                                              " ON [dbo].[PPAProjetoAtividade] (" & _
                                              " [cdSubprojetoSubatividade] Asc)" & _
                                              " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                              , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_024'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Leads with nrEmpenho, then nrSequencia and cdTipoMovimento. Lookups by empenho
            ' number can seek, with nrSequenciaSubempenho, vlMovimento, dtMesConciliacao and
            ' idStatusLiquidacao read from the leaf.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_024" & _
                                              " ON [dbo].[MOVIMENTO](" & _
                                              " [nrEmpenho] ASC," & _
                                              " [nrSequencia] ASC," & _
                                              " [cdTipoMovimento] ASC," & _
                                              " [dtAnoEmissao] ASC," & _
                                              " [cdUnidadeGestora] ASC," & _
                                              " [idEmpenho] ASC," & _
                                              " [dtMovimento] ASC," & _
                                              " [cdDespesa] ASC," & _
                                              " [nrSequenciaSistema] ASC," & _
                                              " [idSistema] Asc)" & _
                                              " INCLUDE (" & _
                                              " [nrSequenciaSubempenho],[vlMovimento],[dtMesConciliacao],[idStatusLiquidacao])" & _
                                              " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                              , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_025'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' EMPENHO keyed first by cdFornecedor, so listing one supplier's empenhos, optionally
            ' narrowed by unit, category and year, is a seek. That is a case idx_infra_015's
            ' year-first order cannot serve.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_025 ON [dbo].[EMPENHO](" & _
                                                  " [cdFornecedor] ASC," & _
                                                  " [cdUnidadeGestora] ASC," & _
                                                  " [cdCatEmpenho] ASC," & _
                                                  " [dtAnoEmissao] ASC," & _
                                                  " [nrEmpenho] Asc)" & _
                                                  " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                  , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_026'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' DESPESASECUNDARIA keyed only by cdDespesaSecundaria, with every classification
            ' column included. One seek returns the full classification of a secondary expense.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_026" & _
                                                  " ON [dbo].[DESPESASECUNDARIA] ([cdDespesaSecundaria] Asc)" & _
                                                  " INCLUDE (" & _
                                                  " [cdUnidadeGestora],[cdDepartamento],[cdDespesa],[cdOrgao],[cdUnidade]" & _
                                                  ",[cdFuncao],[cdPrograma],[cdSubprograma],[cdDestino],[cdProjetoAtividade]" & _
                                                  ",[cdSubprojetoSubatividade],[cdCategoriaNivel1],[cdCategoriaNivel2],[cdCategoriaNivel3]" & _
                                                  ",[cdCategoriaNivel4],[cdCategoriaNivel5],[cdCategoriaNivel6],[cdCategoriaNivel7]" & _
                                                  ",[cdCategoriaNivel8],[idEsfera],[cdFonteRecurso],[cdAplicacao],[idPrecatorio],[idNaturezaDespesa])" & _
                                                  " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                  , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_027'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Sixteen keys on DESPESASECUNDARIA led by idNaturezaDespesa and cdAplicacao, with
            ' idEsfera included. A seek here needs an idNaturezaDespesa predicate.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_027" & _
                                                  " ON [dbo].[DESPESASECUNDARIA](" & _
                                                  " [idNaturezaDespesa] ASC," & _
                                                  " [cdAplicacao] ASC," & _
                                                  " [cdUnidadeGestora] ASC," & _
                                                  " [cdDespesa] ASC," & _
                                                  " [cdDespesaSecundaria] ASC," & _
                                                  " [cdOrgao] ASC," & _
                                                  " [cdUnidade] ASC," & _
                                                  " [cdDepartamento] ASC," & _
                                                  " [cdFuncao] ASC," & _
                                                  " [cdPrograma] ASC," & _
                                                  " [cdSubprograma] ASC," & _
                                                  " [cdDestino] ASC," & _
                                                  " [cdProjetoAtividade] ASC," & _
                                                  " [cdSubprojetoSubatividade] ASC," & _
                                                  " [cdFonteRecurso] ASC," & _
                                                  " [idPrecatorio] Asc)" & _
                                                  " INCLUDE ( [idEsfera])" & _
                                                  " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                  , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_028'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' A third MovimentoCronograma index on (cdUnidadeGestora, nrSequencia), this time with
            ' cdGrupoDespesa as a third key and five classification columns included.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_028" & _
                                                  " ON [dbo].[MovimentoCronograma](" & _
                                                  "[cdUnidadeGestora] ASC," & _
                                                  " [nrSequencia] ASC," & _
                                                  " [cdGrupoDespesa] Asc)" & _
                                                  " INCLUDE (" & _
                                                  " [cdFonteRecurso],[cdAplicacao],[cdOrgao],[cdUnidade],[cdDepartamento])" & _
                                                  " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                  , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_029'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' DESPESA counterpart of idx_infra_026: keyed by cdDespesa, with the classification,
            ' tipo and esfera columns included.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_029" & _
                                                  " ON [dbo].[DESPESA] (" & _
                                                  "[cdDespesa] Asc)" & _
                                                  " INCLUDE (" & _
                                                  " [cdUnidadeGestora],[cdDepartamento],[cdOrgao],[cdUnidade],[cdFuncao]" & _
                                                  ",[cdPrograma],[cdSubprograma],[cdDestino],[cdProjetoAtividade]" & _
                                                  ",[cdSubprojetoSubatividade],[cdCategoriaNivel1],[cdCategoriaNivel2],[cdCategoriaNivel3]" & _
                                                  ",[cdCategoriaNivel4],[cdCategoriaNivel5],[cdCategoriaNivel6],[cdCategoriaNivel7]" & _
                                                  ",[cdCategoriaNivel8],[idTipoVinculo],[idTipoDotacao],[idIncorporacaoPatrimonial],[idEsfera]" & _
                                                  ",[cdFonteRecurso],[idTipoDotacaoTCE],[cdAplicacao],[idPrecatorio],[idNaturezaDespesa])" & _
                                                  " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                  , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_030'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' DESPESA counterpart of idx_infra_027: sixteen keys led by idNaturezaDespesa, with
            ' the tipo columns included rather than keyed.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_030" & _
                                                  " ON [dbo].[DESPESA](" & _
                                                  " [idNaturezaDespesa] ASC," & _
                                                  " [cdAplicacao] ASC," & _
                                                  " [cdUnidadeGestora] ASC," & _
                                                  " [cdDespesa] ASC," & _
                                                  " [cdOrgao] ASC," & _
                                                  " [cdUnidade] ASC," & _
                                                  " [cdDepartamento] ASC," & _
                                                  " [cdFuncao] ASC," & _
                                                  " [cdPrograma] ASC," & _
                                                  " [cdSubprograma] ASC," & _
                                                  " [cdDestino] ASC," & _
                                                  " [cdProjetoAtividade] ASC," & _
                                                  " [cdSubprojetoSubatividade] ASC," & _
                                                  " [cdFonteRecurso] ASC," & _
                                                  " [idPrecatorio] ASC," & _
                                                  " [idEsfera] Asc)" & _
                                                  " INCLUDE ( [idTipoVinculo],[idTipoDotacao],[idIncorporacaoPatrimonial],[idTipoDotacaoTCE])" & _
                                                  " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                  , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_031'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Led by (cdUnidadeGestora, cdDespesa) and followed by the four tipo and incorporation
            ' flags, all as keys with nothing included.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_031 ON [dbo].[DESPESA](" & _
                                                  " [cdUnidadeGestora] ASC," & _
                                                  " [cdDespesa] ASC," & _
                                                  " [idIncorporacaoPatrimonial] ASC," & _
                                                  " [idTipoDotacao] ASC," & _
                                                  " [idTipoDotacaoTCE] ASC," & _
                                                  " [idTipoVinculo] Asc)" & _
                                                  " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                  , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_032'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' PPANaturezaDespesaOcorrencia ordered by nature and then dtAlteracao. The latest
            ' occurrence of one nature can be found by range, and its descriptions and
            ' idOrigemNatureza are read from the leaf.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_032" & _
                                                  " ON [dbo].[PPANaturezaDespesaOcorrencia] (" & _
                                                  " [idNaturezaDespesa] ASC," & _
                                                  " [dtAlteracao] ASC," & _
                                                  " [idSituacao] ASC," & _
                                                  " [idNaturezaDespesaOcorrencia] Asc)" & _
                                                  " INCLUDE ( [dsNaturezaDespesa],[dsDetalhadaNaturezaDespesa],[dsLegislacaoDespesa]" & _
                                                  ",[idOrigemNatureza])" & _
                                                  " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                  , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_033'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Keys and included columns match idx_infra_016. Because existence is checked by name
            ' only, the two are checked and created independently of each other.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_033" & _
                                                  " ON [dbo].[PPAPlanoContaOcorrencia](" & _
                                                  " [cdContaContabil] ASC," & _
                                                  " [dtAlteracao] ASC," & _
                                                  " [idPlanoContaOcorrencia] Asc)" & _
                                                  " INCLUDE (" & _
                                                  " [idTipoConta],[dsConta],[idSistemaConta])" & _
                                                  " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                  , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_034'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Same three keys as idx_infra_016 and idx_infra_033, but only cdUGVinculada is
            ' included.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_034 ON [dbo].[PPAPlanoContaOcorrencia] (" & _
                                                  " [cdContaContabil] ASC," & _
                                                  " [dtAlteracao] ASC," & _
                                                  " [idPlanoContaOcorrencia] Asc)" & _
                                                  " INCLUDE ( [cdUGVinculada])" & _
                                                  " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                  , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_035'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' PPAPlanoConta keyed by (cdUnidadeGestora, cdContaContabil), so fetching
            ' cdNivelContabil for one account of one unit is a single seek.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_035" & _
                                                  " ON [dbo].[PPAPlanoConta](" & _
                                                  " [cdUnidadeGestora] ASC," & _
                                                  " [cdContaContabil] Asc)" & _
                                                  " INCLUDE ( [cdNivelContabil])" & _
                                                  " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                  , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_036'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' PPANaturezaDespesa keyed by code, then vigência, then id. Resolving a code within
            ' one vigência seeks on the first two keys, and the parent and level ids come from the
            ' leaf.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_036" & _
                                                  " ON [dbo].[PPANaturezaDespesa](" & _
                                                  " [cdNaturezaDespesa] ASC," & _
                                                  " [idNaturezaDespesaVigencia] ASC," & _
                                                  " [idNaturezaDespesa] Asc)" & _
                                                  " INCLUDE ( [idNaturezaDespesaPai],[idNaturezaDespesaNivel])" & _
                                                  " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                  , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_037'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Keys and included columns match idx_infra_020 on Regra. Each is created under its
            ' own name.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_037" & _
                                                  " ON [dbo].[Regra](" & _
                                                  " [inAtiva] ASC," & _
                                                  " [nmChamada] Asc)" & _
                                                  " INCLUDE ( [cdRegra],[nmRegra],[dsVbs],[nmComando])" & _
                                                  " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                  , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_038'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Same single NrVersao key as idx_infra_021, created separately under this name.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_038" & _
                                                  " ON [dbo].[Regra](" & _
                                                  "[NrVersao] Asc)" & _
                                                  " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                  , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_039'", , , glbDataBasePAODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' Same single key as idx_infra_022 on PPAProjetoAtividade, created separately under
            ' this name.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_039" & _
                                                  " ON [dbo].[PPAProjetoAtividade] (" & _
                                                  "[cdSubprojetoSubatividade] Asc)" & _
                                                  " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                  , , glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'idx_infra_040'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            ' MOVIMENTO keyed by cdContaContabil, with nrSequencia, cdUnidadeGestora and
            ' vlMovimento included. Totals per account can be read from the index alone.
            If Not supCreateRecordset("CREATE NONCLUSTERED INDEX idx_infra_040 ON [dbo].[MOVIMENTO] (" & _
                                                  "[cdContaContabil] ASC)" & _
                                                  " INCLUDE ( [nrSequencia],[cdUnidadeGestora],[vlMovimento])" & _
                                                  " WITH (SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF) ON [PRIMARY]", _
                                                  , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        ' For the clustered indexes the test is reversed: Not EOF means chMovimentoCronograma
        ' exists, and it is dropped. On the first call it is absent, so the drop is skipped and
        ' the CREATE runs. On every later call it is found, dropped and built again, so each call
        ' rebuilds this clustered index.
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'chMovimentoCronograma'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If Not glbSnapShot.EOF Then
            ' Dropping a clustered index turns the table into a heap, and recreating it sorts the
            ' data again. SQL Server rebuilds the table's nonclustered indexes at each of these
            ' steps, so this pair costs time that grows with the size of MovimentoCronograma.
            If Not supCreateRecordset("DROP INDEX [chMovimentoCronograma] ON [dbo].[MovimentoCronograma] WITH ( ONLINE = OFF )", _
                                                  , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        ' No existence check stands before this CREATE; the drop above is what keeps it from
        ' meeting an existing name. Because the index is UNIQUE with IGNORE_DUP_KEY = OFF, two
        ' rows sharing a key (for example unit 1 with nrSequenciaCronograma 10 twice) make the
        ' build fail and the function return False. In that case the table is left without
        ' chMovimentoCronograma, and the next call skips the drop and tries again.
        If Not supCreateRecordset("CREATE UNIQUE CLUSTERED INDEX [chMovimentoCronograma] ON [dbo].[MovimentoCronograma](" & _
                                              " [cdUnidadeGestora] ASC," & _
                                              " [nrSequenciaCronograma] Asc)" & _
                                              " WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, SORT_IN_TEMPDB = OFF" & _
                                              ", IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS  = ON" & _
                                              ", ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]", , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Return False
        End If
        ' The same drop-and-recreate cycle for MovimentoNota, with the same reversed EOF test.
        If Not supCreateRecordset("SELECT name FROM sysindexes WHERE name = 'chMovimentoNota'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If Not glbSnapShot.EOF Then
            If Not supCreateRecordset("DROP INDEX [chMovimentoNota] ON [dbo].[MovimentoNota] WITH ( ONLINE = OFF )", _
                                                  , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If
        ' Four-column unique key. FILLFACTOR = 98 leaves about 2% of each leaf page free when the
        ' index is built, so a page that could hold 100 rows starts with about 98, and a few
        ' inserts into the middle of the key order fit before the page splits. Duplicate key
        ' combinations make the build fail as above.
        If Not supCreateRecordset("CREATE UNIQUE CLUSTERED INDEX [chMovimentoNota] ON [dbo].[MovimentoNota] (" & _
                                              "[cdUnidadeGestora] ASC," & _
                                              " [nrSequencia] ASC," & _
                                              " [idFormularioGerador] ASC," & _
                                              " [cdCampoGerador] Asc)" & _
                                              " WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF," & _
                                              " DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON, FILLFACTOR = 98)" & _
                                              " ON [PRIMARY]", , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Return False
        End If
        ' Lower-case SQL and the unqualified table name movimento reach the server as written. SQL
        ' Server resolves an unqualified name against the connection user's default schema before
        ' dbo, unlike the [dbo]-qualified statements around it.
        If Not supCreateRecordset("select name from sysindexes where name = 'idx_MOV_UG_Receita'", , , glbDatabaseMvtoODBC, , glbPlataforma) Then
            Return False
        End If
        If glbSnapShot.EOF Then
            If Not supCreateRecordset("create nonclustered index idx_MOV_UG_Receita on movimento (cdUnidadeGestora,cdReceita) include (nrSequencia)", , , glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return False
            End If
        End If

        ' This is the last use of glbSnapShot here. Every step below checks with fugExisteIndice,
        ' which is passed the table name as well as the index name and connection, and runs DDL
        ' through supExecutaSQL, whose False result ends the function the same way.
        glbSnapShot.Close()
        If Not fugExisteIndice("Movimento", "idx_infra_041", glbDatabaseMvtoODBC) Then
            ' MOVIMENTO led by (cdContaContabil, dtMovimento), so date ranges within one account
            ' can seek. cdContrapartida, vlMovimento and idEstorno come from the leaf.
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX idx_infra_041 ON [dbo].[MOVIMENTO] (" & _
            "[cdContaContabil]," & _
            "[dtMovimento]," & _
            "[cdUnidadeGestora]," & _
            "[cdTipoMovimento]," & _
            "[idBcteFinanceiro])" & _
            " INCLUDE ([cdContrapartida],[vlMovimento],[idEstorno])", , glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If
        ' Idx_infra_044 includes inNaoProcessadoLiquidado, so this block runs only where
        ' fugExisteCampoTabela finds that column on Movimento. Where it is missing, the block is
        ' skipped and the function carries on.
        If fugExisteCampoTabela("inNaoProcessadoLiquidado", "Movimento", GARMETIX.Financeira.Dominio.enuBancoFinanceira.dbFinanceiro) Then
            If Not fugExisteIndice("Movimento", "idx_infra_044", glbDatabaseMvtoODBC) Then
                ' Led by idEmpenho and then dtMovimento, so one empenho's movements in a date
                ' range can be found with a seek. The included columns cover liquidation and
                ' processing flags.
                If Not supExecutaSQL("CREATE NONCLUSTERED INDEX idx_infra_044 ON [dbo].[MOVIMENTO] (" & _
                                                      "[idEmpenho]," & _
                                                      "[dtMovimento]," & _
                                                      "[dtAnoEmissao]," & _
                                                      "[nrEmpenho]," & _
                                                      "[cdTipoMovimento])" & _
                                                      " INCLUDE ([cdHistoricoSistema],[inMovimentoRestos],[nrSequenciaSistema],[nrSequencia],[cdUnidadeGestora],[nrSequenciaSubempenho]" & _
                                                      ",[vlMovimento],[cdHistoricoPadrao],[vlReservado],[cdRetencao],[idStatusLiquidacao],[inProcessado],[inNaoProcessadoLiquidado])", , glbDatabaseMvtoODBC) Then
                    Return False
                End If
            End If
        End If
        If Not fugExisteIndice("Movimento", "idx_infra_045", glbDatabaseMvtoODBC) Then
            ' Keys (dtMovimento, cdReceita, cdTipoMovimento), with most classification, bank and
            ' conciliation columns included. A date-range scan for a revenue code can be served
            ' from this index alone, at the cost of a copy of all these columns.
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX idx_infra_045 ON [dbo].[MOVIMENTO] (" & _
                                                  "[dtMovimento]," & _
                                                  "[cdReceita]," & _
                                                  "[cdTipoMovimento])" & _
                                                  " INCLUDE ([cdHistoricoSistema],[inMovimentoRestos],[nrSequenciaSistema],[nrSequencia],[cdUnidadeGestora]" & _
                                                  ",[cdContaContabil],[cdDespesa],[cdUnidadeFinanceira],[cdDespesaSecundaria],[cdObjetoDespesa],[dtAnoEmissao],[nrEmpenho],[idEmpenho]" & _
                                                  ",[nrSequenciaSubempenho],[cdFornecedor],[cdContrapartida],[vlMovimento],[cdHistoricoPadrao],[nrComplHistorico],[idBcteFinanceiro]" & _
                                                  ",[dtMesEmissaoEmpenho],[idDocumentoPagto],[nrDocumentoPagto],[idMovConciliado],[dtDiaConciliacao],[dtMesConciliacao],[nrArtigoCaixa],[vlReservado]" & _
                                                  ",[idFundamentoLegal],[nrFundamentoLegal],[cdEmenta],[inCorrecao],[cdBanco],[cdAgencia],[cdContaCorrente],[nrNotaReservaSaldo],[cdGrupoEvento]" & _
                                                  ",[idClasseEvento],[cdEvento],[dtDocumento],[cdUsuario],[cdAplicacao],[cdFonteRecurso],[qtDiasAplicacao],[cdInscricao],[tpIdentificacao]" & _
                                                  ",[cdControleExclusao],[idEstorno],[inProcessado])", , glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If
        If Not fugExisteIndice("Movimento", "idx_DDR2015_4", glbDatabaseMvtoODBC) Then
            ' MOVIMENTO keyed by (cdContaContabil, cdTipoMovimento). A filter on both is a seek,
            ' and the date, sequence, unit, counterpart, value and idBcteFinanceiro are returned
            ' from the leaf.
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX idx_DDR2015_4 ON [dbo].[MOVIMENTO] (" & _
                                                  "[cdContaContabil]," & _
                                                  "[cdTipoMovimento])" & _
                                                  " INCLUDE ([dtMovimento],[nrsequencia],[cdUnidadeGestora]" & _
                                                  ",[cdContrapartida],[vlMovimento],[idBcteFinanceiro])", , glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If

        ' Planning-database indexes follow, each checked and built through glbDataBasePAODBC. This
        ' one keys PPAPlanoConta on cdNivelContabil and includes idPLanoContaVigencia.
        If Not fugExisteIndice("PPAPlanoConta", "idx_infra_042", glbDataBasePAODBC) Then
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX idx_infra_042 ON [dbo].[PPAPlanoConta] (" & _
                                                  "[cdNivelContabil])" & _
                                                  " INCLUDE ([idPLanoContaVigencia])", , glbDataBasePAODBC) Then
                Return False
            End If
        End If
        ' Same shape as idx_infra_043's peers idx_infra_008 and idx_infra_009: an idSituacao key
        ' with the account and dtAlteracao included.
        If Not fugExisteIndice("PPAPlanoContaOcorrencia", "idx_infra_043", glbDataBasePAODBC) Then
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX idx_infra_043 ON [dbo].[PPAPlanoContaOcorrencia] (" & _
                                                  "[idSituacao])" & _
                                                  " INCLUDE ([cdContaContabil],[dtAlteracao])", , glbDataBasePAODBC) Then
                Return False
            End If
        End If
        If Not fugExisteIndice("PPAPlanoConta", "ixPPAPlanoConta_idVigencia_idNivel", glbDataBasePAODBC) Then
            ' Keys (idPlanoContaVigencia, idPlanoContaNivel) reverse the pairing in idx_infra_006,
            ' so a filter on vigência alone can seek here, returning cdContaContabil.
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX ixPPAPlanoConta_idVigencia_idNivel" & _
                                 " ON [dbo].[PPAPlanoConta]" & _
                                 " ([idPlanoContaVigencia],[idPlanoContaNivel])" & _
                                 " INCLUDE ([cdContaContabil])", , glbDataBasePAODBC) Then
                Return False
            End If
        End If
        If Not fugExisteIndice("PPAPlanoConta", "ixPPAPlanoConta_cdNivelContabil", glbDataBasePAODBC) Then
            ' Same cdNivelContabil key as idx_infra_042, but cdContaContabil is included instead
            ' of the vigência id. Each is created under its own name.
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX ixPPAPlanoConta_cdNivelContabil" & _
                                                 " ON [dbo].[PPAPlanoConta]" & _
                                                 " ([cdNivelContabil])" & _
                                                 " INCLUDE ([cdContaContabil])", , glbDataBasePAODBC) Then
                Return False
            End If
        End If
        If Not fugExisteIndice("Movimento", "idx_Anexo13_Bal_Fin", glbDatabaseMvtoODBC) Then
            ' MOVIMENTO keyed by account and movement type, with year, empenho id, counterpart,
            ' value, idFatoContabil and idEstorno included, so sums by account and type need no
            ' table lookup.
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX idx_Anexo13_Bal_Fin" & _
                                                      " ON [dbo].[MOVIMENTO]" & _
                                                      " ([cdContaContabil],[cdTipoMovimento])" & _
                                                      " INCLUDE ([dtAnoEmissao],[idEmpenho],[cdContrapartida],[vlMovimento],[idFatoContabil],[idEstorno])", , glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If
        If Not fugExisteIndice("MovimentoIntegracaoGP", "idx_MovimentoIntegracaoGP", glbDatabaseMvtoODBC) Then
            ' MovimentoIntegracaoGP keyed by dtMovimento, with idAtualizacao included, so
            ' date-range reads of that flag are served from the index.
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX [idx_MovimentoIntegracaoGP]" & _
                                 " ON [dbo].[MovimentoIntegracaoGP] ([dtMovimento])" & _
                                 " INCLUDE ([idAtualizacao])", , glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If
        If Not fugExisteIndice("MovimentoVencimentoEmpenho", "IDX_MovimentoVencimentoEmpenho_001", glbDatabaseMvtoODBC) Then
            ' MovimentoVencimentoEmpenho keyed by unit, sequence, movement type and due date, with
            ' nothing included.
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX [IDX_MovimentoVencimentoEmpenho_001]" & _
                                 " ON [dbo].[MovimentoVencimentoEmpenho] ([cdUnidadeGestora],[nrSequencia],[idTipoMovimento],[dtVencimento])" _
                                 , , glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If
        If Not fugExisteIndice("NATUREZA", "IX_Natureza_Id_Natureza_Nivel_00", glbDataBasePAODBC) Then
            ' NATUREZA in the planning database keyed by ID_NATUREZA_NIVEL, with CODIGO included,
            ' so codes per level are listed from the index.
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX [IX_Natureza_Id_Natureza_Nivel_00]" & _
                                 " ON [dbo].[NATUREZA] ([ID_NATUREZA_NIVEL])" & _
                                 " INCLUDE ([CODIGO])" _
                                 , , glbDataBasePAODBC) Then
                Return False
            End If
        End If
        ' Runs only when FUNDAMENTO_LEGAL exists in the planning database and lacks
        ' UN_FUNDAMENTO_LEGAL. AndAlso short-circuits, so the index lookup is not attempted when
        ' the table is missing.
        If (fugExisteTabela("FUNDAMENTO_LEGAL", glbDataBasePAODBC) AndAlso Not fugExisteIndice("FUNDAMENTO_LEGAL", "UN_FUNDAMENTO_LEGAL", glbDataBasePAODBC)) Then
            ' The query returns one row for each (ID_EMENTA_FUNDAMENTO_LEGAL, TIPO,
            ' NR_FUNDAMENTO_LEGAL, EXERCICIO) combination that occurs more than once, and the
            ' CREATE runs only when supExisteSQL reports False for it. Two rows sharing all four
            ' values give one group with count 2, so creation is skipped and the function carries
            ' on without returning False. The next call checks again.
            If Not supExisteSQL("SELECT COUNT(1)" & _
                                "  FROM FUNDAMENTO_LEGAL " & _
                                "GROUP BY ID_EMENTA_FUNDAMENTO_LEGAL, TIPO, NR_FUNDAMENTO_LEGAL, EXERCICIO " & _
                                "HAVING COUNT(1)>1" _
                                , , glbDataBasePAODBC) Then
                ' Unique on the same four columns the duplicate query groups by, listed in another
                ' order; column order does not change which rows count as duplicates. vbTab only
                ' adds whitespace to the SQL. Rows that form a duplicate after the check would
                ' still make this CREATE fail and the function return False.
                If Not supExecutaSQL(" CREATE UNIQUE NONCLUSTERED INDEX UN_FUNDAMENTO_LEGAL ON dbo.FUNDAMENTO_LEGAL " & _
                                     vbTab & "( " & _
                                     " NR_FUNDAMENTO_LEGAL, " & _
                                     " TIPO, " & _
                                     " ID_EMENTA_FUNDAMENTO_LEGAL, " & _
                                     " EXERCICIO" & _
                                     vbTab & ") WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " _
                                     , , glbDataBasePAODBC) Then
                    Return False
                End If
            End If
        End If
        If Not fugExisteIndice("MovimentoVencimentoEmpenho", "IDX_MovimentoVencimentoEmpenho_002", glbDatabaseMvtoODBC) Then
            ' Keys (cdUnidadeGestora, nrSequenciaLiquidacao, dtVencimento, inVencimento,
            ' dtMovimento) let one liquidation's due entries within a unit be read in due-date
            ' order.
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX [IDX_MovimentoVencimentoEmpenho_002]" & _
                                 "   ON [dbo].[MovimentoVencimentoEmpenho] ([cdUnidadeGestora],[nrSequenciaLiquidacao],[dtVencimento],[inVencimento],[dtMovimento])" _
                                 , , glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If
        If Not fugExisteIndice("MovimentoVencimentoEmpenho", "IDX_MovimentoVencimentoEmpenho_003", glbDatabaseMvtoODBC) Then
            ' Keys led by unit and inVencimento, then movement and due dates. The included empenho
            ' and value columns let due-status listings per unit be read without touching the
            ' table.
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX [IDX_MovimentoVencimentoEmpenho_003]" & _
                                 "   ON [dbo].[MovimentoVencimentoEmpenho] ([cdUnidadeGestora],[inVencimento],[dtMovimento],[dtVencimento])" & _
                                 "   INCLUDE ([dtAnoEmissao],[nrEmpenho],[nrSequenciaSubempenho],[nrSequencia],[nrSequenciaLiquidacao],[idTipoMovimento],[vlMovimento])" _
                                 , , glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If
        If Not fugExisteIndice("MOVIMENTOCC_TCE", "IDX_MOVIMENTOCC_TCE_001_CONSULTAREFAZCC", glbDatabaseMvtoODBC) Then
            ' MOVIMENTOCC_TCE keyed by unit, cdContaCorrenteTCE, nrSequencia and idStatus, with no
            ' included columns.
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX [IDX_MOVIMENTOCC_TCE_001_CONSULTAREFAZCC]" & _
                                 " ON [dbo].[MOVIMENTOCC_TCE] ([cdUnidadeGestora],[cdContaCorrenteTCE],[nrSequencia],[idStatus])", , _
                                 glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If
        If Not fugExisteIndice("MOVIMENTOCC_TCE", "IDX_MOVIMENTOCC_TCE_002_LIQUIDACAO", glbDatabaseMvtoODBC) Then
            ' Led by cdContaCorrenteTCE rather than unit, so a filter on that account alone can
            ' seek. vlMovimento and idTipoValor are included for totals.
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX [IDX_MOVIMENTOCC_TCE_002_LIQUIDACAO]" & _
                                                 " ON [dbo].[MOVIMENTOCC_TCE] ( " & _
                                                 "   [cdContaCorrenteTCE] ASC," & _
                                                 vbTab & "  [cdUnidadeGestora] Asc," & _
                                                 "    [nrSequencia] ASC," & _
                                                 "    [cdContaContabil] Asc," & _
                                                 "    [dtAnoContrato] ASC," & _
                                                 "    [nrContrato] Asc) INCLUDE ([vlMovimento],[idTipoValor] )    " & _
                                                 " WITH (SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF) On [PRIMARY]", , _
                                                 glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If

        If Not fugExisteIndice("MOVIMENTOCC_TCE", "IDX_MOVIMENTOCC_TCE_003_LIQUIDACAO", glbDatabaseMvtoODBC) Then
            ' Thirteen keys led by unit, cdContaCorrenteTCE and cdContaContabil, ending in
            ' dtMovimento. Values, due values and idTipoValor are included, so per-classification
            ' totals up to a date come from the index.
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX [IDX_MOVIMENTOCC_TCE_003_LIQUIDACAO]" & _
                                                 " ON [dbo].[MovimentoCC_TCE] ([cdUnidadeGestora],[cdContaCorrenteTCE],[cdContaContabil],[cdFonteRecurso],[idNaturezaDespesa]," & _
                                                 "                            [cdUnidadeOrcamentaria],[cdUnidadeExecutora],[cdFuncao],[cdSubfuncao],[cdPrograma],[cdOrgao]," & _
                                                 "[cdProjetoAtividade],[dtMovimento])" & _
                                                 " INCLUDE ([vlMovimento],[vlVencimento],[idTipoValor])", , glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If
        If Not fugExisteIndice("MOVIMENTOCC_TCE", "IDX_MOVIMENTOCC_TCE_004_LIQUIDACAO", glbDatabaseMvtoODBC) Then
            ' Led by unit, cdContaCorrenteTCE and cdContaContabil like idx 003, but split by
            ' idSuperavitFinanceiro before dtMovimento, with the same three included columns.
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX [IDX_MOVIMENTOCC_TCE_004_LIQUIDACAO]" & _
                                                 " ON [dbo].[MovimentoCC_TCE] ([cdUnidadeGestora],[cdContaCorrenteTCE],[cdContaContabil],[idSuperavitFinanceiro],[dtMovimento])" & _
                                                 " INCLUDE ([vlMovimento],[vlVencimento],[idTipoValor])", , glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If
        If Not fugExisteIndice("MovimentoCC_TCE", "IDX_MovimentoCC_TCE_005", glbDatabaseMvtoODBC) Then
            ' Keys (cdUnidadeGestora, nrSequencia) on MovimentoCC_TCE, for fetching one movement's
            ' rows with a seek.
            If Not supExecutaSQL("CREATE NONCLUSTERED INDEX [IDX_MovimentoCC_TCE_005]" & _
                                                   "   ON [dbo].[MovimentoCC_TCE] ([cdUnidadeGestora],[nrSequencia])" _
                                                   , , glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If
        ' Reached only when no step above returned False.
        Return True
    End Function


End Module
