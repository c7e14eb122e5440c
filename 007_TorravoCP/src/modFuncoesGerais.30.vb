' General helper routines for the empenho (commitment) and payment modules. They total item
' values, sum payment movements for an empenho net of annulments, and make sure a
' chart-of-accounts entry is active for a given year. They also load the user's UG permission, set
' the active system and its database, and show the release-notes window. Most routines talk to
' each other through global state rather than return values: glbSQL, glbSnapShot, glbItemSelect,
' glbDataBaseODBC and the permission globals. Callers read those globals after the call.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods

Partial Public Module modFuncoesGerais
   '==========================================================================================
   Public Function funCalculaItens(ByRef parItens() As typItemEmpenho) As Decimal

      Dim iSub As Integer
      ' dbQtd and dbVlItem carry values across iterations. A line with only a quantity can be
      ' paired with a later line that has only a unit price.
      Dim dbQtd As Decimal
      Dim dbVlItem As Decimal

      dbQtd = 0
      dbVlItem = 0
      funCalculaItens = 0

      ' Starts at index 1, so element 0 of parItens is never read. UBound6 gives the upper bound
      ' of the first dimension.
      For iSub = 1 To UBound6(parItens, 1)
         ' Blank quantity or price strings count as zero before CDec. A line with a quantity but
         ' no price only stores its quantity for later pairing.
         If CDec(If(Trim(parItens(iSub).nrQuantidade) = "", 0, parItens(iSub).nrQuantidade)) > 0 And CDec(If(Trim(parItens(iSub).vlUnitario) = "", 0, parItens(iSub).vlUnitario)) = 0 Then
            dbQtd = If(Trim(parItens(iSub).nrQuantidade) = "", 0, parItens(iSub).nrQuantidade)
         ElseIf CDec(If(Trim(parItens(iSub).nrQuantidade) = "", 0, parItens(iSub).nrQuantidade)) = 0 And CDec(If(Trim(parItens(iSub).vlUnitario) = "", 0, parItens(iSub).vlUnitario)) > 0 Then
            ' A line with a price but no quantity stores its price. Any quantity remembered from
            ' an earlier line stays in place.
            dbVlItem = If(Trim(parItens(iSub).vlUnitario) = "", 0, parItens(iSub).vlUnitario)
         End If

         If dbQtd > 0 And dbVlItem > 0 Then
            ' Format6 with "0.00" rounds each product to two decimals before it is added, so the
            ' total is a sum of rounded line values.
            funCalculaItens = CDbl(funCalculaItens) + CDbl(Format6(CDec(dbQtd) * CDec(dbVlItem), "0.00", 0, 0))
            ' Only the stored price is cleared. The stored quantity stays and is reused by any
            ' later price-only line.
            dbVlItem = 0
         ElseIf CDec(If(Trim(parItens(iSub).nrQuantidade) = "", 0, parItens(iSub).nrQuantidade)) > 0 And CDec(If(Trim(parItens(iSub).vlUnitario) = "", 0, parItens(iSub).vlUnitario)) > 0 Then
            funCalculaItens = CDbl(funCalculaItens) + CDbl(Format6(CDec(If(Trim(parItens(iSub).nrQuantidade) = "", 0, parItens(iSub).nrQuantidade)) * CDec(If(Trim(parItens(iSub).vlUnitario) = "", 0, parItens(iSub).vlUnitario)), "0.00", 0, 0))
         End If
      Next

   End Function
   '==========================================================================================
   Public Function funSomaItens(ByVal parCdUnidadeGestora As Short, ByVal paridEmpenho As Short, ByVal parDtAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal parnrSequenciaSubEmpenho As Short, ByVal parTipo As Short, ByVal parSequencia As Integer, ByVal parInMovimentoRestos As Short) As Short

      Dim rsEmpenhoMvto As DAORecordset
      Dim dbVlMovimento As Decimal
      ' SomarTotalMovimento becomes -1 at the start of each row and drops to 0 only when that
      ' row's annulment was itself reversed. The value returned through glbItemSelect therefore
      ' reflects the last row read.
      Dim SomarTotalMovimento As Short

      ' Any runtime error jumps to Trata_Erro. The function result is still 0 there, so callers
      ' see a failure.
      On Error GoTo Trata_Erro

      dbVlMovimento = 0
      funSomaItens = 0
      SomarTotalMovimento = 0

      ' parTipo 1 reads payments from cheques/borderôs joined with the item view. Any other value
      ' reads from ItensOrdemPagamento.
      If parTipo = 1 Then
         glbSQL = "Select nrSequenciaSistema, nrSequenciaPagamento, vlEmpenho, ChequeBordero.idDocumentoPagto, ChequeBordero.nrDocumentoPagto" & _
                  " From ChequeBordero, DATAVIEW_ItensChequeOB ItensChequeBordero"
         glbSQL = glbSQL & _
                  " WHERE ChequeBordero.cdUnidadeGestora = ItensChequeBordero.cdUnidadeGestora"
         glbSQL = glbSQL & _
                  " AND ChequeBordero.cdContaContabil = ItensChequeBordero.cdContaContabil"
         glbSQL = glbSQL & _
                  " AND ChequeBordero.idDocumentoPagto = ItensChequeBordero.idDocumentoPagto" & _
                  " AND ChequeBordero.nrDocumentoPagto = ItensChequeBordero.nrDocumentoPagto"
         ' Only cheques with idSituacaoCheque 1 are considered.
         glbSQL = glbSQL & _
                  " AND idSituacaoCheque = 1 AND ChequeBordero.cdUnidadeGestora = " & parCdUnidadeGestora
         glbSQL = glbSQL & _
                  " AND idEmpenho = " & paridEmpenho & _
                  " And dtAnoEmissao = " & parDtAnoEmissao
         ' Single quotes inside nrEmpenho are doubled so the string literal stays well formed.
         glbSQL = glbSQL & _
                  " And nrEmpenho = '" & Replace(parnrEmpenho, "'", "''") & "'"
         glbSQL = glbSQL & _
                  " And nrSequenciaSubempenho = " & parnrSequenciaSubEmpenho

         'tratamento para quando foi selecionado um item no combo da pesquisa de empenhos
         If parSequencia > 0 Then
            glbSQL = glbSQL & _
                     " And nrSequenciaSistema = " & CStr(parSequencia)
            glbSQL = glbSQL & _
                     " And inMovimentoRestos = " & parInMovimentoRestos
         End If

         ' When electronic bank-order returns are processed, rows with idStatusOBE 3 or 4 are left
         ' out.
         If glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuProcessaRetornoOBE Then
            glbSQL = glbSQL & " AND idStatusOBE <> 3 AND idStatusOBE <> 4"
         End If

         glbSQL = glbSQL & " ORDER BY nrSequenciaSistema DESC"

      Else
         glbSQL = "SELECT nrSequenciaSistema, vlEmpenho, nrOrdemPagto FROM ItensOrdemPagamento WHERE cdUnidadeGestora = " & parCdUnidadeGestora
         glbSQL = glbSQL & _
                  " AND idEmpenho = " & paridEmpenho & _
                  " And dtAnoEmissao = " & parDtAnoEmissao
         glbSQL = glbSQL & _
                  " And nrEmpenho = '" & Replace(parnrEmpenho, "'", "''") & "'"
         glbSQL = glbSQL & _
                  " And nrSequenciaSubempenho = " & parnrSequenciaSubEmpenho

         'tratamento para quando foi selecionado um item no combo da pesquisa de empenhos
         If parSequencia > 0 Then
            glbSQL = glbSQL & _
                     " And nrSequenciaSistema = " & CStr(parSequencia)
            glbSQL = glbSQL & _
                     " And inMovimentoRestos = " & parInMovimentoRestos
         End If

      End If

      ' rsEmpenhoMvto holds the payment rows. The annulment lookups below use the global snapshot,
      ' so both can stay open at the same time.
      If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsEmpenhoMvto) Then GoTo Schedule

      Do While Not rsEmpenhoMvto.EOF
         SomarTotalMovimento = -1
         ' Each payment row is added first. It is subtracted again if an annulment movement is
         ' found.
         dbVlMovimento = dbVlMovimento + rsEmpenhoMvto("vlEmpenho").Value
         'verifica se já não houve anulação do item
         glbSQL = "SELECT nrSequencia FROM Movimento"
         glbSQL = glbSQL & _
                  " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
         ' Current-year empenhos with idEmpenho 1 use movement type 445 for annulment. All others
         ' use 453.
         If parDtAnoEmissao = Year(glbDtMovimento) And paridEmpenho = 1 Then
            glbSQL = glbSQL & _
                     " And cdTipoMovimento = 445"
         Else
            glbSQL = glbSQL & _
                     " And cdTipoMovimento = 453"
         End If


         glbSQL = glbSQL & _
                  " AND dtAnoEmissao = " & parDtAnoEmissao
         glbSQL = glbSQL & _
                  " AND nrEmpenho =  '" & Replace(parnrEmpenho, "'", "''") & "'"
         glbSQL = glbSQL & _
                  " AND nrSequenciaSubempenho = " & parnrSequenciaSubEmpenho

         glbSQL = glbSQL & _
                  " AND idEmpenho = " & paridEmpenho & _
                  " AND nrSequenciaSistema = " & rsEmpenhoMvto("nrSequenciaSistema").Value
         'OP
         If parTipo = 2 Then
            glbSQL = glbSQL & _
                     " AND idDocumentoPagto = 3"
            glbSQL = glbSQL & _
                     " AND nrDocumentoPagto = " & rsEmpenhoMvto("nrOrdemPagto").Value
            Dim iNrOrdem As Integer
            iNrOrdem = rsEmpenhoMvto("nrOrdemPagto").Value
         Else
            glbSQL = glbSQL & _
                     " AND idDocumentoPagto = " & rsEmpenhoMvto("idDocumentoPagto").Value
            glbSQL = glbSQL & _
                     " AND nrDocumentoPagto = " & rsEmpenhoMvto("nrDocumentoPagto").Value
            glbSQL = glbSQL & _
                   " AND nrSequencia = " & rsEmpenhoMvto("nrSequenciaPagamento").Value
         End If

         ' With no output recordset given, the result is read from glbSnapShot.
         If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo Schedule

         '______________
         If Not glbSnapShot.EOF Then
            ' An annulment exists, so this row's value is taken back out of the total.
            dbVlMovimento = dbVlMovimento - rsEmpenhoMvto("vlEmpenho").Value
            ' Looks for a reversal of that annulment: type 446 or 454, keyed by the annulment's
            ' nrSequencia instead of the payment's system sequence.
            glbSQL = "SELECT nrSequencia FROM Movimento"
            glbSQL = glbSQL & _
                     " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
            If parDtAnoEmissao = Year(glbDtMovimento) And paridEmpenho = 1 Then
               glbSQL = glbSQL & _
                        " And cdTipoMovimento = 446"
            Else
               glbSQL = glbSQL & _
                        " And cdTipoMovimento = 454"
            End If

            glbSQL = glbSQL & _
                           " AND dtAnoEmissao = " & parDtAnoEmissao
            glbSQL = glbSQL & _
                     " AND nrEmpenho =  '" & Replace(parnrEmpenho, "'", "''") & "'"
            glbSQL = glbSQL & _
                     " AND nrSequenciaSubempenho = " & parnrSequenciaSubEmpenho

            glbSQL = glbSQL & _
                     " AND idEmpenho = " & paridEmpenho & _
                     " AND nrSequenciaSistema = " & glbSnapShot("nrSequencia").Value
            'OP
            If parTipo = 2 Then
               glbSQL = glbSQL & _
                        " AND idDocumentoPagto = 3"
               glbSQL = glbSQL & _
                        " AND nrDocumentoPagto = " & rsEmpenhoMvto("nrOrdemPagto").Value
               Dim iNrOrdem1 As Integer
               iNrOrdem1 = rsEmpenhoMvto("nrOrdemPagto").Value
            Else
               glbSQL = glbSQL & _
                        " AND idDocumentoPagto = " & rsEmpenhoMvto("idDocumentoPagto").Value
               glbSQL = glbSQL & _
                        " AND nrDocumentoPagto = " & rsEmpenhoMvto("nrDocumentoPagto").Value
            End If

            ' The annulment snapshot is closed before the reversal query reuses glbSnapShot.
            glbSnapShot.Close()
            If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo Schedule

            '______________
            If Not glbSnapShot.EOF Then
               ' The annulment was reversed, so the value counts again and the flag for this row
               ' becomes 0.
               SomarTotalMovimento = 0
               dbVlMovimento = dbVlMovimento + rsEmpenhoMvto("vlEmpenho").Value
            End If
         End If
         ' Closes whichever snapshot is open, the annulment one or the reversal one, before the
         ' next row.
         glbSnapShot.Close()

         rsEmpenhoMvto.MoveNext()
      Loop
      rsEmpenhoMvto.Close()

      glbSQL = "SELECT idPagtoEmpenho FROM ParametrosTesouraria"

      If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsEmpenhoMvto) Then GoTo Schedule

      Dim idMovPagto As Short
      If Not rsEmpenhoMvto.EOF Then
         idMovPagto = rsEmpenhoMvto("idPagtoEmpenho").Value
      End If
      rsEmpenhoMvto.Close()

      ' The result is returned as "total@flag". Example: rows of 100 and 50 where only the 50 was
      ' annulled give "100@-1" when the annulled row is read last.
      glbItemSelect = CStr(dbVlMovimento) & "@" & SomarTotalMovimento

      ' True stored in a Short becomes -1, which callers must treat as success. 0 means an error
      ' path was taken.
      funSomaItens = True
      Exit Function

