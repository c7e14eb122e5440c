' Builds a per-run table of accounting codes for each level of the posting structure and then uses
' it to fill the CampoNivel columns of a payroll-entry table. Rows for levels 5, 12, 16 and 20 are
' reused from ICLotacaoWork when that table already has them for the integration type and year.
' Otherwise they are generated and saved there at the end. The remaining levels always come from
' GeraLotacaoContabilArray through the global GlbLotacaoContabil. After indexing the tables
' involved, the fill runs as a fixed sequence of UPDATE statements: lotação match, expense-based
' fallback, retention match, zero fill, 13th-salary copy and level 10, where each step relies on
' the values the earlier ones left behind.
Imports GP.Dominio.Dados
Imports GP.Dominio.IntegracaoContabil
Imports GP.AcessoDados
Imports GP.Extensoes
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Module modINTCONTABIL
    ''' <summary>
    ''' PTipoIntegracao and PData are concatenated straight into SQL text, so they must render as
    ''' numeric literals. PTabelaContas is created here, and PTabelaFicha and PTabelaLotacaoContabil
    ''' must already exist. Ppanel is late-bound and is used only through Text and Refresh.
    ''' </summary>
    Public Sub GeraTabelaContasContabeis(ByVal PTabelaContas As String _
                                        , ByVal PTipoIntegracao As Object _
                                        , ByVal PTabelaFicha As String _
                                        , ByVal PTabelaLotacaoContabil As Object _
                                        , ByVal PData As Object _
                                        , ByVal Ppanel As Object)


        ' tb_Lotacao holds the structure levels and is walked three times, rewound with MoveFirst
        ' between passes, before it is closed at the end.
        Dim tb_Lotacao As DAORecordset, II As Integer
        ' Accumulates EXEC statements on platform 2 so that many inserts are sent in one batch
        ' instead of one round trip each.
        Dim CmdSQL As String = ""
        ' Stays -1 when ICLotacaoWork has no rows for the four cached levels. Set to 0 when it
        ' does, which decides three things below: copying those rows in, skipping those levels
        ' during generation, and saving generated rows back at the end.
        Dim RSSnapAux As Short = -1

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        'Verifica se tem Lotação que não está na Estrutura de Lotação
        glbSQL = "Select * from ICLotacaoWork"
        glbSQL &= " where cdTipoIntegracao =" & PTipoIntegracao
        glbSQL &= "   and nrAnoExercicio = " & PData
        glbSQL &= "   and cdNivelEstruturaLancamento in(5,12,16,20)"
        ' The snapshot lands in the global glbSnapShot. Only EOF is read from it, so it is closed
        ' right after.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then
            RSSnapAux = 0
        End If

        glbSnapShot.Close()

        ' Platform 3 needs CREATE TABLE ... AS SELECT, while the others use SELECT ... INTO.
        ' Either way the new table gets ICLOTACAO's columns, and the -1 filter with TOP 1 limits
        ' which rows come along.
        If glbPlataforma = 3 Then
            glbSQL = "Create table " & PTabelaContas & " as Select Top 1 * from ICLOTACAO where cdTipoIntegracao = -1"
        Else
            glbSQL = "Select Top 1 * into " & PTabelaContas & " from ICLOTACAO where cdTipoIntegracao = -1"
        End If
        ' The result of the create is used only to refresh DAO TableDefs on platform 1, so the new
        ' table is visible to later statements. A failed create does not stop the routine.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) = True AndAlso glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()

        If RSSnapAux = 0 Then
            ' Copies the cached rows for the four levels, filtered by year and level only, so
            ' generation below can skip those levels.
            glbSQL = "Insert into " & PTabelaContas & " select * from ICLotacaoWork"
            glbSQL &= " where nrAnoExercicio = " & PData
            glbSQL &= " and cdNivelEstruturaLancamento in(5,12,16,20)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub
        End If
        If glbPlataforma = 2 Then
            ' The procedure name is derived from the work table name, so each table gets its own
            ' single-row insert procedure. The batches built below call it by that name.
            glbSQL = "CREATE PROCEDURE dbo.sp_" & PTabelaContas
            glbSQL &= " @cdTipoIntegracao INT,"
            glbSQL &= " @nrAnoExercicio INT,"
            glbSQL &= "@cdNivelEstruturaLancamento INT,"
            glbSQL &= "@cdLotacao VARCHAR(50),"
            glbSQL &= "@cdCodigoContabil VARCHAR(50),"
            glbSQL &= "@cdTpRegistro INT"
            glbSQL &= " AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE"
            glbSQL &= " INSERT INTO " + PTabelaContas + " ("
            glbSQL &= "cdTipoIntegracao,"
            glbSQL &= "nrAnoExercicio,"
            glbSQL &= "cdNivelEstruturaLancamento,"
            glbSQL &= "cdLotacao,"
            glbSQL &= "cdCodigoContabil,"
            glbSQL &= "cdTpRegistro"
            glbSQL &= " ) VALUES ("
            glbSQL &= "@cdTipoIntegracao,"
            glbSQL &= "@nrAnoExercicio,"
            glbSQL &= "@cdNivelEstruturaLancamento,"
            glbSQL &= "@cdLotacao,"
            glbSQL &= "@cdCodigoContabil,"
            glbSQL &= "@cdTpRegistro)"

            If Not supCreateRecordset(glbSQL, &H200, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub
        End If

        ' Each row's cdNivelEstruturaLancamento drives both array generation and, later, which
        ' CampoNivel column of the ficha table gets updated.
        glbSQL = "Select * from ICESTRUTURALOTACAO"
        glbSQL &= " where cdTipoIntegracao =" & PTipoIntegracao
        glbSQL &= "   and nrAnoExercicio =" & PData

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, tb_Lotacao) Then Exit Sub

        While Not tb_Lotacao.EOF
            'Pula niveis já existentes na ICLotacaoWork
            If RSSnapAux = 0 Then
                ' With the cache present, these levels already sit in PTabelaContas from the copy
                ' above. Generating them again would duplicate their rows.
                Select Case tb_Lotacao![cdNivelEstruturaLancamento]
                    Case 5, 12, 16, 20
                        GoTo L_ProximoNivel
                End Select
            End If

            'Varre todas as lotações do determinado nivel de lancamento contabil
            For II = 1 To 8

                'Eventos de pagamento sem Lotação de pagamento como historicos
                GeraLotacaoContabilArray(PTipoIntegracao, tb_Lotacao![cdNivelEstruturaLancamento], II, PData, True, Ppanel)
                Dim intI As Integer
                ' GeraLotacaoContabilArray refills GlbLotacaoContabil for this level and pass II.
                ' Reading starts at index 1, and entries whose code is blank after Trim produce no
                ' row.
                For intI = 1 To UBound6(GlbLotacaoContabil, 1)
                    If Trim(GlbLotacaoContabil(intI).cdCodigoContabil) <> "" Then
                        If glbPlataforma = 2 Then
                            CmdSQL &= " EXEC sp_" + PTabelaContas + " "
                            CmdSQL &= PTipoIntegracao & ","
                            CmdSQL &= PData & ","
                            ' The lotação is unmasked with glbParametro and its quotes doubled,
                            ' then wrapped in double quotes as the string delimiter. cdTpRegistro
                            ' is always sent as 0.
                            CmdSQL &= tb_Lotacao![cdNivelEstruturaLancamento] & "," & """" & supDuplicaAspas(supTiraMascara(GlbLotacaoContabil(intI).cdLotacaoGrava, glbParametro)) & """" & ","
                            If Trim(GlbLotacaoContabil(intI).cdCodigoContabil) = "" Then
                                CmdSQL &= "' '"
                            Else
                                CmdSQL &= """" & supDuplicaAspas(TrataNulo(GlbLotacaoContabil(intI).cdCodigoContabil, "S")) & """"
                            End If
                            CmdSQL &= ",0; "

                            ' The batch is sent once it passes 30000 characters. For example, if
                            ' the appended EXEC brings CmdSQL from 29950 to 30080 characters, that
                            ' whole string is executed and CmdSQL restarts empty.
                            If Len6(CmdSQL) > 30000 Then
                                If Not supCreateRecordset(CmdSQL, &H200, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub
                                CmdSQL = ""
                            End If
                        Else
                            ' Other platforms insert each row with its own statement, executed
                            ' immediately. It uses the same quoting and a fixed cdTpRegistro of 0.
                            glbSQL = "INSERT INTO " + PTabelaContas + " ("
                            glbSQL &= "cdTipoIntegracao,"
                            glbSQL &= "nrAnoExercicio,"
                            glbSQL &= "cdNivelEstruturaLancamento,"
                            glbSQL &= "cdLotacao,"
                            glbSQL &= "cdCodigoContabil,cdTpRegistro) Values ( "
                            glbSQL &= PTipoIntegracao & ","
                            glbSQL &= PData & ","
                            glbSQL &= tb_Lotacao![cdNivelEstruturaLancamento] & "," & """" & supDuplicaAspas(supTiraMascara(GlbLotacaoContabil(intI).cdLotacaoGrava, glbParametro)) & """" & ","
                            If Trim(GlbLotacaoContabil(intI).cdCodigoContabil) = "" Then
                                glbSQL &= "' '"
                            Else
                                glbSQL &= """" & supDuplicaAspas(TrataNulo(GlbLotacaoContabil(intI).cdCodigoContabil, "S")) & """"
                            End If
                            glbSQL &= ",0"
                            glbSQL &= ")"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub
                        End If
                    End If
                Next
            Next II
            ' Flushes whatever is left for this level, so a batch never mixes statements from two
            ' levels.
            If glbPlataforma = 2 Then
                If CmdSQL <> "" Then
                    If Not supCreateRecordset(CmdSQL, &H200, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub
                End If
                CmdSQL = ""
            End If
' Skipped cached levels jump here, which only advances the recordset.
L_ProximoNivel:
            tb_Lotacao.MoveNext()
        End While

        If glbPlataforma = 2 Then
            If CmdSQL <> "" Then
                If Not supCreateRecordset(CmdSQL, &H200, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub
            End If
            CmdSQL = ""
        End If

        ' Without a cache, the newly generated rows for the four levels are stored in
        ' ICLotacaoWork so a later run for the same type and year finds them in the check at the
        ' top.
        If RSSnapAux <> 0 Then
            glbSQL = "Insert into ICLotacaoWork select * from " & PTabelaContas
            glbSQL &= " where nrAnoExercicio = " & PData
            glbSQL &= "   and cdNivelEstruturaLancamento in(5,12,16,20)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub
        End If

        ' The RecordCount guard avoids MoveFirst on an empty recordset before the second pass.
        If tb_Lotacao.RecordCount > 0 Then tb_Lotacao.MoveFirst()

        ' Each index is named PK_ plus its table name and covers the join columns the correlated
        ' updates below filter on.
        glbSQL = " create index PK_" & PTabelaLotacaoContabil & " on " & PTabelaLotacaoContabil
        glbSQL &= "(cdMatricula,sqContrato,nrNivel,cdLotacaoNivel) "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub

        glbSQL = " create index PK_" & PTabelaFicha & " on " & PTabelaFicha
        glbSQL &= "(cdMatricula,sqContrato,cdEventoLotacao) "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub

        glbSQL = " create index PK_" & PTabelaContas & " on " & PTabelaContas
        glbSQL &= "(cdNivelEstruturaLancamento) "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub

        ' DoEvents6 lets the panel text repaint before the long update passes.
        Ppanel.Text = "Atualizando Contas Contábeis"
        Ppanel.Refresh()
        DoEvents6()

        'Atualiza Código Contábil por Matricula + Contrato + sqHistorico
        While Not tb_Lotacao.EOF
            ' The target column is CampoNivel followed by the level number, for example
            ' CampoNivel12 for level 12, so the ficha table needs one such column per level in the
            ' structure. With no WHERE, every row is rewritten and gets NULL when the subquery
            ' finds nothing.
            glbSQL = "Update " & PTabelaFicha & " set CampoNivel" & tb_Lotacao![cdNivelEstruturaLancamento] & " = "
            glbSQL &= "(Select top 1 cdCodigoContabil from " & PTabelaContas & "," & PTabelaLotacaoContabil
            glbSQL &= " where " + PTabelaLotacaoContabil + ".cdMatricula =" & PTabelaFicha & ".cdMatricula"
            glbSQL &= " and " + PTabelaLotacaoContabil + ".sqContrato =" & PTabelaFicha & ".sqContrato"
            glbSQL &= " and " + PTabelaLotacaoContabil + ".nrNivel = " & PTabelaContas & ".cdNivelEstruturaLancamento"
            glbSQL &= " and " + PTabelaContas + ".cdNivelEstruturaLancamento =" & tb_Lotacao![cdNivelEstruturaLancamento]
            ' The branch depends on AuditaBaseDados_AuditaDB, called with the ficha table and
            ' cdLocalContabilCredor. When it returns False, lotações match on characters 1–16 and
            ' 21–24, and characters 1–16 must also equal the row's cdEventoLotacao.
            If Not AuditaBaseDados_AuditaDB("GP", PTabelaFicha, "cdLocalContabilCredor", " ", 0) Then
                glbSQL &= " and Mid(" + PTabelaLotacaoContabil + ".cdLotacaoNivel,1,16) = Mid(" & PTabelaContas & ".cdLotacao,1,16)"
                glbSQL &= " and Mid(" + PTabelaLotacaoContabil + ".cdLotacaoNivel,21,4) = Mid(" & PTabelaContas & ".cdLotacao,21,4)"
                glbSQL &= " and " + PTabelaFicha + ".cdEventoLotacao = mid(" + PTabelaContas + ".cdLotacao,1,16))"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub
            Else
                glbSQL &= " and Mid(" + PTabelaLotacaoContabil + ".cdLotacaoNivel,1,16) = Mid(" & PTabelaContas & ".cdLotacao,1,16)"
                ' Level 6 compares characters 21–24 of the account's lotação with the row's
                ' cdLocalContabilCredor instead of with the employee's lotação.
                If tb_Lotacao![cdNivelEstruturaLancamento] <> 6 Then
                    glbSQL &= " and Mid(" + PTabelaLotacaoContabil + ".cdLotacaoNivel,21,4) = Mid(" & PTabelaContas & ".cdLotacao,21,4)"
                Else
                    'Quando Tipo Integração = CSV e CredorDespesa = COD obtém o codigo contabil do nivel 6 baseado no 
                    'CREDOR da Folha de Pagamento, o Conta já vem preenchido com o ID_EMPRESA do Credor da Folha
                    glbSQL &= " and " + PTabelaFicha + ".cdLocalContabilCredor = Mid(" & PTabelaContas & ".cdLotacao,21,4)"
                End If
                glbSQL &= " and " + PTabelaFicha + ".cdEventoLotacao = mid(" + PTabelaContas + ".cdLotacao,1,16))"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub

                ' Rows of level 6 still NULL after the creditor match get a second try with the
                ' ordinary 21–24 lotação match. Rows already filled are kept.
                If tb_Lotacao![cdNivelEstruturaLancamento] = 6 Then
                    glbSQL = "Update " & PTabelaFicha & " set CampoNivel" & tb_Lotacao![cdNivelEstruturaLancamento] & " = "
                    glbSQL &= "(Select top 1 cdCodigoContabil from " & PTabelaContas & "," & PTabelaLotacaoContabil
                    glbSQL &= " where " + PTabelaLotacaoContabil + ".cdMatricula =" & PTabelaFicha & ".cdMatricula"
                    glbSQL &= " and " + PTabelaLotacaoContabil + ".sqContrato =" & PTabelaFicha & ".sqContrato"
                    glbSQL &= " and " + PTabelaLotacaoContabil + ".nrNivel = " & PTabelaContas & ".cdNivelEstruturaLancamento"
                    glbSQL &= " and " + PTabelaContas + ".cdNivelEstruturaLancamento =" & tb_Lotacao![cdNivelEstruturaLancamento]
                    glbSQL &= " and Mid(" + PTabelaLotacaoContabil + ".cdLotacaoNivel,1,16) = Mid(" & PTabelaContas & ".cdLotacao,1,16)"
                    glbSQL &= " and Mid(" + PTabelaLotacaoContabil + ".cdLotacaoNivel,21,4) = Mid(" & PTabelaContas & ".cdLotacao,21,4)"
                    glbSQL &= " and " + PTabelaFicha + ".cdEventoLotacao = mid(" + PTabelaContas + ".cdLotacao,1,16))"
                    glbSQL &= " Where " + PTabelaFicha + ".CampoNivel6 IS NULL"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub
                End If
            End If

            tb_Lotacao.MoveNext()
        End While

        'Recupera Nivel de Lotação de Pagamento, quando estiver em BRANCO ou ZERADO, para obter o codigo contabil do Historico 
        glbSQL = ""
        ' Fallback for rows whose CampoNivel5 is 0 or NULL. The expense comes from ICEVENTO,
        ' matched on vínculo and event, and levels 12, 16 and 20 come from the LOTACAO row with
        ' that expense in the organogram returned by BuscaOrganogramaContabilNovo.
        glbSQL &= "Update " & PTabelaFicha
        glbSQL &= "   SET " & PTabelaFicha & ".CampoNivel5 = ICEvento.cdDespesa,"
        glbSQL &= "       " & PTabelaFicha & ".CampoNivel12 = LOTACAO.cdFonteRecurso,"
        glbSQL &= "       " & PTabelaFicha & ".CampoNivel16 = LOTACAO.cdUnidadeGestora,"
        glbSQL &= "       " & PTabelaFicha & ".CampoNivel20 = LOTACAO.cdAplicacao"
        glbSQL &= "  From " & PTabelaFicha & ", ICEVENTO, LOTACAO"
        glbSQL &= " Where ICEVENTO.cdVinculoEmpregaticio = " & PTabelaFicha & ".cdVinculoEmpregaticio "
        glbSQL &= "   AND ICEVENTO.cdEvento = " & PTabelaFicha & ".cdEvento"
        glbSQL &= "   AND ICEVENTO.cdDespesa > 0"
        glbSQL &= "   AND LOTACAO.cdDespesa = ICEVENTO.cdDespesa"
        glbSQL &= "   AND (" & PTabelaFicha & ".CampoNivel5 = 0 OR " & PTabelaFicha & ".CampoNivel5 IS NULL)"
        glbSQL &= "   AND LOTACAO.cdOrganograma = " & BuscaOrganogramaContabilNovo(PTipoIntegracao, PData)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub

        'Recupera Nivel de Lotação de Pagamento Somente para os Eventos que NÃO possuem VINCULO EMPREGATICIO 
        glbSQL = ""
        ' Same fill for events registered with vínculo 0. The NOT EXISTS skips a row when any
        ' ficha row with the same matrícula, contract, verba and retificação has its event
        ' configured for this row's own vínculo with a matching LOTACAO entry.
        glbSQL &= "Update " & PTabelaFicha
        glbSQL &= "   SET " & PTabelaFicha & ".CampoNivel5 = ICEvento.cdDespesa,"
        glbSQL &= "       " & PTabelaFicha & ".CampoNivel12 = LOTACAO.cdFonteRecurso,"
        glbSQL &= "       " & PTabelaFicha & ".CampoNivel16 = LOTACAO.cdUnidadeGestora,"
        glbSQL &= "       " & PTabelaFicha & ".CampoNivel20 = LOTACAO.cdAplicacao"
        glbSQL &= "  From " & PTabelaFicha & ", ICEVENTO, LOTACAO"
        glbSQL &= " Where ICEVENTO.cdVinculoEmpregaticio = 0 "
        glbSQL &= "   AND ICEVENTO.cdEvento = " & PTabelaFicha & ".cdEvento"
        glbSQL &= "   AND ICEVENTO.cdDespesa > 0"
        glbSQL &= "   AND LOTACAO.cdDespesa = ICEVENTO.cdDespesa"
        glbSQL &= "   AND (" & PTabelaFicha & ".CampoNivel5 = 0 OR " & PTabelaFicha & ".CampoNivel5 IS NULL)"
        glbSQL &= "   AND LOTACAO.cdOrganograma = " & BuscaOrganogramaContabilNovo(PTipoIntegracao, PData)
        glbSQL &= "   AND NOT EXISTS (SELECT 1 From " & PTabelaFicha & " WK, ICEVENTO IC1, LOTACAO LT1"
        glbSQL &= " Where IC1.cdVinculoEmpregaticio = " & PTabelaFicha & ".cdVinculoEmpregaticio "
        glbSQL &= "   AND IC1.cdEvento = WK.cdEvento"
        glbSQL &= "   AND LT1.cdDespesa = IC1.cdDespesa"
        glbSQL &= "   AND LT1.cdOrganograma = " & BuscaOrganogramaContabilNovo(PTipoIntegracao, PData)
        glbSQL &= "   And WK.CdMatricula = " & PTabelaFicha & ".CdMatricula "
        glbSQL &= "   And WK.sqContrato = " & PTabelaFicha & ".sqContrato"
        glbSQL &= "   And WK.cdVerba = " & PTabelaFicha & ".cdVerba"
        glbSQL &= "   And WK.inRetificacao = " & PTabelaFicha & ".inRetificacao )"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub

        'Atualiza Código Contábil por Matricula + Contrato + sqHistorico
        If tb_Lotacao.RecordCount > 0 Then tb_Lotacao.MoveFirst()
        ' Third pass: the retention lotação fills whatever each level still lacks, and any
        ' leftover NULL is then forced to 0.
        While Not tb_Lotacao.EOF
            ' Platforms 2 and 3 use a correlated subquery limited to rows that are NULL or 0. The
            ' other platforms use a multi-table UPDATE join that touches only NULL rows and skips
            ' blank codes.
            If glbPlataforma = 2 Or glbPlataforma = 3 Then
                'Nivel de Retenção
                'Verifica CredorDespesa na CredorFolha de Pagamento
                glbSQL = "Update " & PTabelaFicha & " set CampoNivel" & tb_Lotacao![cdNivelEstruturaLancamento] & " = "

                glbSQL &= "(Select top 1 cdCodigoContabil from " & PTabelaContas & "," & PTabelaLotacaoContabil
                glbSQL &= " where " + PTabelaLotacaoContabil + ".cdMatricula =" & PTabelaFicha & ".cdMatricula"
                glbSQL &= " and " + PTabelaLotacaoContabil + ".sqContrato =" & PTabelaFicha & ".sqContrato"
                glbSQL &= " and " + PTabelaLotacaoContabil + ".nrNivel = " & PTabelaContas & ".cdNivelEstruturaLancamento"
                glbSQL &= " and " + PTabelaContas + ".cdNivelEstruturaLancamento =" & tb_Lotacao![cdNivelEstruturaLancamento]
                ' Retention matching compares the full cdLotacao with cdLotacaoNivelRetencao, and
                ' its first 16 characters with the row's cdEventoRetencao.
                glbSQL &= " and " + PTabelaLotacaoContabil + ".cdLotacaoNivelRetencao =" & PTabelaContas & ".cdLotacao"
                glbSQL &= " and " + PTabelaFicha + ".cdEventoRetencao = mid(" + PTabelaContas + ".cdLotacao,1,16))"

                'Verifica CredorDespesa no Historico
                glbSQL &= " where CampoNivel" & tb_Lotacao![cdNivelEstruturaLancamento] & " is null or CampoNivel" & tb_Lotacao![cdNivelEstruturaLancamento] & "= 0 "
            Else
                ' This form sets the column through a join across the three tables rather than a
                ' subquery.
                glbSQL = "Update " & PTabelaFicha & "," & PTabelaContas & "," & PTabelaLotacaoContabil & " set CampoNivel" & tb_Lotacao![cdNivelEstruturaLancamento] & " "

                glbSQL &= " = cdCodigoContabil "

                glbSQL &= " where " + PTabelaLotacaoContabil + ".cdMatricula =" & PTabelaFicha & ".cdMatricula"
                glbSQL &= " and " + PTabelaLotacaoContabil + ".sqContrato =" & PTabelaFicha & ".sqContrato"
                glbSQL &= " and " + PTabelaLotacaoContabil + ".nrNivel = " & PTabelaContas & ".cdNivelEstruturaLancamento"
                glbSQL &= " and " + PTabelaContas + ".cdNivelEstruturaLancamento =" & tb_Lotacao![cdNivelEstruturaLancamento]
                glbSQL &= " and " + PTabelaLotacaoContabil + ".cdLotacaoNivelRetencao =" & PTabelaContas & ".cdLotacao"
                glbSQL &= " and " + PTabelaFicha + ".cdEventoRetencao = mid(" + PTabelaContas + ".cdLotacao,1,16)"
                glbSQL &= " and CampoNivel" & tb_Lotacao![cdNivelEstruturaLancamento] & " is null "

                'Ignora contas em branco
                glbSQL &= " and cdCodigoContabil <> ' '"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub
            'Atribui zero as contas que não tiveram sucesso.
            glbSQL = "Update " & PTabelaFicha & " set CampoNivel" & tb_Lotacao![cdNivelEstruturaLancamento] & " = 0 "

            ' Turns any remaining NULL into 0 for this level. On platforms 2 and 3, rows that were
            ' 0 and found no retention match were just set to NULL, so they come back to 0 here.
            glbSQL &= " where CampoNivel" & tb_Lotacao![cdNivelEstruturaLancamento] & " is null "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub
            tb_Lotacao.MoveNext()
        End While
        ' Last use of the structure recordset. The steps that follow handle fixed levels 16 and 10
        ' only.
        tb_Lotacao.Close()

        'Como buscar a LOTACAO CONTABIL  no PERCENTUAL de 13 salário quando estiver lançado de forma Normal
        'Solução:Atualizar o nivel 16 de acordo com o historico, pois o USUARIO foi orientado a colocar 16 percentual de 13 quando processar o pagamento em parcela 2

        glbSQL = "UPDATE " & PTabelaFicha & " SET CampoNivel16 ="
        ' For events with cdTipoDespesa 6, copies CampoNivel16 from a row of the same matrícula
        ' and contract whose event has cdTipoDespesa 1 or 2. If there is no such row, the subquery
        ' yields NULL.
        glbSQL &= " (SELECT TOP 1 CampoNivel16 FROM " & PTabelaFicha & " As F1"
        glbSQL &= " Where F1.cdMatricula = " & PTabelaFicha & ".cdMatricula"
        glbSQL &= " And F1.sqContrato = " & PTabelaFicha & ".sqContrato"
        glbSQL &= " And cdEvento In(SELECT cdEvento FROM ICEvento WHERE cdTipoDespesa In(1,2)))"
        glbSQL &= "  WHERE cdEvento In(SELECT cdEvento FROM ICEvento WHERE cdTipoDespesa In(6))"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub

        'Busca conta em branco da lotação 00000000000000000000
        '   Caso Não exista o ID_EMPRESA do Codigo contabil CSV na lotação do FUNCIONARIO deve preencher em branco (utilizando 00000000000000000000)
        '   Assim, mesmo em branco o programa consegue buscar o codigo contabil da ICLotacao obtendo ID_EMPRESA em branco.
        glbSQL = "Update " & PTabelaFicha & " set CampoNivel10 = (Select top 1 cdCodigoContabil from ICLotacao "
        glbSQL &= " Where cdNivelEstruturaLancamento = 10"
        ' The comparison goes through convert(double, ...) so numeric lotação codes match
        ' regardless of leading zeros, for example '00012' and 12 both compare as 12. With no
        ' WHERE, every row is overwritten.
        glbSQL &= " And convert(double,cdLotacao) = convert(double," & PTabelaFicha & ".cdLocalContabil))"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub

        'CdLotacao é Char (String) e não Numero
        glbSQL = "Update " & PTabelaFicha & " set CampoNivel10 = (Select top 1 cdCodigoContabil from ICLotacao "
        glbSQL &= " Where cdNivelEstruturaLancamento = 10"
        glbSQL &= " And cdLotacao ='00000000000000000000')"
        ' Only rows left NULL or 0 by the previous statement take the code of the fixed lotação
        ' row named above.
        glbSQL &= " WHERE CampoNivel10 IS NULL OR CampoNivel10 = 0 "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub

        'Coloca Valor Zero nos Niveis que não foram atualizados
        glbSQL = "Update " & PTabelaFicha & " set CampoNivel10 = 0 where CampoNivel10 is null"
        ' Covers rows for which even that fixed row gave nothing, so CampoNivel10 ends up
        ' NULL-free like the other levels.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetExecute, glbPlataforma) Then Exit Sub

        ' Restores the cursor and clears the panel once every step has succeeded.
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Ppanel.Text = ""
        Ppanel.Refresh()
        DoEvents6()
    End Sub
End Module
