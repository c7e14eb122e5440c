' Rebuilds, inside one database transaction, the automatic links between the entity's revenue or
' expense codes and the SIOPS natureza codes for the bimester chosen on the form. The reference
' date is day 01 of the month picked in cboDtBimestreReferencia in the current exercise. Every
' query limits SIOPS rows to the latest vigência starting on or before that date. The code first
' detects existing links for that date and asks the user to confirm replacing them. It then
' deletes and rebuilds them with set-based INSERT…SELECT statements, plus row-by-row inserts for
' revenue child codes, and runs subRelacionarDespesaReceita before the commit so its work shares
' the same transaction.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.ADODB
Partial Public Class frmRelacionaNaturezasSIOPS
    Inherits SUControls.SUForm

#Region "Funções"
    ''' <summary>
    ''' Returns True when the links were rebuilt and committed, and also when the user declines to
    ''' redo existing links. Returns False when the existence check or any delete or insert fails,
    ''' or when an exception is caught. cboTipoNatureza selects the revenue branch
    ''' (NaturezaReceitaRelacSIOPS) or the expense branch (NaturezaDespesaRelacSIOPS). Both branches
    ''' delete and then insert for the same reference date and vigência.
    ''' </summary>
    Private Function funRelacionamentoAutomatico() As Boolean

        Dim sql As String
        Dim rsTemp As VBLibrary.DAORecordset = Nothing
        Dim rsTemp2 As VBLibrary.DAORecordset = Nothing
        ' Result flag, set to True only on success or when the rerun is declined, so every other
        ' GoTo Fim leaves it False.
        Dim RelSim As Boolean = False
        Dim mensagem As String = ""
        Dim cdNaturezaSTN As String = ""
        Dim cdNaturezaSTNDespesa As String = ""
        Try
            ' nomeTemp is used only to word the confirmation and success messages.
            Dim nomeTemp As String = If(modFuncoes.fugRetornaValorCombo(cboTipoNatureza) = TipoNatureza.Receita, "receitas", "despesas")
            ' Any combo value other than TipoNatureza.Receita is treated as the expense branch.
            Dim InReceita As Boolean = (modFuncoes.fugRetornaValorCombo(cboTipoNatureza) = TipoNatureza.Receita)

            mensagem = ""

            '04/07/07
            glbSQL = "SELECT top 1 1 FROM " & If(InReceita, "NaturezaReceitaRelacSIOPS", "NaturezaDespesaRelacSIOPS")

            ' The reference date is day 01 of the month value held by cboDtBimestreReferencia, in
            ' year glbExercicio. For example, month value M and exercise Y give "01/M/Y", which is
            ' passed through funSQLAjustaData before being embedded. The same expression is
            ' rebuilt in every query below, so all statements use one date.
            glbSQL = glbSQL & " WHERE dtVigencia = " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio)

            If InReceita Then
                ' Limits the check to the latest vigência, meaning the highest id in
                ' NaturezaReceitaVigenciaSIOPS whose dtReferencia is on or before the reference
                ' date. The delete below uses the same filter, so the question matches exactly the
                ' rows that will be removed.
                glbSQL = glbSQL & " AND idNaturezaReceitaVigenciaSIOPS = (SELECT MAX(idNaturezaReceitaVigenciaSIOPS) "
                glbSQL = glbSQL & "                                       FROM " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.NaturezaReceitaVigenciaSIOPS vigencia"
                glbSQL = glbSQL & "                                       WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio) & ")"
            Else
                glbSQL = glbSQL & " AND idNaturezaDespesaVigenciaSIOPS = (SELECT MAX(idNaturezaDespesaVigenciaSIOPS) "
                glbSQL = glbSQL & "                                       FROM " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
                glbSQL = glbSQL & "                                       WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio) & ")"
            End If

            ' The existence check needs only one row (TOP 1 1). If the query itself fails, the
            ' function returns False without asking anything or changing data.
            If Not supCreateRecordset(glbSQL, TesteAutomatico.Nao, Nothing, modConstantesGerais.glbDataBasePAODBC, supApenasConsulta, glbPlataforma, rsTemp) Then
                GoTo Fim
            End If

            If Not rsTemp.EOF Then
                mensagem = "O relacionamento automático das naturezas de " & nomeTemp & " do SIOPS já foi efetuado." & vbCrLf & "Ao realizar novamente este procedimento serão excluídos todos os relacionamentos existentes." & vbCrLf & vbCrLf & "Deseja prosseguir?"
            End If

            rsTemp.Close()

            If mensagem <> "" Then
                ' A return value of 7 is vbNo, and vbDefaultButton2 makes No the default answer.
                ' Declining leaves the existing rows untouched but still reports True to the
                ' caller.
                If supFMsgBox(mensagem, VBMsgBoxStyle.vbYesNo + VBMsgBoxStyle.vbQuestion + VBMsgBoxStyle.vbDefaultButton2, 0) = 7 Then
                    RelSim = True
                    GoTo Fim
                End If
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' This transaction covers the delete, all inserts and subRelacionarDespesaReceita.
            ' Failures before this point have nothing to roll back.
            Call sugBeginTrans()

            If InReceita Then
                'Find na receita a parte complementar da mascara
                cdNaturezaSTN = funRetornaMascaraFaltante(enuMascara.enumsk_Receita)


                ' Removes only the rows for this reference date and latest vigência, so links of
                ' other bimesters or vigências survive a rerun.
                glbSQL = "DELETE FROM NaturezaReceitaRelacSIOPS "

                glbSQL = glbSQL & " WHERE dtVigencia = " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio)

                'Verifica a ultima vigencia que começa antes da data de relacionamento
                glbSQL = glbSQL & " AND idNaturezaReceitaVigenciaSIOPS = (SELECT MAX(idNaturezaReceitaVigenciaSIOPS) "
                glbSQL = glbSQL & "                                       FROM " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.NaturezaReceitaVigenciaSIOPS vigencia"
                glbSQL = glbSQL & "                                       WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio) & ")"

                ' On failure the pointer is restored and control jumps to Fim, which skips the
                ' commit and leaves RelSim False.
                If (Not supExecutaSQL(glbSQL, TesteAutomatico.Nao, modConstantesGerais.glbDataBasePAODBC)) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    GoTo Fim
                End If

                'Relaciono na tabela de relacionamentos as duas naturezas diretamente
                glbSQL = "INSERT INTO NaturezaReceitaRelacSIOPS"
                ' The INSERT has no column list. The SELECT must therefore list its columns in the
                ' table's order: cdReceita, SIOPS code, reference date, vigência id.
                glbSQL = glbSQL & " SELECT DISTINCT DATAVIEW_RECEITA.cdReceita, "
                glbSQL = glbSQL & "                NaturezaReceitaSIOPS.cdNaturezaReceitaSIOPS,"
                glbSQL = glbSQL & "               " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio) & ", "
                glbSQL = glbSQL & "               NaturezaReceitaSIOPS.idNaturezaReceitaVigenciaSIOPS"
                glbSQL = glbSQL & " FROM NaturezaReceitaSIOPS, " & modConstantesGerais.glbPrefixoSql & "CPE" & modConstantesGerais.glbExercicio & ".dbo.DATAVIEW_RECEITA"
                ' Matching uses string concatenation: the SIOPS STN code plus the suffix from
                ' funRetornaMascaraFaltante must equal the entity's cdNaturezaReceita exactly. For
                ' example, STN code "1234" with suffix "00" matches only a natureza coded
                ' "123400".
                glbSQL = glbSQL & " WHERE DATAVIEW_RECEITA.cdNaturezaReceita = NaturezaReceitaSIOPS.cdNaturezaReceitaSIOPSSTN + '" & cdNaturezaSTN & "'"
                ' Only SIOPS rows of type 'A' with idSituacao 0 are linked.
                glbSQL = glbSQL & " AND NaturezaReceitaSIOPS.idTipoNaturezaReceitaSIOPS = 'A'"
                glbSQL = glbSQL & " AND NaturezaReceitaSIOPS.idSituacao = 0"
                ' For each combination of SIOPS code, STN code and vigência id, keeps only the row
                ' with the newest dtVigencia on or before the reference date. Older versions of
                ' the same code therefore don't produce extra rows.
                glbSQL = glbSQL & "   AND NaturezaReceitaSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
                glbSQL = glbSQL & "                     FROM " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.NaturezareceitaSIOPS aux"
                glbSQL = glbSQL & "                     WHERE aux.cdNaturezaReceitaSIOPS = NaturezaReceitaSIOPS.cdNaturezaReceitaSIOPS"
                glbSQL = glbSQL & "                       AND aux.cdNaturezaReceitaSIOPSSTN = NaturezaReceitaSIOPS.cdNaturezaReceitaSIOPSSTN"
                glbSQL = glbSQL & "                       AND aux.idNaturezaReceitaVigenciaSIOPS = NaturezaReceitaSIOPS.idNaturezaReceitaVigenciaSIOPS"
                glbSQL = glbSQL & "                       AND aux.dtVigencia <= " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio) & ")"

                ' Uses the same vigência filter as the delete, so every inserted row falls inside
                ' the set that a rerun will clear.
                glbSQL = glbSQL & " AND NaturezaReceitaSIOPS.idNaturezaReceitaVigenciaSIOPS = (SELECT MAX(idNaturezaReceitaVigenciaSIOPS) "
                glbSQL = glbSQL & "                                                                 FROM " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.NaturezaReceitaVigenciaSIOPS vigencia"
                glbSQL = glbSQL & "                                                                 WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio) & ")"

                If (Not supExecutaSQL(glbSQL, TesteAutomatico.Nao, modConstantesGerais.glbDataBasePAODBC)) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    GoTo Fim
                End If

                'relaciono todas as naturezas sinteticas que existam submarcações (neste caso 
                'relacionar todas as submarcações), e não existam naturezas relacionada registradas
                glbSQL = "SELECT NatSIOPS.cdNaturezaReceitaSIOPS, DATAVIEW_NATUREZA_RECEITA.idNaturezaReceita,"
                ' Finds SIOPS codes that match one of the entity's naturezas by the same
                ' concatenation and filters but still have no row in NaturezaReceitaRelacSIOPS.
                ' The idNaturezaReceita of each such natureza becomes the parent searched in the
                ' loop below.
                glbSQL = glbSQL & " NatSIOPS.idNaturezaReceitaVigenciaSIOPS "
                glbSQL = glbSQL & " FROM " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.NaturezaReceitaSIOPS NatSIOPS, DATAVIEW_NATUREZA_RECEITA"
                glbSQL = glbSQL & " WHERE NatSIOPS.idTipoNaturezaReceitaSIOPS = 'A'"
                glbSQL = glbSQL & " AND DATAVIEW_NATUREZA_RECEITA.cdNaturezaReceita = NatSIOPS.cdNaturezaReceitaSIOPSSTN + '" & cdNaturezaSTN & "'"
                glbSQL = glbSQL & " AND NatSIOPS.idSituacao = 0"
                glbSQL = glbSQL & " AND NatSIOPS.idNaturezaReceitaVigenciaSIOPS = (SELECT MAX(idNaturezaReceitaVigenciaSIOPS) "
                glbSQL = glbSQL & "                                                                 FROM " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.NaturezaReceitaVigenciaSIOPS vigencia"
                glbSQL = glbSQL & "                                                                 WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio) & ")"
                glbSQL = glbSQL & "   AND NatSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
                glbSQL = glbSQL & "                     FROM " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.NaturezareceitaSIOPS aux"
                glbSQL = glbSQL & "                     WHERE aux.cdNaturezaReceitaSIOPS = NatSIOPS.cdNaturezaReceitaSIOPS"
                glbSQL = glbSQL & "                       AND aux.cdNaturezaReceitaSIOPSSTN = NatSIOPS.cdNaturezaReceitaSIOPSSTN"
                glbSQL = glbSQL & "                       AND aux.idNaturezaReceitaVigenciaSIOPS = NatSIOPS.idNaturezaReceitaVigenciaSIOPS"
                glbSQL = glbSQL & "                       AND aux.dtVigencia <= " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio) & ")"
                ' The NOT IN is correlated on code, dtVigencia and vigência id, so a link made
                ' under a different vigência or date does not exclude the code.
                glbSQL = glbSQL & " AND NOT cdNaturezaReceitaSIOPS IN (SELECT NaturezaReceitaRelacSIOPS.cdNaturezaReceitaSIOPS"
                glbSQL = glbSQL & "                                      FROM " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.NaturezaReceitaRelacSIOPS"
                glbSQL = glbSQL & "                                     WHERE NatSIOPS.cdNaturezaReceitaSIOPS = NaturezaReceitaRelacSIOPS.cdNaturezaReceitaSIOPS"
                glbSQL = glbSQL & "                                       AND NatSIOPS.dtVigencia = NaturezaReceitaRelacSIOPS.dtVigencia"
                glbSQL = glbSQL & "                                       AND NatSIOPS.idNaturezaReceitaVigenciaSIOPS = NaturezaReceitaRelacSIOPS.idNaturezaReceitaVigenciaSIOPS"
                glbSQL = glbSQL & "                                    )"

                '25/10/2011 - Relaciona todas as naturezas filho das naturezas da PPA que são filhas das naturezas SIOPS
                If supConsultaSQL(glbSQL, TesteAutomatico.Nao, modConstantesGerais.glbDatabaseMvtoODBC, rsTemp) Then
                    Do While Not rsTemp.EOF
                        glbSQL = "SELECT DISTINCT R.cdReceita"
                        glbSQL = glbSQL & " FROM " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaReceita HNR"
                        glbSQL = glbSQL & " INNER JOIN DATAVIEW_RECEITA R"
                        glbSQL = glbSQL & " ON R.idNaturezaReceita = HNR.idNaturezaReceita"
                        ' Child revenue codes come from PPAHierarquiaNaturezaReceita rows whose
                        ' parent is the current natureza, excluding the row where the natureza is
                        ' its own parent. The id is concatenated without quotes, so it is compared
                        ' as a number.
                        glbSQL = glbSQL & " WHERE HNR.idNaturezaReceitaPai = " & rsTemp("idNaturezaReceita").Value
                        glbSQL = glbSQL & " AND HNR.idNaturezaReceita <> " & rsTemp("idNaturezaReceita").Value

                        ' Skips revenue codes that already have a link dated on or before the
                        ' reference date under the latest vigência.
                        glbSQL = glbSQL & " AND NOT EXISTS (SELECT cdNaturezaReceitaSIOPS"
                        glbSQL = glbSQL & "                   FROM " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.NaturezaReceitaRelacSIOPS"
                        glbSQL = glbSQL & "                  WHERE NaturezaReceitaRelacSIOPS.cdReceita = R.cdReceita"
                        glbSQL = glbSQL & "                    AND dtVigencia <= " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio)
                        glbSQL = glbSQL & "                    AND NaturezaReceitaRelacSIOPS.idNaturezaReceitaVigenciaSIOPS = (SELECT MAX(idNaturezaReceitaVigenciaSIOPS) "
                        glbSQL = glbSQL & "                                                                                    FROM " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.NaturezaReceitaVigenciaSIOPS vigencia"
                        glbSQL = glbSQL & "                                                                                    WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio) & ")"
                        glbSQL = glbSQL & "                 )"

                        If supConsultaSQL(glbSQL, TesteAutomatico.Nao, modConstantesGerais.glbDatabaseMvtoODBC, rsTemp2) Then
                            Do While Not rsTemp2.EOF
                                ' Unlike the bulk INSERT, this one has an explicit column list.
                                ' cdReceita is written without quotes, while the SIOPS code and
                                ' vigência id go through funSQLAjustaString.
                                glbSQL = "INSERT INTO NaturezaReceitaRelacSIOPS (dtVigencia, cdReceita, cdNaturezaReceitaSIOPS, idNaturezaReceitaVigenciaSIOPS) VALUES"
                                glbSQL = glbSQL & " ("
                                glbSQL = glbSQL & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio)
                                glbSQL = glbSQL & ", " & rsTemp2("cdReceita").Value
                                glbSQL = glbSQL & ", " & funSQLAjustaString(rsTemp("cdNaturezaReceitaSIOPS").Value)
                                glbSQL = glbSQL & ", " & funSQLAjustaString(rsTemp("idNaturezaReceitaVigenciaSIOPS").Value)
                                glbSQL = glbSQL & " )"

                                ' A failed insert closes both open recordsets before leaving,
                                ' because the jump to Fim bypasses the normal Close calls.
                                If (Not supExecutaSQL(glbSQL, TesteAutomatico.Nao, modConstantesGerais.glbDataBasePAODBC)) Then
                                    rsTemp.Close()
                                    rsTemp2.Close()
                                    Screen6.MousePointer = MousePointerConstants.vbDefault
                                    GoTo Fim
                                End If

                                rsTemp2.MoveNext()
                            Loop

                            ' rsTemp2 is closed after each parent's children are written and is
                            ' reopened by the next parent's query.
                            rsTemp2.Close()
                        End If
                        rsTemp.MoveNext()
                    Loop
                    rsTemp.Close()
                End If

            Else
                'Find na despesa a parte complementar da mascara
                cdNaturezaSTNDespesa = funRetornaMascaraFaltante(enuMascara.enumsk_Despesa)

                ' As on the revenue side, this deletes only this reference date under the latest
                ' expense vigência.
                glbSQL = "DELETE FROM NaturezaDespesaRelacSIOPS "

                glbSQL = glbSQL & " WHERE dtVigencia = " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio)

                glbSQL = glbSQL & "   AND idNaturezaDespesaVigenciaSIOPS = (SELECT MAX(idNaturezaDespesaVigenciaSIOPS) "
                glbSQL = glbSQL & "                                         FROM " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
                glbSQL = glbSQL & "                                         WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio) & ")"

                If (Not supExecutaSQL(glbSQL, TesteAutomatico.Nao, modConstantesGerais.glbDataBasePAODBC)) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    GoTo Fim
                End If

                'Relaciono na tabela de relacionamentos as duas naturezas diretamente
                glbSQL = "INSERT INTO NaturezaDespesaRelacSIOPS"
                ' The INSERT has no column list, so each branch of the UNION must return
                ' cdDespesa, SIOPS code, reference date and vigência id in the table's column
                ' order.
                glbSQL = glbSQL & " SELECT DISTINCT DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa, NaturezaDespesaSIOPS.cdNaturezaDespesaSIOPS, " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio)
                glbSQL = glbSQL & " , NaturezaDespesaSIOPS.idNaturezaDespesaVigenciaSIOPS"
                glbSQL = glbSQL & " FROM NaturezaDespesaSIOPS, " & modConstantesGerais.glbPrefixoSql & "CPE" & modConstantesGerais.glbExercicio & ".dbo.RELLRFGASTOSSAUDE, " & modConstantesGerais.glbPrefixoSql & "CPE" & modConstantesGerais.glbExercicio & ".dbo.DATAVIEW_DESPESA_DESPESASECUNDARIA"

                'Alterei a forma de trazer as naturezas de despesa para os relacionamentos, agora busco as naturezas
                'direto do relatório do Tesouro e não mais da Natureza Despesa SIOPS
                'Só INNER JOIN com a Despesa (NÃO COM A NATUREZA SIOPS, corrigir o SELECT anterior)
                'Adicionei o UNOIN pela NaturezaDespesaSIOPSAgrupamento, pois no select acima, podiam vir duas NaturezaDespesaSIOPS, 
                'uma com DespesaPrincipal e uma outra relacionada com a FUNÇÃO
                'Na tela de relacionamentos, sempre são consideradas as Despesas SEM DESPESA PRINCIPAL
                glbSQL = glbSQL & " WHERE DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa = NaturezaDespesaSIOPS.cdNaturezaDespesaSIOPS + '" & cdNaturezaSTNDespesa & "'"
                ' The entity's expense natureza must equal the SIOPS code plus the suffix from
                ' funRetornaMascaraFaltante, with only type 'A' and idSituacao 0 rows.
                glbSQL = glbSQL & " AND NaturezaDespesaSIOPS.idTipoNaturezaDespesaSIOPS = 'A'"

                glbSQL = glbSQL & " AND NaturezaDespesaSIOPS.idSituacao = 0"

                ' Keeps the newest version per SIOPS code, agrupamento and vigência id. This
                ' subquery reads NATUREZADESPESASIOPS from the current database, not through the
                ' PPA prefix used elsewhere.
                glbSQL = glbSQL & " AND NaturezaDespesaSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
                glbSQL = glbSQL & "                                        FROM NATUREZADESPESASIOPS aux"
                glbSQL = glbSQL & "                                        WHERE aux.cdNaturezaDespesaSIOPS = NATUREZADESPESASIOPS.cdNaturezaDespesaSIOPS"
                glbSQL = glbSQL & "                                          AND aux.cdNaturezaDespesaSIOPSAgrupamento = NATUREZADESPESASIOPS.cdNaturezaDespesaSIOPSAgrupamento"
                glbSQL = glbSQL & "                                          AND aux.idNaturezaDespesaVigenciaSIOPS = NATUREZADESPESASIOPS.idNaturezaDespesaVigenciaSIOPS"
                glbSQL = glbSQL & "                                          AND aux.dtVigencia <= " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio) & ")"


                'Vigência máxima menor ou igual à data do bimestre selecionado
                glbSQL = glbSQL & " AND NaturezaDespesaSIOPS.idNaturezaDespesaVigenciaSIOPS = (SELECT MAX(idNaturezaDespesaVigenciaSIOPS) "
                glbSQL = glbSQL & "                                                            FROM " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
                glbSQL = glbSQL & "                                                            WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio) & ")"

                '1-Despesas Principais: com Despesa Principal diferente de -1 e com Naturezas de Despesa do Tesouro Nacional
                glbSQL = glbSQL & " AND RELLRFGASTOSSAUDE.cdReduzido = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa"
                ' Both branches require the expense to appear in RELLRFGASTOSSAUDE with idTipo 2,
                ' joined by cdReduzido = cdDespesa.
                glbSQL = glbSQL & " AND RELLRFGASTOSSAUDE.idTipo = 2"

                '2-Despesas que são Outras despesas (não vem no relatório do Tesouro, não verifica)
                glbSQL = glbSQL & " AND (SELECT TOP 1 1"
                ' The first branch keeps only expenses without children. The TOP 1 subquery looks
                ' for a row in the same cdUnidadeGestora whose cddespesaprincipal points to this
                ' expense, and IS NULL means none exists.
                glbSQL = glbSQL & "            FROM " & modConstantesGerais.glbPrefixoSql & "CPE" & modConstantesGerais.glbExercicio & ".dbo.DATAVIEW_DESPESA_DESPESASECUNDARIA FILHO"
                glbSQL = glbSQL & "           Where FILHO.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora"
                glbSQL = glbSQL & "             AND FILHO.cddespesaprincipal = DATAVIEW_DESPESA_DESPESASECUNDARIA.cddespesa) IS NULL"

                '3-Despesas Principais: com despesa Principal diferente de -1 e com Naturezas do Tesouro Nacional (Foram acrescentados todos as 
                'naturezas filhas das despesas principais
                'Neste caso eu coloco o código reduzido da Despesa FILHA com a Meta da Despesa SIOPs
                glbSQL = glbSQL & " UNION ALL"
                ' The second branch stores the children (FILHO) instead of the parent. The parent
                ' must be in the report with idTipo 2, have cdDespesaPrincipal = -1 and share
                ' cdUnidadeGestora with the child. The SIOPS code is matched against the child's
                ' natureza. DISTINCT acts inside each branch, and UNION ALL keeps the rows of
                ' both.
                glbSQL = glbSQL & " SELECT DISTINCT FILHO.cdDespesa, NaturezaDespesaSIOPS.cdNaturezaDespesaSIOPS, " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio)
                glbSQL = glbSQL & " , NaturezaDespesaSIOPS.idNaturezaDespesaVigenciaSIOPS"
                glbSQL = glbSQL & " FROM NaturezaDespesaSIOPS, " & modConstantesGerais.glbPrefixoSql & "CPE" & modConstantesGerais.glbExercicio & ".dbo.RELLRFGASTOSSAUDE, " & modConstantesGerais.glbPrefixoSql & "CPE" & modConstantesGerais.glbExercicio & ".dbo.DATAVIEW_DESPESA_DESPESASECUNDARIA, " & modConstantesGerais.glbPrefixoSql & "CPE" & modConstantesGerais.glbExercicio & ".dbo.DATAVIEW_DESPESA_DESPESASECUNDARIA FILHO"
                glbSQL = glbSQL & " WHERE FILHO.cdNaturezaDespesa = NaturezaDespesaSIOPS.cdNaturezaDespesaSIOPS + '" & cdNaturezaSTNDespesa & "'"
                glbSQL = glbSQL & " AND NaturezaDespesaSIOPS.idTipoNaturezaDespesaSIOPS = 'A'"
                glbSQL = glbSQL & " AND RELLRFGASTOSSAUDE.cdReduzido = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa"
                glbSQL = glbSQL & " AND DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = FILHO.cddespesaprincipal"
                glbSQL = glbSQL & " AND DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora = FILHO.cdUnidadeGestora"
                glbSQL = glbSQL & " AND DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesaPrincipal = -1"
                glbSQL = glbSQL & " AND RELLRFGASTOSSAUDE.idTipo = 2"
                glbSQL = glbSQL & " AND NaturezaDespesaSIOPS.idSituacao = 0"

                glbSQL = glbSQL & " AND NaturezaDespesaSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
                glbSQL = glbSQL & "                                          FROM NATUREZADESPESASIOPS aux"
                glbSQL = glbSQL & "                                          WHERE aux.cdNaturezaDespesaSIOPS = NATUREZADESPESASIOPS.cdNaturezaDespesaSIOPS"
                glbSQL = glbSQL & "                                            AND aux.cdNaturezaDespesaSIOPSAgrupamento = NATUREZADESPESASIOPS.cdNaturezaDespesaSIOPSAgrupamento"
                glbSQL = glbSQL & "                                            AND aux.idNaturezaDespesaVigenciaSIOPS = NATUREZADESPESASIOPS.idNaturezaDespesaVigenciaSIOPS"
                glbSQL = glbSQL & "                                            AND aux.dtVigencia <= " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio) & ")"

                glbSQL = glbSQL & " AND NaturezaDespesaSIOPS.idNaturezaDespesaVigenciaSIOPS = (SELECT MAX(idNaturezaDespesaVigenciaSIOPS) "
                glbSQL = glbSQL & "                                                            FROM " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
                glbSQL = glbSQL & "                                                            WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & modFuncoes.fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & modConstantesGerais.glbExercicio) & ")"

                ' This subquery declares its own FILHO alias, which hides the outer FILHO inside
                ' it. It therefore tests whether the parent has any child at all, and IS NOT NULL
                ' makes the branch the complement of the first one.
                glbSQL = glbSQL & " AND (SELECT TOP 1 1"
                glbSQL = glbSQL & "            FROM " & modConstantesGerais.glbPrefixoSql & "CPE" & modConstantesGerais.glbExercicio & ".dbo.DATAVIEW_DESPESA_DESPESASECUNDARIA FILHO"
                glbSQL = glbSQL & "           Where FILHO.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora"
                glbSQL = glbSQL & "             AND FILHO.cddespesaprincipal = DATAVIEW_DESPESA_DESPESASECUNDARIA.cddespesa) IS NOT NULL"

                ' A single statement runs both expense branches, so a failure leaves no partial
                ' expense insert from this step.
                If (Not supExecutaSQL(glbSQL, TesteAutomatico.Nao, modConstantesGerais.glbDataBasePAODBC)) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    GoTo Fim
                End If
            End If


            ' The pointer is restored once all statements of either branch have succeeded.
            Screen6.MousePointer = MousePointerConstants.vbDefault
            '25/10/2011 - SPED Redução Custo
            'Relacionamento Automático Reforma
            subRelacionarDespesaReceita()
            ' subRelacionarDespesaReceita runs for either branch, inside the open transaction, so
            ' the commit covers its work together with the inserts above.
            Call sugCommitTrans()
            supSMsgBox("Relacionamento automático das " & nomeTemp & " da entidade com as respectivas naturezas do SIOPS efetuado com sucesso.", VBMsgBoxStyle.vbInformation)
            ' Set only after the commit and the success message, so an exception raised before
            ' this point returns False.
            RelSim = True

' Fim lies inside the Try, so each GoTo Fim falls through to the return with RelSim unchanged and
' without committing.
Fim:
        Catch Ex As Exception
            ' Rolls back only when glbInTransacao reports an open transaction, so an exception
            ' before sugBeginTrans attempts no rollback.
            If glbInTransacao Then
                sugRollback()
            End If

            ' Shows the translated error text, after which the function returns RelSim, which is
            ' False on every path that can reach this handler.
            supSMsgBox(supRetornaErroTraduzido(Err, True), VBMsgBoxStyle.vbCritical)

        End Try
        funRelacionamentoAutomatico = RelSim
    End Function

#End Region

End Class
