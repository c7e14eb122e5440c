' Finds reserve-balance notes whose current-account balances still sit under a different expense
' nature from the one on the note's counterpart movement, lists them as one adjustment option, and
' then posts entries that move each balance to that nature. CarregaAjusteBaixaReservaSaldo runs
' two queries filtered by the unit list in glfInUG. It stores any rows found in glfContainer,
' together with the option code and the name of the method that applies them.
' AjustaBaixaReservaSaldo reads that result from glfContainer's current row, so the load must run
' first. It writes every row inside one database transaction, so a failure on any row undoes all
' of them.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.CP.Dominio.Entidades
Imports GARMETIX.Financeira.CP.Dominio.Servicos
Imports GARMETIX.Financeira.Dominio.Core.Utilitarios
Imports System.Windows.Forms
Imports GARMETIX.Financeira.PL.Dominio.Entidades
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Dominio
Imports SULibrary

Partial Public Class clsAjusteMovtoCC

 ''' <summary>
 ''' One row per adjustment option found: Opcao holds an enuOpcao code, Titulo its caption, Executar
 ''' the name of the method that applies it, and Consulta a container with the rows to fix.
 ''' </summary>
 Private glfContainer As New SULibrary.clsContainer
 Private glfDadosCC As New SULibrary.clsContainer
 Private glfDadosContaContabil As New SULibrary.clsContainer
 Private glfContasNivel63 As New SULibrary.clsContainer
 ''' <summary>
 ''' Concatenated as is after "IN" in both queries, so it must already hold a complete parenthesised
 ''' list of unit codes, such as "(1, 2)".
 ''' </summary>
 Private glfInUG As String = ""
 Private glfErroAjuste As String = ""
 Private glfIdSuperavitConta As New VBLibrary.VB6Dictionary

 ''' <summary>
 ''' Codes written to the Opcao field of glfContainer; in this code only enuBaixaReservaSaldo (10)
 ''' is written.
 ''' </summary>
 Friend Enum enuOpcao
  enuCCEmpenho = 1
  enuCCVencimentoEmpenho = 2
  enuCCDomicilioBancario = 3
  enuSaldoContaContabilContaCorrente = 4
  enuEmpenhoRestosPagoConcelado = 5
  enuEmpenhoRestosSaldoAberto = 6
  enuEstornoDeducaoReceita = 7
  enuEstornoLiquidacao = 8
  enuPrestacaoConta = 9
  enuBaixaReservaSaldo = 10
 End Enum

 ''' <summary>
 ''' Setup of the instance is delegated to Class_Initialize_VB6.
 ''' </summary>
 Public Sub New()
  Class_Initialize_VB6()
 End Sub

 ''' <summary>
 ''' Builds and runs two mirror-image queries over the movement tables, one for current-account type
 ''' 7 and one for type 26, and registers a single option in glfContainer when the final load
 ''' returns rows; nothing is added otherwise.
 ''' </summary>
 Public Sub CarregaAjusteBaixaReservaSaldo()
  Dim rsTemp As New SULibrary.clsContainer

  ' The hourglass cursor stays on until the default pointer is restored at the end of the method.
  VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

  glbSql = ""
  glbSql = glbSql & "SELECT T.* "
  glbSql = glbSql & "  FROM (SELECT MCC.cdUnidadeGestora, "
  glbSql = glbSql & "               MCC.cdContaContabil, "
  glbSql = glbSql & "               MCC.cdContaCorrenteTCE, "
  glbSql = glbSql & "               MCC.cdFonteRecurso, "
  glbSql = glbSql & "               MCC.cdAplicacao, "
  glbSql = glbSql & "               MCC.idNaturezaDespesa, "
  glbSql = glbSql & "               MCC.cdFuncao, "
  glbSql = glbSql & "               MCC.cdSubfuncao, "
  glbSql = glbSql & "               MCC.cdPrograma, "
  glbSql = glbSql & "               MCC.cdAcao, "
  glbSql = glbSql & "               MCC.cdOrgao, "
  glbSql = glbSql & "               MCC.cdUnidadeOrcamentaria, "
  glbSql = glbSql & "               MCC.cdUnidadeExecutora, "
  glbSql = glbSql & "               MPAI.nrNotaReservaSaldo, "
  ' The new nature comes from the first current-account line under a child movement on the same
  ' account, whose type 411 parent shares this unit and reserve note; TOP 1 has no ORDER BY, so if
  ' such lines disagree, any one of them may be returned.
  glbSql = glbSql & "               (SELECT TOP 1 MCC2.idNaturezaDespesa "
  glbSql = glbSql & "                  FROM MOVIMENTO MPAI2 "
  glbSql = glbSql & "                  JOIN MOVIMENTO MFILHO2 "
  glbSql = glbSql & "                    ON MFILHO2.cdUnidadeGestora = MPAI2.cdUnidadeGestora "
  glbSql = glbSql & "                   AND MFILHO2.nrSequenciaSistema = MPAI2.nrSequencia "
  glbSql = glbSql & "                   AND MFILHO2.cdContaContabil = MCC.cdContaContabil "
  glbSql = glbSql & "                  JOIN MovimentoCC_TCE MCC2 "
  glbSql = glbSql & "                    ON MCC2.cdUnidadeGestora = MFILHO2.cdUnidadeGestora "
  glbSql = glbSql & "                   AND MCC2.nrSequencia = MFILHO2.nrSequencia "
  glbSql = glbSql & "                 WHERE MPAI2.cdUnidadeGestora = MCC.cdUnidadeGestora "
  glbSql = glbSql & "                   AND MPAI2.nrNotaReservaSaldo = MPAI.nrNotaReservaSaldo "
  glbSql = glbSql & "                   AND MPAI2.cdTipoMovimento = 411 "
  glbSql = glbSql & "               ) AS idNaturezaDespesaNovo, "
  glbSql = glbSql & "               (SELECT TOP 1 dtAlteracao "
  glbSql = glbSql & "                  FROM QueryContaContabilCCR "
  glbSql = glbSql & "                 WHERE cdContaCorrenteTCE = 7) AS dtAlteracao, "
  ' Balance is non-debits minus debits; for example credits of 200 and a debit of 50 give vlSaldo
  ' = 150, so a positive value is a net credit.
  glbSql = glbSql & "               COALESCE(SUM(CASE WHEN MCC.idTipoValor = 'D' THEN "
  glbSql = glbSql & "                                   MCC.vlMovimento * -1 "
  glbSql = glbSql & "                            ELSE MCC.vlMovimento "
  glbSql = glbSql & "                            END), "
  glbSql = glbSql & "                        0) AS vlSaldo "
  glbSql = glbSql & "          FROM MovimentoCC_TCE MCC "
  glbSql = glbSql & "          JOIN MOVIMENTO M "
  glbSql = glbSql & "            ON M.cdUnidadeGestora = MCC.cdUnidadeGestora "
  glbSql = glbSql & "           AND M.nrSequencia = MCC.nrSequencia "
  glbSql = glbSql & "          JOIN MOVIMENTO MPAI "
  glbSql = glbSql & "            ON MPAI.cdUnidadeGestora = M.cdUnidadeGestora "
  glbSql = glbSql & "           AND MPAI.nrSequencia = M.nrSequenciaSistema "
  glbSql = glbSql & "          JOIN DATAVIEW_CONTA_CONTABIL C "
  glbSql = glbSql & "            ON C.cdContaContabil = MCC.cdContaContabil "
  ' Only type-7 current-account lines on accounts whose first five levels read 6, 2, 2, 1, 1 are
  ' taken.
  glbSql = glbSql & "         WHERE MCC.cdContaCorrenteTCE = 7 "
  glbSql = glbSql & "           AND MCC.cdUnidadeGestora IN " & glfInUG
  glbSql = glbSql & "           AND (dbo.funRetornaNivel(C.cdNivelContabil, 1) = 6 "
  glbSql = glbSql & "                AND dbo.funRetornaNivel(C.cdNivelContabil, 2) = 2 "
  glbSql = glbSql & "                AND dbo.funRetornaNivel(C.cdNivelContabil, 3) = 2 "
  glbSql = glbSql & "                AND dbo.funRetornaNivel(C.cdNivelContabil, 4) = 1 "
  glbSql = glbSql & "                AND dbo.funRetornaNivel(C.cdNivelContabil, 5) = 1) "
  ' The parent movement must be either type 412 with history 545 or an earlier adjustment of type
  ' 816 with fact 137, the same values AjustaBaixaReservaSaldo posts, so rows already adjusted
  ' still count toward the balance.
  glbSql = glbSql & "           AND ((MPAI.cdTipoMovimento = 412 AND MPAI.cdHistoricoSistema = 545) "
  glbSql = glbSql & "                 OR (MPAI.cdTipoMovimento = " & 816
  glbSql = glbSql & "                     AND MPAI.idFatoContabil = " & 137 & ")) "
  glbSql = glbSql & "         GROUP BY MCC.cdUnidadeGestora, "
  glbSql = glbSql & "                  MCC.cdContaContabil, "
  glbSql = glbSql & "                  MCC.cdContaCorrenteTCE, "
  glbSql = glbSql & "                  MCC.cdFonteRecurso, "
  glbSql = glbSql & "                  MCC.cdAplicacao, "
  glbSql = glbSql & "                  MCC.idNaturezaDespesa, "
  glbSql = glbSql & "                  MCC.cdFuncao, "
  glbSql = glbSql & "                  MCC.cdSubfuncao, "
  glbSql = glbSql & "                  MCC.cdPrograma, "
  glbSql = glbSql & "                  MCC.cdAcao, "
  glbSql = glbSql & "                  MCC.cdOrgao, "
  glbSql = glbSql & "                  MCC.cdUnidadeOrcamentaria, "
  glbSql = glbSql & "                  MCC.cdUnidadeExecutora, "
  glbSql = glbSql & "                  MPAI.nrNotaReservaSaldo "
  ' Groups whose balance nets to zero are dropped, so vlSaldo is never zero in the result;
  ' AjustaBaixaReservaSaldo relies on this when it picks D or C from the sign.
  glbSql = glbSql & "        HAVING COALESCE(SUM(CASE WHEN MCC.idTipoValor = 'D' THEN "
  glbSql = glbSql & "                                   MCC.vlMovimento * -1 "
  glbSql = glbSql & "                            ELSE MCC.vlMovimento "
  glbSql = glbSql & "                            END), "
  glbSql = glbSql & "                        0) <> 0) T "
  ' A row whose new nature is NULL is also dropped, because a comparison with NULL is never true
  ' in SQL.
  glbSql = glbSql & " WHERE T.idNaturezaDespesa <> T.idNaturezaDespesaNovo  "
  glbSql = glbSql & " ORDER BY T.cdUnidadeGestora"

  ' The second query runs only when the first load succeeds.
  If rsTemp.LoadFromSQL(glbSql, modConstantesGerais.glbDatabaseMvtoODBC, 0, False) Then
   ' Mirror query: type-26 lines on accounts 6.2.2.1.2.2, with parents of type 411 or 816/137. The
   ' new nature is taken from lines under 412/545 parents. Issue date and purchase process number
   ' are added to the grouping, so balances are split further than in the first query.
   glbSql = ""
   glbSql = glbSql & "SELECT T.* "
   glbSql = glbSql & "  FROM (SELECT MCC.cdUnidadeGestora, "
   glbSql = glbSql & "               MCC.cdContaContabil, "
   glbSql = glbSql & "               MCC.cdContaCorrenteTCE, "
   glbSql = glbSql & "               MCC.cdFonteRecurso, "
   glbSql = glbSql & "               MCC.cdAplicacao, "
   glbSql = glbSql & "               MCC.idNaturezaDespesa, "
   glbSql = glbSql & "               MCC.cdFuncao, "
   glbSql = glbSql & "               MCC.cdSubfuncao, "
   glbSql = glbSql & "               MCC.cdPrograma, "
   glbSql = glbSql & "               MCC.cdAcao, "
   glbSql = glbSql & "               MCC.dtEmissaoEmpenho, "
   glbSql = glbSql & "               MCC.cdOrgao, "
   glbSql = glbSql & "               MCC.cdUnidadeOrcamentaria, "
   glbSql = glbSql & "               MCC.cdUnidadeExecutora, "
   glbSql = glbSql & "               MCC.nrProcessoCompra, "
   glbSql = glbSql & "               MPAI.nrNotaReservaSaldo, "
   glbSql = glbSql & "               (SELECT TOP 1 MCC2.idNaturezaDespesa "
   glbSql = glbSql & "                  FROM MOVIMENTO MPAI2 "
   glbSql = glbSql & "                  JOIN MOVIMENTO MFILHO2 "
   glbSql = glbSql & "                    ON MFILHO2.cdUnidadeGestora = MPAI2.cdUnidadeGestora "
   glbSql = glbSql & "                   AND MFILHO2.nrSequenciaSistema = MPAI2.nrSequencia "
   glbSql = glbSql & "                   AND MFILHO2.cdContaContabil = MCC.cdContaContabil "
   glbSql = glbSql & "                  JOIN MovimentoCC_TCE MCC2 "
   glbSql = glbSql & "                    ON MCC2.cdUnidadeGestora = MFILHO2.cdUnidadeGestora "
   glbSql = glbSql & "                   AND MCC2.nrSequencia = MFILHO2.nrSequencia "
   glbSql = glbSql & "                 WHERE MPAI2.cdUnidadeGestora = MCC.cdUnidadeGestora "
   glbSql = glbSql & "                   AND MPAI2.nrNotaReservaSaldo = MPAI.nrNotaReservaSaldo "
   glbSql = glbSql & "                   AND (MPAI2.cdTipoMovimento = 412 AND MPAI2.cdHistoricoSistema = 545) "
   glbSql = glbSql & "               ) AS idNaturezaDespesaNovo, "
   glbSql = glbSql & "               (SELECT TOP 1 dtAlteracao "
   glbSql = glbSql & "                  FROM QueryContaContabilCCR "
   glbSql = glbSql & "                 WHERE cdContaCorrenteTCE = 26) AS dtAlteracao, "
   glbSql = glbSql & "               COALESCE(SUM(CASE WHEN MCC.idTipoValor = 'D' THEN "
   glbSql = glbSql & "                                   MCC.vlMovimento * -1 "
   glbSql = glbSql & "                            ELSE MCC.vlMovimento "
   glbSql = glbSql & "                            END), "
   glbSql = glbSql & "                        0) AS vlSaldo "
   glbSql = glbSql & "          FROM MovimentoCC_TCE MCC "
   glbSql = glbSql & "          JOIN MOVIMENTO M "
   glbSql = glbSql & "            ON M.cdUnidadeGestora = MCC.cdUnidadeGestora "
   glbSql = glbSql & "           AND M.nrSequencia = MCC.nrSequencia "
   glbSql = glbSql & "          JOIN MOVIMENTO MPAI "
   glbSql = glbSql & "            ON MPAI.cdUnidadeGestora = M.cdUnidadeGestora "
   glbSql = glbSql & "           AND MPAI.nrSequencia = M.nrSequenciaSistema "
   glbSql = glbSql & "          JOIN DATAVIEW_CONTA_CONTABIL C "
   glbSql = glbSql & "            ON C.cdContaContabil = MCC.cdContaContabil "
   glbSql = glbSql & "         WHERE MCC.cdContaCorrenteTCE = 26 "
   glbSql = glbSql & "           AND MCC.cdUnidadeGestora IN " & glfInUG
   glbSql = glbSql & "           AND (dbo.funRetornaNivel(C.cdNivelContabil, 1) = 6 "
   glbSql = glbSql & "                AND dbo.funRetornaNivel(C.cdNivelContabil, 2) = 2 "
   glbSql = glbSql & "                AND dbo.funRetornaNivel(C.cdNivelContabil, 3) = 2 "
   glbSql = glbSql & "                AND dbo.funRetornaNivel(C.cdNivelContabil, 4) = 1 "
   glbSql = glbSql & "                AND dbo.funRetornaNivel(C.cdNivelContabil, 5) = 2 "
   glbSql = glbSql & "                AND dbo.funRetornaNivel(C.cdNivelContabil, 6) = 2) "
   glbSql = glbSql & "           AND (MPAI.cdTipoMovimento = 411 "
   glbSql = glbSql & "                 OR (MPAI.cdTipoMovimento = " & 816
   glbSql = glbSql & "                     AND MPAI.idFatoContabil = " & 137 & ")) "
   glbSql = glbSql & "         GROUP BY MCC.cdUnidadeGestora, "
   glbSql = glbSql & "                  MCC.cdContaContabil, "
   glbSql = glbSql & "                  MCC.cdContaCorrenteTCE, "
   glbSql = glbSql & "                  MCC.cdFonteRecurso, "
   glbSql = glbSql & "                  MCC.cdAplicacao, "
   glbSql = glbSql & "                  MCC.idNaturezaDespesa, "
   glbSql = glbSql & "                  MCC.cdFuncao, "
   glbSql = glbSql & "                  MCC.cdSubfuncao, "
   glbSql = glbSql & "                  MCC.cdPrograma, "
   glbSql = glbSql & "                  MCC.cdAcao, "
   glbSql = glbSql & "                  MCC.dtEmissaoEmpenho, "
   glbSql = glbSql & "                  MCC.cdOrgao, "
   glbSql = glbSql & "                  MCC.cdUnidadeOrcamentaria, "
   glbSql = glbSql & "                  MCC.cdUnidadeExecutora, "
   glbSql = glbSql & "                  MCC.nrProcessoCompra, "
   glbSql = glbSql & "                  MPAI.nrNotaReservaSaldo "
   glbSql = glbSql & "        HAVING COALESCE(SUM(CASE WHEN MCC.idTipoValor = 'D' THEN "
   glbSql = glbSql & "                                   MCC.vlMovimento * -1 "
   glbSql = glbSql & "                            ELSE MCC.vlMovimento "
   glbSql = glbSql & "                            END), "
   glbSql = glbSql & "                        0) <> 0) T "
   glbSql = glbSql & " WHERE T.idNaturezaDespesa <> T.idNaturezaDespesaNovo "
   glbSql = glbSql & " ORDER BY T.cdUnidadeGestora"

   ' This load passes True as its last argument where the first passed False; whether the type-7
   ' rows stay in rsTemp beside these depends on how LoadFromSQL treats that flag. Only the state
   ' after this load decides whether an option is added.
   If rsTemp.LoadFromSQL(glbSql, modConstantesGerais.glbDatabaseMvtoODBC, 0, True) Then
    If Not rsTemp.EOF Then
     ' The new option row becomes glfContainer's current row, which is the row
     ' AjustaBaixaReservaSaldo later reads.
     glfContainer.Insert()
     glfContainer.FieldByName("Opcao").AsInteger = enuOpcao.enuBaixaReservaSaldo
     glfContainer.FieldByName("Titulo").AsString = "Baixa de Reserva de Saldo"
     glfContainer.FieldByName("Executar").AsString = "AjustaBaixaReservaSaldo"
     ' Consulta gets its own container filled from rsTemp, so releasing rsTemp at the end leaves
     ' the option's rows intact.
     glfContainer.FieldByName("Consulta").AsObject = New SULibrary.clsContainer
     glfContainer.FieldByName("Consulta").AsObject.LoadFromContainer(rsTemp)
    End If
   End If
  End If

  rsTemp = Nothing

  VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
 End Sub

 ''' <summary>
 ''' For each row in the current option's Consulta, posts a type 816 parent movement with two
 ''' children (464 and 465) on the same account, updates the account balance twice, and writes two
 ''' current-account lines that move the balance from the old nature to the new one.
 ''' </summary>
 Public Sub AjustaBaixaReservaSaldo()
  Dim rsTemp As New SULibrary.clsContainer
  Dim objMovimento As New clsMovimento
  Dim rsMvtoCCBX As New clsContainerDB
  Dim nrSequenciaBX1 As Integer
  Dim nrSequenciaBX2 As Integer
  Dim nrSequenciaCCDC As Integer

  On Error GoTo LbErro

  ' Inserts into MovimentoCC_TCE, with the key nrSequenciaCC_TCE generated on each insert.
  Call rsMvtoCCBX.Inicializar("MovimentoCC_TCE", enuBancoFinanceira.enuCP, TipoParametro.tpGlobal)
  rsMvtoCCBX.CamposChave = "nrSequenciaCC_TCE"
  rsMvtoCCBX.GeraId = True
  rsMvtoCCBX.Servico = enumContainerDBServico.enuInsert

  ' The structure is copied first and a DC column added, so each row can carry its chosen
  ' debit/credit side while the rows are loaded afterwards.
  Call rsTemp.LoadFieldsFromContainer(glfContainer.FieldByName("Consulta").AsObject)
  Call rsTemp.AddField("DC", enuContainerDataType.tpIsString)
  Call rsTemp.LoadFromContainer(glfContainer.FieldByName("Consulta").AsObject, "", False)

  ' All rows share this transaction; it is committed only after the loop finishes.
  Call sugBeginTrans()

  Do While Not rsTemp.EOF
   ' Example: vlSaldo = 150 (net credit) gives D, and -150 gives C; zero cannot occur because the
   ' query drops zero balances.
   rsTemp.FieldByName("DC").AsString = If(rsTemp.FieldByName("vlSaldo").AsCurrency > 0, "D", "C")

   ' The parent movement (type, histories 816, fact 137) carries the absolute balance and the
   ' reserve note, and has no parent of its own.
   objMovimento.DescricaoLog = DESCRICAO_ROTINA
   Call objMovimento.InicializaContainer()
   objMovimento.Data("cdUnidadeGestora").AsInteger = rsTemp.FieldByName("cdUnidadeGestora").AsInteger
   objMovimento.Data("nrSequenciaSistema").AsInteger = 0
   objMovimento.Data("vlMovimento").AsCurrency = VBLibrary.VB6Methods.Abs6(rsTemp.FieldByName("vlSaldo").AsCurrency)
   objMovimento.Data("dtMovimento").AsDate = glfDtMovimento
   objMovimento.Data("idBcteFinanceiro").AsString = "M"
   objMovimento.Data("cdUsuario").AsInteger = glbCdUsuario
   objMovimento.Data("cdTipoMovimento").AsInteger = 816
   objMovimento.Data("cdHistoricoSistema").AsInteger = 816
   objMovimento.Data("cdHistoricoPadrao").AsInteger = 816
   objMovimento.Data("idFatoContabil").AsInteger = 137
   objMovimento.Data("nrComplHistorico").AsInteger = funRetornaComplementoHistorico(rsTemp.FieldByName("cdUnidadeGestora").AsInteger)
   objMovimento.Data("nrNotaReservaSaldo").AsInteger = rsTemp.FieldByName("nrNotaReservaSaldo").AsInteger
   ' Any failed Executar or balance update jumps to LbFim, where the open transaction is rolled
   ' back.
   If Not objMovimento.Executar() Then GoTo LbFim

   ' The parent's sequence becomes nrSequenciaSistema of both children posted next.
   nrSequenciaBX1 = objMovimento.Data("nrSequencia").AsInteger

   objMovimento.Data("nrSequenciaSistema").AsInteger = nrSequenciaBX1
   ' The sequence is cleared before each child is posted; the value Executar leaves in it
   ' afterwards is read back as that child's key.
   objMovimento.Data("nrSequencia").AsInteger = 0
   objMovimento.Data("cdContaContabil").AsInteger = rsTemp.FieldByName("cdContaContabil").AsInteger
   objMovimento.Data("cdContraPartida").AsInteger = rsTemp.FieldByName("cdContaContabil").AsInteger
   ' Child 464 posts the same account on both sides, reusing the parent's amount, date and note
   ' still held in the data.
   objMovimento.Data("cdTipoMovimento").AsInteger = 464
   objMovimento.Data("cdHistoricoSistema").AsInteger = 464
   objMovimento.Data("cdHistoricoPadrao").AsInteger = 816
   If Not objMovimento.Executar() Then GoTo LbFim
   nrSequenciaBX2 = objMovimento.Data("nrSequencia").AsInteger

   ' The account balance is updated with True after the 464 child and with False after the 465
   ' child, both for the same account and amount.
   If Not funAtualizaSaldoContaContabil(True, objMovimento.Data("cdUnidadeGestora").AsInteger, objMovimento.Data("cdContaContabil").AsInteger, objMovimento.Data("vlMovimento").AsCurrency) Then
    GoTo LbFim
   End If

   objMovimento.Data("nrSequenciaSistema").AsInteger = nrSequenciaBX1
   objMovimento.Data("nrSequencia").AsInteger = 0
   objMovimento.Data("cdContaContabil").AsInteger = rsTemp.FieldByName("cdContaContabil").AsInteger
   objMovimento.Data("cdContraPartida").AsInteger = rsTemp.FieldByName("cdContaContabil").AsInteger
   ' Child 465 is linked to the same parent, BX1, not to the 464 child.
   objMovimento.Data("cdTipoMovimento").AsInteger = 465
   objMovimento.Data("cdHistoricoSistema").AsInteger = 465
   objMovimento.Data("cdHistoricoPadrao").AsInteger = 816
   If Not objMovimento.Executar() Then GoTo LbFim
   nrSequenciaCCDC = objMovimento.Data("nrSequencia").AsInteger

   If Not funAtualizaSaldoContaContabil(False, objMovimento.Data("cdUnidadeGestora").AsInteger, objMovimento.Data("cdContaContabil").AsInteger, objMovimento.Data("vlMovimento").AsCurrency) Then
    GoTo LbFim
   End If

   ' The movement data is emptied so nothing from this row carries into the next row's movements.
   Call objMovimento.Data.Data.DeleteAll()

   ' Copies the matching columns of the query row (unit, account, budget dimensions, old nature)
   ' into the new current-account record.
   Call rsMvtoCCBX.Data.LoadRecordFromContainer(rsTemp)

   rsMvtoCCBX("dtMovimento").AsDate = glfDtMovimento
   rsMvtoCCBX("vlMovimento").AsCurrency = VBLibrary.VB6Methods.Abs6(rsTemp.FieldByName("vlSaldo").AsCurrency)
   ' First leg on the old nature: with DC = D it is attached to the 464 child as a debit, and with
   ' DC = C to the 465 child as a credit. For vlSaldo = 150 a debit of 150 brings the old nature's
   ' balance to zero.
   rsMvtoCCBX("nrSequencia").AsInteger = If(rsTemp.FieldByName("DC").AsString = "D", nrSequenciaBX2, nrSequenciaCCDC)
   rsMvtoCCBX("idTipoValor").AsString = rsTemp.FieldByName("DC").AsString
   rsMvtoCCBX("cdTipoMovimento").AsInteger = If(rsTemp.FieldByName("DC").AsString = "D", 464, 465)
   rsMvtoCCBX("idStatus").AsInteger = 0
   rsMvtoCCBX("dsStatus").AsString = ""
   rsMvtoCCBX("cdUsuario").AsInteger = glbCdUsuario
   rsMvtoCCBX("dtAtual").AsDate = fugRetornaDataCorrente()
   rsMvtoCCBX("idBcteFinanceiro").AsString = "M"
   If Not rsMvtoCCBX.Executar() Then GoTo LbFim

   ' Second leg takes the other child and the opposite side under the new nature; continuing the
   ' example, a credit of 150 is placed on idNaturezaDespesaNovo.
   rsMvtoCCBX("nrSequencia").AsInteger = If(rsTemp.FieldByName("DC").AsString = "C", nrSequenciaBX2, nrSequenciaCCDC)
   rsMvtoCCBX("idTipoValor").AsString = If(rsTemp.FieldByName("DC").AsString = "C", "D", "C")
   rsMvtoCCBX("cdTipoMovimento").AsInteger = If(rsTemp.FieldByName("DC").AsString = "C", 464, 465)
   rsMvtoCCBX("idNaturezaDespesa").AsInteger = rsTemp.FieldByName("idNaturezaDespesaNovo").AsInteger
   If Not rsMvtoCCBX.Executar() Then GoTo LbFim

   ' The record is cleared before the next row loads its columns into it.
   Call rsMvtoCCBX.Clear()
   Call rsTemp.MoveNext()
  Loop

  Call sugCommitTrans()

  GoTo LbFim

LbErro:

  ' On a runtime error, the open transaction is undone and the message is recorded through
  ' subAddErroAjuste.
  If glbInTransacao Then Call sugRollback()

  Call subAddErroAjuste(Err.Description)

LbFim:
  ' Reached after the commit and on every early exit; the rollback runs whenever glbInTransacao is
  ' still set, which undoes all rows written since sugBeginTrans.
  If glbInTransacao Then Call sugRollback()

  rsTemp = Nothing
  objMovimento = Nothing
  rsMvtoCCBX = Nothing
 End Sub

End Class
'-- Fim da Classe --'
