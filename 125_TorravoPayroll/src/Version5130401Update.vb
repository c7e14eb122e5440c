' Runs four data fixes on the company database in sequence, then calls supAtualizaVersao and
' AtualizaVersaoEmpresa with 5130401. The fixes fill a blank filter option in HabilitacaoCalculo
' and drop three ICEvento columns. They also delete post-termination FichaFinanceiraHeader rows,
' refill zeroed Funcionario location codes and replace zero salary-band indicators in
' HistoricoSalarial. An error raised in any step skips the rest and the version calls, landing in
' the translated message.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Module Version5130401Update

   Sub AtualizaVersao5130401()

      On Error GoTo Erro_Atualizacao

      VI_Atualiza_Habilitacao_Calculo_173232()
      VI_Atualiza_ICEvento_173232()
      VI_Atualiza_FFH_Funcionario_187142()
      VI_AtualizaIndicadorEconomico_HistoricoSalarial_190149()

      If supAtualizaVersao(5130401, 5130401) Then
         If AtualizaVersaoEmpresa(5130401, 5130401) Then
            Exit Sub
         End If
      End If

Erro_Atualizacao:

      MsgBox6(supRetornaErroTraduzido(Err, True), vbCritical, Nothing)

   End Sub

   Private Sub VI_Atualiza_Habilitacao_Calculo_173232()

      ' Touches only rows with inSituacao 'E', tpCalculo 9 and a blank filter option, so rows
      ' already holding another option keep it.
      If supCreateRecordset("UPDATE HabilitacaoCalculo" & _
                            " SET inOpcaoFiltragem = 'T'" & _
                            " WHERE inSituacao = 'E' " & _
                            " AND tpCalculo = 9 " & _
                            " AND ( inOpcaoFiltragem = '' OR inOpcaoFiltragem = ' ' ) ", _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.dbOpenSnapshot, _
                            glbPlataforma) = 0 Then

      End If

   End Sub

   Private Sub VI_Atualiza_ICEvento_173232()
      ' The drop runs only when AuditaBaseDados_AuditaDB returns True for ICEvento.cdReferencia,
      ' and all three columns go in one ALTER statement.
      If AuditaBaseDados_AuditaDB("GP", "ICEvento", "cdReferencia", "", 0) Then
         If supCreateRecordset("ALTER TABLE ICEvento DROP COLUMN cdVinculoEmpregaticio, cdUnidadeGestora, cdDespesa", 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
         End If
      End If
   End Sub

   ''' <summary>
   ''' The delete runs first, so the MAX(dtcompetencia) lookup in the Funcionario update sees only
   ''' the remaining headers; the update runs only when the delete reports success. The update
   ''' rewrites all three codes from the latest header whenever any one of them is 0. Example:
   ''' cdfilial 0 with cdlocal 4 also takes cdlocal from that header.
   ''' </summary>
   Private Sub VI_Atualiza_FFH_Funcionario_187142()

      ' Deletes a contract's headers dated after dtRescisao only when that contract has no
      ' FichaFinanceira row after dtRescisao. Example: two post-termination headers with no later
      ' FichaFinanceira rows are both deleted, while a single later FichaFinanceira row keeps
      ' both.
      If (Not supCreateRecordset("DELETE FFH FROM fichafinanceiraheader FFH " & _
                                " INNER JOIN FUNCIONARIO F ON (FFH.cdMatricula = F.cdMatricula AND FFH.sqContrato = F.SqContrato  )" & _
                                " Where FFH.DtCompetencia > F.dtRescisao " & _
                                " AND F.dtRescisao IS NOT NULL" & _
                                " AND NOT EXISTS" & _
                                " (" & _
                                " SELECT FF.*  FROM fichafinanceira FF" & _
                                " Where FF.cdMatricula = F.cdMatricula And FF.sqContrato = F.sqContrato " & _
                                " And FF.DtCompetencia > F.dtRescisao " & _
                                " AND F.dtRescisao IS NOT NULL" & _
                                " )" _
                                , 128, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                TipoRecordset.dbOpenSnapshot, _
                                glbPlataforma)) = 0 Then

         ' 1 - Atualizar cdfilial, cdlocal e cdlocalcontracheque do Funcionario deletado, com a ultima competencia da ffh
         If Not supCreateRecordset(" UPDATE F SET f.cdfilial = ffh.cdfilial , f.cdlocal = ffh.cdlocaltrabalho , f.cdlocalccheque = ffh.cdlocalcontracheque" & _
                      " From Funcionario F" & _
                      " inner JOIN  fichafinanceiraheader ffh ON ( ffh.cdmatricula = f.cdmatricula AND ffh.sqcontrato = f.sqcontrato )" & _
                      " WHERE ffh.dtcompetencia = ( SELECT MAX ( fichafinanceiraheader.dtcompetencia ) AS dtcompetencia FROM fichafinanceiraheader" & _
                      " WHERE fichafinanceiraheader.cdmatricula = f.cdmatricula AND fichafinanceiraheader.sqcontrato = f.sqcontrato )" & _
                      "  AND ( f.cdfilial = 0 OR f.cdlocal = 0 OR f.cdlocalccheque = 0 )" _
                      , 128, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                TipoRecordset.dbOpenSnapshot, _
                                glbPlataforma) Then


         End If
      End If

   End Sub
   Private Sub VI_AtualizaIndicadorEconomico_HistoricoSalarial_190149()

      ' Targets rows with cdIndicadorSalarioFaixa 0 and a positive vlCotacaoIndicadorFaixa. The
      ' new value comes from the one row the subquery picks: the latest dtGravacao among history
      ' rows dated before their own contract's latest DtHistorico. If no row qualifies, the column
      ' becomes NULL.
      If supCreateRecordset(" UPDATE HISTORICOSALARIAL SET CDINDICADORSALARIOFAIXA = (" &
                         "  select top 1 cdIndicadorSalarioFaixa from HISTORICOSALARIAL HS1" &
                         "  where hs1.DtHistorico < (SELECT MAX(HISTORICOSALARIAL.DtHistorico) AS DtHistorico FROM HISTORICOSALARIAL WHERE HISTORICOSALARIAL.CdMatricula = HS1.CdMatricula AND HISTORICOSALARIAL.SqContrato = HS1.SqContrato )" &
                         "  order by dtGravacao desc" &
                         "  )" &
                         "  Where cdIndicadorSalarioFaixa = 0" &
                         "  and vlCotacaoIndicadorFaixa  > 0" _
                         , 128, _
                      glbDataBaseEmpresa, _
                      glbDatabaseEmpresaODBC, _
                      TipoRecordset.dbOpenSnapshot, _
                      glbPlataforma) Then


      End If


   End Sub

End Module
