Imports System.Windows.Forms
Imports Torravo.SU
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUSistema.Transacoes
Imports GP.DAO
Imports SUControls
Imports GP.Comum.modComum
Imports GP.Extensoes.Extensoes
Imports VBLibrary

Partial Public Module modGPLIB
   ''/--------------------------------------------------------------------------------------
   '/// <summary>
   '/// Responsável em verificar  se o calculo esta fechado para data de referência.
   '/// </summary>
   '/// <param name="PMsg">Parâmetros para exibição de mensagem.</param> 
   '/// <param name="plocDtRef">Parâmetros para data de referência.</param> 
   '/// <param name="plocInexistente">Parâmetros para exibição de mensagem caso não exista habilitação.</param> 
   '/// <returns>Retorna -1 para fechado.</returns>
   ''/--------------------------------------------------------------------------------------
   Public Function VerificaCalculoFechadoData(ByVal PMsg As Short, ByVal plocDtRef As String, Optional ByVal plocInexistente As Short = 0, Optional ByVal tpCalculo As Integer = 9) As Short
      ' glbParametro is shared, so it is reset here before the loop fills it with the message read
      ' afterwards.
      glbParametro = ""
      glbSQL = "Select * from HabilitacaoCalculo WITH(NOLOCK) "
      glbSQL = glbSQL & " where HabilitacaoCalculo.dtCompetencia = #" & VB6Methods.Format6(plocDtRef, "mm/dd/yyyy", 0, 0) & "#"
      glbSQL = glbSQL & " order by dtCompetencia,tpCalculo,sqHabilitacao desc"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpDynaset, glbPlataforma) Then
         Exit Function
      End If

      If Not glbSnapShot.EOF Then
         Do While Not glbSnapShot.EOF
            If glbSnapShot("tpCalculo").Value = tpCalculo Then
               If glbSnapShot("inOpcaoFiltragem").Value = "T" Then
                  If glbSnapShot("INSITUACAO").Value = "H" Then
                     glbParametro = "Cálculo Total em Andamento!"
                  Else
                     If glbSnapShot("INSITUACAO").Value = "C" Or glbSnapShot("INSITUACAO").Value = "E" Then
                        glbParametro = "Cálculo Total Fechado!"
                     Else
                        If glbSnapShot("INSITUACAO").Value = "I" Then
                           glbParametro = "Cálculo Total Interrompido!"
                        End If
                     End If
                  End If
               End If
            End If
            glbSnapShot.MoveNext()
         Loop
      Else
         ' This message appears only when the result is empty. Rows that exist but none for
         ' tpCalculo leave the message empty.
         If plocInexistente <> 0 Then
            glbParametro = "Cálculo com Habilitação Inexistente!"
         End If
      End If

      glbSnapShot.Close()
      If PMsg Then
         If glbParametro <> "" Then supSMsgBox(glbParametro, vbExclamation + vbOKOnly)
      End If
      ' The Boolean result converts to Short, so this returns -1 whenever any message was set, "in
      ' progress" and "interrupted" included, and 0 otherwise. A failed query exits earlier with
      ' 0.
      VerificaCalculoFechadoData = glbParametro <> ""
   End Function

   ''/--------------------------------------------------------------------------------------
   '/// <summary>
   '/// Responsável em verificar  se o calculo esta fechado para data de referência.
   '/// </summary>
   '/// <param name="PMsg">Parâmetros para exibição de mensagem.</param> 
   '/// <returns>Retorna -1 para fechado.</returns>
   ''/--------------------------------------------------------------------------------------
   Public Function VerificaCalculoFechado(Optional ByVal PMsg As Short = -1, Optional ByVal tpCalculo As Integer = 9) As Short
      ' plocInexistente stays 0, so a missing enabling record shows no message and returns 0.
      VerificaCalculoFechado = VerificaCalculoFechadoData(PMsg, glbDtRef, , tpCalculo)
   End Function

   ''/--------------------------------------------------------------------------------------
   '/// <summary>
   '/// Responsável em verificar se uma determinada data é válida.
   '/// </summary>
   '/// <param name="data">Data a ser verificada.</param> 
   '/// <param name="exibirMensagem">Informe se uma mensagem deve ser exibida caso a data seja inválida.</param> 
   '/// <returns>Retorna true caso a data seja válida ou false, caso inválida.</returns>
   ''/--------------------------------------------------------------------------------------
   Public Function VerificarDataValida(data As String, Optional ByVal exibirMensagem As Boolean = True) As Boolean
      Dim mensagem As String = String.Empty

      ' Fewer than 8 characters is read as month and year, with day 01 in front. For example,
      ' "032024" formats to "03/2024" and is checked as "01/03/2024".
      If VB6Methods.Len6(data) < 8 Then
         If Not VB6Methods.IsDate6("01/" & VB6Methods.Format6(data, "00/0000", 0, 0)) Then
            mensagem = "Data inválida."
         ElseIf Year(VB6Methods.CDate6("01/" & VB6Methods.Format6(data, "00/0000", 0, 0))) < 1753 Then
            mensagem = "Data inválida."
         End If
      ElseIf Not String.IsNullOrWhiteSpace(data) Then
         If Not VB6Methods.IsDate6(VB6Methods.CDate6(data)) Then
            mensagem = "Data inválida."
         ElseIf Year(VB6Methods.CDate6(data)) < 1753 Then
            mensagem = "Data inválida."
         End If
      End If

      If exibirMensagem AndAlso Not String.IsNullOrWhiteSpace(mensagem) Then
         supSMsgBox(mensagem, vbExclamation + vbOKOnly)
      End If

      ' The result depends only on whether a message was set, not on whether it was shown.
      Return String.IsNullOrWhiteSpace(mensagem)
   End Function

   ''/--------------------------------------------------------------------------------------
   '/// <summary>
   '/// Responsável em verificar movimentação da folha.
   '/// </summary>
   '/// <param name="PDtInicio">Parâmetros para data de inicio.</param> 
   '/// <param name="PdtFim">Parâmetros para data de Fim.</param> 
   '/// <returns>Retorna False para fora do periodo da movimentações</returns>
   ''/--------------------------------------------------------------------------------------
   Public Function VerificaDataMovimentoFolha(ByVal PDtInicio As String, Optional ByVal PdtFim As String = "") As Boolean

      ' An invalid start date always gives False, whatever the end date.
      If VB6Methods.IsDate6(PDtInicio) Then 'So verifica se contem data valida no inicio
         If VB6Methods.IsDate6(PdtFim) Then 'Se contem valida tbem no fim 
            ' "yyyy/mm" is zero-padded with the year first, so text comparison follows month
            ' order, e.g. "2023/12" < "2024/03". Days are ignored, so any day of the reference
            ' month counts as inside.
            If (VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) >= VB6Methods.Format6(PDtInicio, "yyyy/mm", 0, 0)) And (VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) <= VB6Methods.Format6(PdtFim, "yyyy/mm", 0, 0)) Then
               VerificaDataMovimentoFolha = True
            End If
         Else 'Se n tem a data valida do fim fica apenas no inicio
            ' Without a valid end date the period is open-ended: every reference month from the
            ' start month on is inside.
            If VB6Methods.Format6(PDtInicio, "yyyy/mm", 0, 0) <= VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
               VerificaDataMovimentoFolha = True
            End If
         End If
      Else
         VerificaDataMovimentoFolha = False
      End If
   End Function

   ''/--------------------------------------------------------------------------------------
   '// <summary>
   '// Responsável em verificar movimentação da folha.
   '// </summary>
   '// <param name="PDtInicio">Parâmetros para data de inicio.</param> 
   '// <param name="PdtFim">Parâmetros para data de Fim.</param> 
   '// <returns>Retorna False para fora do periodo da movimentações</returns>
   ''/--------------------------------------------------------------------------------------
   Public Function VerificaDataMovimentoFolhaNovo(ByVal PEscala As String, ByVal PDtInicio As String, ByVal PdtFim As String) As Short
      Dim lTabelaEscala As DAORecordset
      Dim Pquinzena As DAORecordset
      Dim dtInicio As String = ""
      Dim dtFim As String = ""

      ' This first query reads the scale's absence window (dtFaltaDe to dtFaltaAte) for the
      ' reference date. The second query then tests whether PDtInicio lies inside it, with both
      ' bounds inclusive through BETWEEN.
      glbSQL = "SELECT * FROM tabelaEscala WHERE CdEscala =" & Val(PEscala) & " AND DtCalculo = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpDynaset, glbPlataforma, Pquinzena) Then
         VerificaDataMovimentoFolhaNovo = False
         Exit Function
      End If

      If Not Pquinzena.EOF Then
         dtInicio = Pquinzena![dtFaltaDe].Value
         dtFim = Pquinzena![dtFaltaAte].Value
      End If

      Pquinzena.Close()

      glbSQL = "SELECT * FROM tabelaEscala WHERE CdEscala =" & Val(PEscala) & " AND DtCalculo = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
      glbSQL = glbSQL & "  AND (#" & VB6Methods.Format6(PDtInicio, "mm/dd/yyyy", 0, 0) & "# Between #" & VB6Methods.Format6(dtInicio, "mm/dd/yyyy", 0, 0) & "#"
      glbSQL = glbSQL & "  AND  #" & VB6Methods.Format6(dtFim, "mm/dd/yyyy", 0, 0) & "#)"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpDynaset, glbPlataforma, lTabelaEscala) Then
         VerificaDataMovimentoFolhaNovo = 0
         Exit Function
      End If

      If Not lTabelaEscala.EOF Then
         ' True and False convert to Short, so callers get -1 when PDtInicio falls in the window
         ' and 0 otherwise. A failed second query also returns 0.
         VerificaDataMovimentoFolhaNovo = True
      Else
         VerificaDataMovimentoFolhaNovo = False
      End If

   End Function

   ''/--------------------------------------------------------------------------------------
   '// Verifica se o Grupo do afastamento permite perdar ou suspender as faltas.
   ''/--------------------------------------------------------------------------------------
   Public Function VerificaPerdeSuspendeFalta(ByVal PtipoFerias As Short, ByVal pcdFalta As Short,
               ByRef pinPerde As Boolean, ByRef pinSuspende As Boolean) As Boolean
      ' Flags and result are cleared first, so a failed query reports neither losing nor
      ' suspending.
      pinPerde = False
      pinSuspende = False
      VerificaPerdeSuspendeFalta = False
      Dim Rst As DAORecordset
      ' tpItem = 1 selects absence items. Only the first matching row is read.
      If Not funConsultaSQLEx("SELECT * FROM InstalacaoFeriasGrupoFaltas WHERE cdTipoFerias = " & PtipoFerias &
                       " AND cdGrupo IN (SELECT cdGrupo FROM GRUPOFALTAAFASTITEM WHERE tpItem = 1 AND cdItem = " & pcdFalta & ")", 0, glbDatabaseEmpresaODBC, Rst) Then
         Exit Function
      End If
      If Not Rst.EOF Then
         If Rst![inPerde].Value = 1 Then
            pinPerde = True
         End If
         If Rst![inSuspende].Value = 1 Then
            pinSuspende = True
         End If
         ' True means a configuration row exists, even when both flags are 0.
         VerificaPerdeSuspendeFalta = True
      End If
   End Function

   Private Function VerificaNaoAlteraPeriodoFerias(ByVal PcdGrupo As Short, ByVal PcdAfastamento As Short) As Short
      ' Callers test this value as a Boolean, so any non-zero inNaoAlteraPeriodoFerias counts as
      ' set.
      Dim Resultado As Short = supValorSQL("SELECT inNaoAlteraPeriodoFerias FROM GRUPOFALTAAFASTITEM WHERE cdGrupo = " & PcdGrupo & " AND cdItem = " & PcdAfastamento,
                                           0, glbDatabaseEmpresaODBC, "inNaoAlteraPeriodoFerias", 0)
      VerificaNaoAlteraPeriodoFerias = Resultado
   End Function

   ''/--------------------------------------------------------------------------------------
   '// Verifica se o Grupo do afastamento ou falta permite perder ou suspender.
   ''/--------------------------------------------------------------------------------------
   Public Function VerificaPerdeSuspendeAfastamento(ByVal PtipoFerias As Short, ByVal pcdAfast As Short,
                        ByRef pinPerde As Boolean, ByRef pinSuspende As Boolean, ByRef pinNaoAlteraData As Short,
                        ByVal PTipoItem As Short) As Boolean
      Dim RstAfastamentos As DAORecordset
      Dim lSQL As String
      pinPerde = False
      pinSuspende = False

      ' PTipoItem = 1 reads InstalacaoFeriasGrupoFaltas; any other value reads
      ' InstalacaoFeriasGrupoAfast.
      If PTipoItem = 1 Then
         lSQL = "SELECT cdGrupo, inPerde, inSuspende FROM InstalacaoFeriasGrupoFaltas WHERE cdTipoFerias = " & PtipoFerias
         lSQL = lSQL & " AND cdGrupo IN (SELECT cdGrupo FROM GRUPOFALTAAFASTITEM WHERE tpItem = 2 AND cdItem = " & pcdAfast & ")"
      Else
         lSQL = "SELECT cdGrupo, inPerde, inSuspende FROM InstalacaoFeriasGrupoAfast WHERE cdTipoFerias = " & PtipoFerias
         lSQL = lSQL & " AND cdGrupo IN (SELECT cdGrupo FROM GRUPOFALTAAFASTITEM WHERE tpItem = 2 AND cdItem = " & pcdAfast & ")"
      End If

      If Not funConsultaSQLEx(lSQL, 0, glbDatabaseEmpresaODBC, RstAfastamentos) Then
         VerificaPerdeSuspendeAfastamento = False
         Exit Function
      End If

      ' With no configured group the function returns False, with both flags False.
      If RstAfastamentos.EOF Then
         RstAfastamentos.Close()
         VerificaPerdeSuspendeAfastamento = False
         Exit Function
      End If

      ' Flags are OR-ed across all matching groups, so one group with 1 is enough to set a flag.
      Do While Not RstAfastamentos.EOF
         If RstAfastamentos![inPerde].Value = 1 Then
            pinPerde = True
         End If
         If RstAfastamentos![inSuspende].Value = 1 Then
            pinSuspende = True
         End If

         If VerificaNaoAlteraPeriodoFerias(RstAfastamentos![cdGrupo].Value, pcdAfast) Then
            ' pinNaoAlteraData is only ever set here and never cleared, so the caller must reset
            ' it before the call. True stores -1 in the Short.
            pinNaoAlteraData = True
         End If
         RstAfastamentos.MoveNext()
      Loop

      RstAfastamentos.Close()
      VerificaPerdeSuspendeAfastamento = True
   End Function

   ''/--------------------------------------------------------------------------------------
   '// Verifica dias do afastamento que perdem as faltas
   ''/--------------------------------------------------------------------------------------
   Private Function VerificaDiasPerdeAfastamento_DescontaIntervalo(ByVal PFaltas As Integer, ByVal PcdAfastamento As String, ByVal PcdGrupo As Integer) As Integer
      Dim RsIntervalo As DAORecordset
      Dim iTotalFaltasPerdidas As Integer

      iTotalFaltasPerdidas = PFaltas

      'Procura os periodos do(s) afastamento(s) que o servidor usufruiu. Caso exista intervalo de sexta a segunda verifica
      'se o servidor faltou na sexta.Caso o servidor tenha optado por descontar dias do intervalo
      'as faltas existentes nos dias do intervalo serão descontadas das faltas que devem ser atribuídas ao
      'período de férias.

      If Not funConsultaSQLEx(" SELECT I.sqIntervalo, I.nrDiasDe, I.nrDiasAte, G.CdGrupo, G.cdItem" &
                             "  FROM MotivoAfastamentoIntervalo I" &
                             "  LEFT JOIN GRUPOFALTAAFASTITEM G on I.cdAfastamento = G.cdItem AND I.sqIntervalo = G.sqIntervalo AND G.tpItem = 2 AND G.CdGrupo = " & PcdGrupo &
                             " WHERE i.cdAfastamento = " & Val(PcdAfastamento) &
                             " ORDER BY I.sqIntervalo", 0, glbDatabaseEmpresaODBC, RsIntervalo) Then
         ' When the query fails, the faults are returned unchanged.
         VerificaDiasPerdeAfastamento_DescontaIntervalo = PFaltas
         Exit Function
      End If
      ' Intervals are walked in sqIntervalo order. Each one not linked to the group (cdGrupo null
      ' from the LEFT JOIN) is subtracted, and the walk stops at the first linked one. A count is
      ' subtracted only when it is smaller than what remains, so a positive input stays positive.
      ' For example, 10 faults with unlinked intervals of 3 and 4 days, then a linked one, give 10
      ' - 3 - 4 = 3.
      Do While Not RsIntervalo.EOF
         If IsNull(RsIntervalo![cdGrupo].Value) Then
            If RsIntervalo![NrDiasAte].Value < iTotalFaltasPerdidas Then
               iTotalFaltasPerdidas = iTotalFaltasPerdidas - RsIntervalo![NrDiasAte].Value
            End If
         Else
            Exit Do
         End If
         RsIntervalo.MoveNext()
      Loop
      RsIntervalo.Close()
      VerificaDiasPerdeAfastamento_DescontaIntervalo = iTotalFaltasPerdidas
   End Function

   ''/--------------------------------------------------------------------------------------
   '// Verifica dias do afastamento que perdem as faltas
   ''/--------------------------------------------------------------------------------------
   Public Function VerificaDiasPerdeAfastamento(ByVal PtipoFerias As String, ByRef PFaltas As Integer, ByVal PcdAfastamento As String, Optional ByVal parDescontaIntervalo As Boolean = True) As Integer
      Dim RsDias As DAORecordset
      Dim Lbytcont As Short
      Dim iDiasRetorno As Integer = 0
      Dim lSQL As String

      lSQL = " SELECT I.cdGrupo, I.cdTipoFerias, D.nrSequencia as sqAfastamento, D.NrDiasAte as qtDiasAfastamento, D.NrDiasTabela as QtDiasPerdidos"
      lSQL = lSQL & "   FROM GRUPOFALTAAFASTITEMDIA D, InstalacaoFeriasGrupoAfast I"
      lSQL = lSQL & "  WHERE I.inPerde = 1 AND I.cdTipoFerias = " & Val(PtipoFerias) & " AND I.cdGrupo = D.cdGrupo"
      lSQL = lSQL & "    AND D.cdGrupo IN (SELECT G.cdGrupo FROM GRUPOFALTAAFASTITEM G"
      lSQL = lSQL & "                      WHERE G.tpItem = 2"
      ' A zero or non-numeric code drops the item filter, so the group of any tpItem = 2 item
      ' matches.
      If Val(PcdAfastamento) > 0 Then
         lSQL = lSQL & " AND G.cdItem = " & Val(PcdAfastamento)
      End If
      lSQL = lSQL & ")"

      If Not funConsultaSQLEx(lSQL, 0, glbDatabaseEmpresaODBC, RsDias) Then Return iDiasRetorno

      If Not RsDias.EOF Then
         'o Afastamento existe e perde dias.
         'Inicio: 05-04-2012 - (Chamado 919,202,903,917) - Desconta dias do Intervalo
         'intervalo Sexta a Segunda, significa que o servidor tirou de Sexta a Segunda esse período.

         If parDescontaIntervalo Then
            ' PFaltas is ByRef, so the caller's count is replaced by the discounted value. The
            ' group is taken from the first row only.
            PFaltas = VerificaDiasPerdeAfastamento_DescontaIntervalo(PFaltas, PcdAfastamento, RsDias![CdGrupo].Value)
            If PFaltas <= 0 Then
               iDiasRetorno = 0
               Return iDiasRetorno
            End If
         End If

         'Fim: 05-04-2012 - (Chamado 919,202,903,917) - Desconta dias do Intervalo


         Dim iSqAfastAntes As Short = 0
         ' NOVO: 27/02/2011: Alteração para permitir intervalo no afastamento [Chamado:715]
         RsDias.MoveLast(0)
         ' The last row is taken as the top tier. Faults above its limit return that limit rather
         ' than QtDiasPerdidos, or all faults when the limit is 999 or more. For example, a limit
         ' of 10 with 12 faults gives 10.
         If PFaltas > RsDias![QtDiasAfastamento].Value Then
            iDiasRetorno = RsDias![QtDiasAfastamento].Value
            'Inicio: 08/02/2012-Se quantidade de dias do afastamento for igual 999 significa que perde todos os dias.
            If RsDias![QtDiasAfastamento].Value >= 999 Then
               iDiasRetorno = PFaltas
            End If
            'Final: 08/02/2012-Se quantidade de dias do afastamento for igual 999 significa que perde todos os dias.

            glfPeriodoAquisicaoFaltaAfast(VB6ArrayMethods.UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsInstalacaoAfastamentoFerias = ""
            ' The chosen tier goes into the last element of glfPeriodoAquisicaoFaltaAfast, so that
            ' array must already hold an entry. Field values are joined with "@" in SELECT order:
            ' cdGrupo@cdTipoFerias@sqAfastamento@qtDiasAfastamento@QtDiasPerdidos@.
            For Lbytcont = 0 To RsDias.Fields.Count - 1
               glfPeriodoAquisicaoFaltaAfast(VB6ArrayMethods.UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsInstalacaoAfastamentoFerias = glfPeriodoAquisicaoFaltaAfast(VB6ArrayMethods.UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsInstalacaoAfastamentoFerias & RsDias(RsDias(Lbytcont).Name).Value & "@"
            Next
            RsDias.Close()
            Return iDiasRetorno
         End If
         RsDias.MoveFirst()

         'Fim: 27/02/2011

         Do While Not RsDias.EOF
            ' Tiers match inclusively from the previous limit up to this one, and the first match
            ' wins. With tiers up to 5 losing 1 day and up to 10 losing 3 days, 5 faults give 1
            ' and 7 faults give 3. A QtDiasPerdidos of 999 or more loses all faults.
            If PFaltas >= iSqAfastAntes And PFaltas <= RsDias![QtDiasAfastamento].Value Then
               iDiasRetorno = RsDias![qtDiasPerdidos].Value
               'Inicio: 08/02/2012-Se quantidade de dias a perde for igual 999 significa que perde todos os dias.
               If RsDias![qtDiasPerdidos].Value >= 999 Then
                  iDiasRetorno = PFaltas
               End If
               'Final: 08/02/2012-Se quantidade de dias a perde for igual 999 significa que perde todos os dias.

               glfPeriodoAquisicaoFaltaAfast(VB6ArrayMethods.UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsInstalacaoAfastamentoFerias = ""
               For Lbytcont = 0 To RsDias.Fields.Count - 1
                  glfPeriodoAquisicaoFaltaAfast(VB6ArrayMethods.UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsInstalacaoAfastamentoFerias = glfPeriodoAquisicaoFaltaAfast(VB6ArrayMethods.UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsInstalacaoAfastamentoFerias & RsDias(RsDias(Lbytcont).Name).Value & "@"
               Next
               RsDias.Close()
               Return iDiasRetorno
            End If
            iSqAfastAntes = RsDias![QtDiasAfastamento].Value
            RsDias.MoveNext()
         Loop
      End If

      RsDias.Close()

      ' Returns 0 when no group loses days or when no tier matches.
      Return iDiasRetorno
   End Function

   ''/--------------------------------------------------------------------------------------
   '// Verifica dias do afastamento que suspendem de ferias.
   ''/--------------------------------------------------------------------------------------
   Public Function VerificaDiasSuspendeAfastamento(ByVal PtipoFerias As String, ByRef PFaltas As Object, ByVal PcdAfastamento As String, Optional ByVal PcdGrupo As Integer = 0) As Integer
      Dim RsDias As DAORecordset
      Dim RsIntervalo As DAORecordset
      Dim iFaltasAntes As Short
      ' 0 stays the result on every early exit: a failed query, no configuration, or nothing left
      ' after the interval discount.
      VerificaDiasSuspendeAfastamento = 0

      glbSQL = " SELECT I.cdTipoFerias, I.cdGrupo, D.nrSequencia as sqAfastamento, D.NrDiasAte as qtDiasAfastamento, D.NrDiasTabela as QtDiasPerdidos"
      glbSQL = glbSQL & "   FROM GRUPOFALTAAFASTITEMDIA D, InstalacaoFeriasGrupoAfast I"
      glbSQL = glbSQL & "  WHERE I.inSuspende = 1 AND I.cdTipoFerias = " & Val(PtipoFerias) & " AND I.cdGrupo = D.cdGrupo"

      If PcdGrupo = 0 Then
         glbSQL = glbSQL & "    AND D.cdGrupo IN (SELECT G.cdGrupo FROM GRUPOFALTAAFASTITEM G"
         glbSQL = glbSQL & "                      WHERE G.tpItem = 2"
         glbSQL = glbSQL & "                        AND G.cdItem = " & Val(PcdAfastamento) & ")"
      Else
         ' A non-zero PcdGrupo selects that group directly instead of looking it up from the code.
         glbSQL = glbSQL & "    AND D.cdGrupo = " & PcdGrupo
      End If

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpDynaset, glbPlataforma, RsDias) Then Exit Function

      If Not RsDias.EOF Then
         'o Afastamento existe e perde dias.
         'Inicio: 05-04-2012 - (Chamado 919,202,903,917) - Desconta dias do Intervalo
         'intervalo Sexta a Segunda, significa que o servidor tirou de Sexta a Segunda esse período.
         glbSQL = " SELECT I.sqIntervalo, I.nrDiasDe, I.nrDiasAte, G.CdGrupo, G.cdItem"
         glbSQL = glbSQL & "  FROM MotivoAfastamentoIntervalo I"
         glbSQL = glbSQL & "  LEFT JOIN GRUPOFALTAAFASTITEM G on I.cdAfastamento = G.cdItem AND I.sqIntervalo = G.sqIntervalo AND G.tpItem = 2 AND G.CdGrupo = " & RsDias![CdGrupo].Value
         glbSQL = glbSQL & " WHERE i.cdAfastamento = " & Val(PcdAfastamento)
         glbSQL = glbSQL & " ORDER BY I.sqIntervalo"

         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpDynaset, glbPlataforma, RsIntervalo) Then Exit Function

         Do While Not RsIntervalo.EOF
            If IsNull(RsIntervalo![cdGrupo].Value) Then
               ' Unlike the lose-days discount, each unlinked interval is subtracted in full, so
               ' the count can reach zero or go negative. For example, 4 faults and a 5-day
               ' interval give -1, and the function returns 0. PFaltas is ByRef, so the caller
               ' sees the reduced count.
               PFaltas = PFaltas - RsIntervalo![NrDiasAte].Value
            Else
               Exit Do
            End If
            RsIntervalo.MoveNext()
         Loop
         RsIntervalo.Close()

         'Se já não tiver dias a perder/suspender sair.
         If PFaltas <= 0 Then
            Exit Function
         End If
         'Fim: 05-04-2012 - (Chamado 919,202,903,917) - Desconta dias do Intervalo

         iFaltasAntes = 0
         ' NOVO: 27/02/2011: Alteração para permitir intervalo no afastamento [Chamado:715]
         RsDias.MoveLast(0)
         ' This uses the same top-tier rule as the lose-days version: the tier's limit is
         ' returned, or all faults when the limit is 999 or more.
         If PFaltas > RsDias![QtDiasAfastamento].Value Then 'Verifica os dias que acumulou em outras férias 
            VerificaDiasSuspendeAfastamento = RsDias![QtDiasAfastamento].Value
            If RsDias![QtDiasAfastamento].Value >= 999 Then
               VerificaDiasSuspendeAfastamento = PFaltas
            End If
            RsDias.Close()
            Exit Function
         End If
         RsDias.MoveFirst()

         'Fim: 27/02/2011

         'Verifica qual percentual de dias utilizar 
         Do While Not RsDias.EOF
            If PFaltas >= iFaltasAntes And PFaltas <= RsDias![QtDiasAfastamento].Value Then
               VerificaDiasSuspendeAfastamento = RsDias![qtDiasPerdidos].Value
               If RsDias![qtDiasPerdidos].Value >= 999 Then
                  VerificaDiasSuspendeAfastamento = PFaltas
               End If
               RsDias.Close()
               Exit Function
            End If
            iFaltasAntes = RsDias![QtDiasAfastamento].Value
            RsDias.MoveNext()
         Loop
      End If

      RsDias.Close()
   End Function

End Module