Schedule:

      ' Schedule restores the mouse pointer and then falls through into the shared error handling.
      VisualBasic6_Support.Screen6.MousePointer = vbNormal

Trata_Erro:

      ' supVerificaErro classifies the error. Code 1 rolls back the open transaction and code 2
      ' releases the recording lock.
      Select Case supVerificaErro(Err)
         Case 1
            sugRollback()
         Case 2
            supSubLiberaGravacao()
      End Select

   End Function
   '===============================================================================================
   Public Function fugDesativaContaContabilOrigem(ByVal parcdContaContabilOrigem As Integer) As Boolean
      Dim bResultado As Boolean
      bResultado = False
      ' Outside SP there is nothing to do and the origin account is reported as handled.
      If glbUFPrefeitura <> "SP" Then
         bResultado = True
      Else
         'regra para São Paulo
         If fugDesativaContaContabil(parcdContaContabilOrigem, CShort(glbExercicio + 1)) Then
            bResultado = True
         End If
      End If
      Return bResultado
   End Function
   '===================================================================================================
   Public Function fugDesativaContaContabil(ByVal parcdContaContabil As Integer, Optional ByVal parDtAnoAlteracao As Short = 0) As Boolean
      Dim bResultado As Boolean
      Dim lsSQL As String = ""
      'componentes:
      Dim objDados As New clsContainer
      Dim objBD As New clsObjBancoDados
      Dim objPC As New clsPlanoConta

      Dim mMensagem As String

      ' The target date is 1 January of the given year, or of the current exercise when no year is
      ' passed.
      Dim dtAlteracao As Date = CDate6("01/01/" & If(parDtAnoAlteracao > 0, parDtAnoAlteracao, glbExercicio))

      bResultado = False
      'monta SQL
      lsSQL = lsSQL & "SELECT PCO.* "
      lsSQL = lsSQL & "       ,PC.* "
      lsSQL = lsSQL & "  FROM PPAPlanoContaOcorrencia PCO"
      lsSQL = lsSQL & "  JOIN PPAPlanoConta PC "
      lsSQL = lsSQL & "    ON PC.cdContaContabil = PCO.cdContaContabil "
      lsSQL = lsSQL & " WHERE PCO.cdContaContabil = " & parcdContaContabil
      ' Picks the most recent occurrence of the account dated in or before the target year. If
      ' LoadFromSQL fails, the function returns False.
      lsSQL = lsSQL & "   AND PCO.dtAlteracao = (SELECT MAX(PCO1.dtAlteracao) "
      lsSQL = lsSQL & "                            FROM PPAPlanoContaOcorrencia PCO1 "
      lsSQL = lsSQL & "                           WHERE PCO1.cdContaContabil = PCO.cdContaContabil "
      lsSQL = lsSQL & "                             AND YEAR(PCO1.dtAlteracao) <= " & Year(dtAlteracao) & ")"

      ' A new or updated occurrence is written only when the latest one is not exactly on the
      ' target date or is not Ativo. Otherwise the function returns True with no write.
      If objDados.LoadFromSQL(lsSQL, glbDataBasePAODBC, 0, False) Then
         'analisa existencia
         If objDados.FieldByName("dtAlteracao").AsDate <> dtAlteracao _
            Or objDados.FieldByName("idSituacao").AsInteger <> enuPlanoContaSituacao.Ativo Then
            '---- TRANSAÇÃO -------------------------------------------------------------------------
            sugBeginTrans()

            ' Binds the data object to the plan-of-accounts class for database 6 before records
            ' are loaded into it.
            objBD.Inicializar(objPC, CType(6, enuBancoFinanceira))

            '*** LEITURA das OCORRÊNCIAS
            objBD.Dados.LoadRecordFromContainer(objDados)
            ' The loaded occurrence is copied into both the main object and the occurrence object,
            ' so the save starts from the current row's values.
            objPC.OcorrenciaObjBD.Dados.LoadRecordFromContainer(objDados)

            'Caso tenha sido retornado um registro cuja data da alteração há tempos atrás,
            'é preciso setar o identificador como zero para que o clsPlanoContaVersaoData
            'insira o novo registro ao invés de tentar fazer update.
            If objDados.FieldByName("dtAlteracao").AsDate <> dtAlteracao Then
               ' With id 0 the save inserts a new occurrence for the target date instead of
               ' overwriting the older one.
               objPC.OcorrenciaObjBD.Dados.FieldByName("idPlanoContaOcorrencia").AsInteger = 0
            End If

            'data da alteração
            objPC.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate = dtAlteracao
            objPC.OcorrenciaObjBD.Dados.FieldByName("idSituacao").AsInteger = enuPlanoContaSituacao.Ativo

            'grava as alterações
            mMensagem = ""
            ' If the save fails, any message is shown and the function returns False without
            ' reaching the commit.
            If Not objBD.Grava(False, mMensagem) Then
               If Not mMensagem = "" Then supSMsgBox(mMensagem, vbExclamation)
               Return bResultado
            End If
            sugCommitTrans()
         End If
         ' True is reached both after a successful write and when the occurrence was already in
         ' the right state.
         bResultado = True
      End If

      Return bResultado
   End Function
   '---------------------------------------------------------------------------------
   Public Function funPermissaoUG(ByVal parUsuario As Short) As Boolean
      'Obs: Essa função valida se o usuário está associado em UG's (repasse e/ou fracionamento)
      'Será considerada uma única lista para isso, mesmo se o usuário estiver cadastrado tanto no CP como no ST
      Dim rsPermissao As DAORecordset

      Dim TipoPermissao As String = ""
      Dim dsNomeTabelaPermissao As String

      ' The permission table depends on the entry system. ADMDespesas shares the CP table.
      If SISTEMA_ENTRADA = "CPcetil" OrElse SISTEMA_ENTRADA = "ADMDespesas" Then
         TipoPermissao = "PermissaoUnidadeGestoraCP"
      ElseIf SISTEMA_ENTRADA = "STcetil" Then
         TipoPermissao = "PermissaoUnidadeGestoraST"
      ElseIf SISTEMA_ENTRADA = "ORcetil" Then
         TipoPermissao = "PermissaoUnidadeGestoraOR"
      ElseIf SISTEMA_ENTRADA = "IAcetil" Then
         TipoPermissao = "PermissaoUnidadeGestoraIA"
      End If

      dsNomeTabelaPermissao = TipoPermissao

      Try
         ' A failed query returns False. The Finally block still runs.
         If Not supConsultaSQL(" SELECT * FROM " & dsNomeTabelaPermissao & " WHERE cdUsuario = " & parUsuario, 0, glbDatabaseMvtoODBC, rsPermissao) Then funPermissaoUG = False : Exit Function

         If Not rsPermissao.EOF Then
            ' Only the first permission row is used. Its UG code is stored as four digits together
            ' with its description.
            glbPermissaoUG = Format6(rsPermissao("cdUnidadeGestora").Value, "0000", 0, 0)
            glbdsPermissaoUG = funBuscaUG(glbPermissaoUG, True, "")
         Else
            'bloqueia o acesso
            glbPermissaoUG = 9999
            glbdsPermissaoUG = ""
         End If

         Return True
      Finally
         ' The recordset is closed on every exit, including the early False return, whenever it
         ' was created.
         If rsPermissao Is Nothing = False Then rsPermissao.Close()
      End Try

   End Function
   '===================================================================================================
   Public Function funPreencheNomeSistemaArquitetura(ByVal parSistema As enumSistema, ByVal parSetaDataBase As Boolean) As Boolean
      'retorna o nome do sistema e configura sua database padrão
      glbnmSistema = sugRetornaNomeSistema(parSistema)

      ' Each system sets its identifier code and, if requested, the default ODBC database. AD
      ' reuses the CP identifier and database, PL uses the OR database and RF uses the TC
      ' database.
      If parSistema = enumSistema.TORRAVO_CP Then
         glbGenericas.CodigoIdentificadorSistema = "CPcetil"
         If parSetaDataBase Then
            glbDataBaseODBC = glbDataBaseCPODBC
         End If
      ElseIf parSistema = enumSistema.TORRAVO_ST Then
         glbGenericas.CodigoIdentificadorSistema = "STcetil"
         If parSetaDataBase Then
            glbDataBaseODBC = glbDataBaseSTODBC
         End If
      ElseIf parSistema = enumSistema.TORRAVO_PL Then
         glbGenericas.CodigoIdentificadorSistema = "PLcetil"
         If parSetaDataBase Then
            glbDataBaseODBC = glbDataBaseORODBC
         End If
      ElseIf parSistema = enumSistema.TORRAVO_IA Then
         glbGenericas.CodigoIdentificadorSistema = "IAcetil"
         If parSetaDataBase Then
            glbDataBaseODBC = glbDataBaseIAODBC
         End If
      ElseIf parSistema = enumSistema.TORRAVO_RF Then
         glbGenericas.CodigoIdentificadorSistema = "RFcetil"
         If parSetaDataBase Then
            glbDataBaseODBC = glbDataBaseTCODBC
         End If
      ElseIf parSistema = enumSistema.TORRAVO_AD Then
         glbGenericas.CodigoIdentificadorSistema = "CPcetil"
         If parSetaDataBase Then
            glbDataBaseODBC = glbDataBaseCPODBC
         End If
      Else
         ' glbnmSistema has already been set at this point. An unlisted system returns False
         ' without changing the identifier or the database.
         Exit Function
      End If

      Return True
   End Function
   '===================================================================================================
   Private Function funObterSiglaSistema(ByVal parSistema As enumSistema) As String
      Dim dsSigla As String

      ' Gives the two-letter code used in the release-notes file name. AD gets its own code even
      ' though it shares CP's identifier elsewhere.
      Select Case parSistema
         Case enumSistema.TORRAVO_CP
            dsSigla = "CP"
         Case enumSistema.TORRAVO_PL
            dsSigla = "PL"
         Case enumSistema.TORRAVO_ST
            dsSigla = "ST"
         Case enumSistema.TORRAVO_RF
            dsSigla = "RF"
         Case enumSistema.TORRAVO_IA
            dsSigla = "IA"
         Case enumSistema.TORRAVO_AD
            dsSigla = "AD"
      End Select
      Return dsSigla
   End Function
   '===================================================================================================
   '    MostraJanelaNovidades
   Public Sub sugMostraJanelaNovidades( _
         ByVal parSistema As enumSistema _
         , ByVal parContextID As Integer _
         , ByVal parMostraTodasNovidades As Boolean _
         )

      On Error GoTo Nao_Carrega_Novidades

      Dim objSobre As New clsSobre
      'como precisamos acessar as tabelas PA, setaremos a conexão com o banco PA
      Dim Db As DAODatabase
      Dim lsArqNovidades As String
      ' For example, TORRAVO_CP gives "NovidadesVersaoCP.XML".
      lsArqNovidades = "NovidadesVersao" & funObterSiglaSistema(parSistema) & ".XML"
      Db = glbDataBaseODBC
      ' The release-notes window reads from glbDataBaseODBC, so the global is pointed at the PA
      ' database for the duration of the call.
      glbDataBaseODBC = glbDataBasePAODBC
      objSobre.MostraJanelaNovidades(lsArqNovidades, parContextID, glbExercicio, glbUFPrefeitura, parMostraTodasNovidades)
      ' Skips the error message on success. Both paths end at Restaura_Banco.
      GoTo Restaura_Banco

Nao_Carrega_Novidades:
      ' After the message, execution falls through to restore the database, so the previous
      ' connection is put back even when loading fails.
      supSMsgBox("Não foi possível carregar as novidades do sistema.", vbInformation)

Restaura_Banco:
      glbDataBaseODBC = Db

   End Sub

End Module
