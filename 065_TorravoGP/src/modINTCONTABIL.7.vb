' Checks payroll accounting integration data and prints up to four exception reports. The reports
' cover verbas whose mandatory accounting field is zero, blank or null, retention verbas with no
' account, retention verbas that were not generated for employees, and retention verbas with no
' account for the current local and sequence. ContasZeradas runs one query on the shared work
' recordsets snpWork and snpWork1. It then walks the rows, filling the reused print buffer with
' supMontaLinha and printing it with supImprimeLinha. Each report is opened with
' supInicializaRelatorio before its first line and closed with supFinalizaRelatorio. The function
' returns -1 when any line was printed and 0 otherwise.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Partial Public Module modINTCONTABIL


    '''<summary>
    '''Reponsavel por buscar contas zeradas
    '''</summary>
    '''<param name="PTabela"></param>
    '''<param name="PcdTipoIntegracao"></param>
    '''<param name="PtpCalculo"></param>
    '''<param name="PdtCompetencia"></param>
    '''<param name="PsqCalculo"></param>
    Function ContasZeradas(ByVal PTabela As String, ByVal PcdTipoIntegracao As Object, ByVal PtpCalculo As Object, ByVal PdtCompetencia As Object, ByVal PDtDe As Object, ByVal PDtAte As Object, ByVal PsqCalculo As Object) As Short
        ' The 132-character buffer linha is reused for every printed row; supMontaLinha writes
        ' each value at a fixed column. wCdTipoClassificacaojaimpresso holds the last
        ' classification whose header was printed.
        Dim linha As String = Space(132), CONTADEBITO As New VB6FixedString(2), wCdTipoClassificacaojaimpresso As String = ""
        ' wAchouContas and wAchouVerbaRetencao start at -1, meaning "report not opened yet", and
        ' drop to 0 once their report is started. wImprimeLinha stays 0 until any row is printed,
        ' and it becomes the return value.
        Dim wAchouContas As Short = -1, wAchouVerbaIncidencia As Short, wAchouVerbaRetencao As Short = -1, INDICADOREMPRESA As Short
        Dim wImprimeLinha As Short, wcont As Integer
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ''VerbaRetencao
        ''select Verbas da VariávelCampo ou TipoClassificação Contábil
        glbSQL = "Select VariavelCampo.*,TipoClassificacaoContabil.* from TipoClassificacaoContabilCampo,VariavelCampo,TipoClassificacaoContabil"
        ' Picks the mandatory fields of each accounting classification for this integration type.
        ' Rows come ordered by classification, so fields of the same classification arrive one
        ' after another.
        glbSQL = glbSQL & " where TipoClassificacaoContabil.cdTipoIntegracao = " & Val(PcdTipoIntegracao)
        glbSQL = glbSQL & " and TipoClassificacaoContabilCampo.cdTipoIntegracao = " & Val(PcdTipoIntegracao)
        glbSQL = glbSQL & " and inDados = -1"
        glbSQL = glbSQL & " and VariavelCampo.cdVariavelTipo = " & Val(PcdTipoIntegracao)
        glbSQL = glbSQL & " and nrVariavelCampo = nrCampoObrigatorio"
        glbSQL = glbSQL & " and TipoClassificacaoContabil.cdTipoClassificacao = TipoClassificacaoContabilCampo.cdTipoClassificacao"
        glbSQL = glbSQL & " order by TipoClassificacaoContabil.CdTipoClassificacao"

        ' Every Exit Function leaves the return value at its default 0, exactly as if nothing had
        ' been printed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supdbUseClientBatch, glbPlataforma, snpWork) Then Exit Function

        ' For each mandatory field, the matching Variavel table is searched for entries where that
        ' field holds no value.
        While Not snpWork.EOF
            ''select Verbas da ficha x verbação
            glbSQL = "Select * from Variavel" & Val(PcdTipoIntegracao)

            ' dsIdentificacaoCampo is cut after its first dot, so "Tabela.Campo" yields "Campo".
            ' With no dot, InStr gives 0 and the whole text is used. Numeric fields count as empty
            ' when 0, and text fields when a single space.
            If snpWork("tpCampo").Value = "N" Then
                glbSQL = glbSQL & " where (" & Mid(snpWork("dsIdentificacaoCampo").Value, InStr(snpWork("dsIdentificacaoCampo").Value, ".") + 1) & " = 0"
            Else
                glbSQL = glbSQL & " where (" & Mid(snpWork("dsIdentificacaoCampo").Value, InStr(snpWork("dsIdentificacaoCampo").Value, ".") + 1) & " = ' '"
            End If
            ' Null counts as empty for both field types; the parentheses keep the OR apart from
            ' the ANDs that follow.
            glbSQL = glbSQL & " or " & Mid(snpWork("dsIdentificacaoCampo").Value, InStr(snpWork("dsIdentificacaoCampo").Value, ".") + 1) & " is null)"
            glbSQL = glbSQL & " and CdTipoClassificacao = '" & snpWork("CdTipoClassificacao").Value & "'"
            ' Only entries whose verba really occurs in PTabela for this calculation type are
            ' reported. The sequence indicator may match exactly, be 0 or equal INDICADOREMPRESA,
            ' and a cdLocalContabil of 0 matches any local.
            glbSQL = glbSQL & " and exists(Select cdMatricula from " & PTabela
            glbSQL = glbSQL & " where " & PTabela & ".tpcalculo = " & PtpCalculo
            glbSQL = glbSQL & " and " & PTabela & ".cdVerba = Variavel" & Val(PcdTipoIntegracao) & ".cdverba"
            glbSQL = glbSQL & " and (" & PTabela & ".nrSequenciaIndicadorContabil = Variavel" & Val(PcdTipoIntegracao) & ".nrSequenciaIndicadorContabil"
            glbSQL = glbSQL & " or " & PTabela & ".nrSequenciaIndicadorContabil = 0"
            glbSQL = glbSQL & " or " & PTabela & ".nrSequenciaIndicadorContabil = " & INDICADOREMPRESA & ")"
            glbSQL = glbSQL & " and (cdLocal = cdLocalContabil or cdLocalContabil = 0))"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supdbUseClientBatch, glbPlataforma, snpWork1) Then Exit Function

            While Not snpWork1.EOF
                ' Fields labelled "UNIDADE GESTORA" or "LÍQUIDO" are never reported. The check
                ' sits before the header logic, so a classification whose only rows are skipped
                ' gets no header.
                If UCase(snpWork("dsLabelTela").Value) = "UNIDADE GESTORA" Or UCase(snpWork("dsLabelTela").Value) = "LÍQUIDO" Then
                    GoTo LoopVerbaVazio
                End If
                ' The classification header is printed only when the classification changes, so
                ' several fields of one classification share a single header.
                If wCdTipoClassificacaojaimpresso <> snpWork("CdTipoClassificacao").Value Then
                    ' The report is opened lazily on the first row to print, so no empty report is
                    ' produced.
                    If wAchouContas = -1 Then
                        wAchouContas = 0
                        If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "naEmpresa", "") & "@><@" & _
                        "Verbas com Contas Zeradas @><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Verba   Local Contábil  Conta                          Sequência Indicador@>", Nothing) Then Exit Function

                    End If
                    linha = snpWork("CdTipoClassificacao").Value & " - " & snpWork("dsTipoClassificacao").Value

                    supImprimeLinha(linha, "")

                    supImprimeLinha(linha, "")

                    wCdTipoClassificacaojaimpresso = snpWork("CdTipoClassificacao").Value
                End If
                ' The columns are verba at 1, local at 9, field label at 25 and sequence at 56,
                ' matching the header passed to supInicializaRelatorio.
                supMontaLinha(linha, snpWork1("cdverba").Value, 4, "E", 1)

                supMontaLinha(linha, snpWork1("cdLocalContabil").Value, 4, "E", 9)

                supMontaLinha(linha, snpWork("dsLabelTela").Value, 30, "E", 25)

                supMontaLinha(linha, snpWork1("nrSequenciaIndicadorContabil").Value, 4, "E", 56)

                supImprimeLinha(linha, "")
                wImprimeLinha = -1
LoopVerbaVazio:
                snpWork1.MoveNext()
            End While
            snpWork1.Close()
            snpWork.MoveNext()
        End While
        ' At this point only the first report can have set wImprimeLinha, so this closes exactly
        ' the report opened above.
        If wImprimeLinha Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supFinalizaRelatorio(Nothing)
        End If
        snpWork.Close()
        wAchouVerbaIncidencia = -1
        ''select Verbas contabils Sem conta
        glbSQL = "Select top 1 * from " & PTabela
        glbSQL = glbSQL & " where cdVerbaRetencao > 0"

        ' No recordset is passed here, so the result is read from glbSnapShot. The TOP 1 query
        ' only tests whether PTabela has any retention verba at all.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supdbUseClientBatch, glbPlataforma) Then Exit Function

        glbParametro = False
        If Not glbSnapShot.EOF Then
            glbParametro = True
        End If
        glbSnapShot.Close()
        ' When PTabela holds retention verbas, three checks run against them; otherwise the
        ' retention relations themselves are checked in the Else branch.
        If glbParametro Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbSQL = "Select * from " & PTabela
            glbSQL = glbSQL & " where cdVerbaRetencao > 0"
            ' Lists PTabela rows whose cdVerbaRetencao has no Variavel entry for the row's local
            ' (or local 0) and sequence (exact, 0 or INDICADOREMPRESA).
            glbSQL = glbSQL & " and not exists(Select * from Variavel" & PcdTipoIntegracao
            glbSQL = glbSQL & " where Variavel" & PcdTipoIntegracao & ".cdVerba = " & PTabela & ".cdVerbaRetencao"

            glbSQL = glbSQL & " and  (Variavel" & PcdTipoIntegracao & ".cdLocalContabil = " & PTabela & ".cdLocal"
            glbSQL = glbSQL & " or  Variavel" & PcdTipoIntegracao & ".cdLocalContabil = 0)"

            glbSQL = glbSQL & " and  (Variavel" & PcdTipoIntegracao & ".nrSequenciaIndicadorContabil = " & PTabela & ".nrSequenciaIndicadorContabil"
            glbSQL = glbSQL & " or  Variavel" & PcdTipoIntegracao & ".nrSequenciaIndicadorContabil = 0"
            glbSQL = glbSQL & " or  Variavel" & PcdTipoIntegracao & ".nrSequenciaIndicadorContabil = " & INDICADOREMPRESA & ")"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supdbUseClientBatch, glbPlataforma, snpWork) Then Exit Function

            If snpWork.RecordCount > 0 Then
                If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "naEmpresa", "") & "@><@" & _
                "Verba Sem Conta Contábil @><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Verba   Local Contábil   Sequência Indicador@>", Nothing) Then Exit Function
            End If

            While Not snpWork.EOF
                supMontaLinha(linha, snpWork("cdverba").Value, 4, "E", 1)
                supMontaLinha(linha, snpWork("cdlocal").Value, 4, "E", 9)
                supMontaLinha(linha, snpWork("nrSequenciaIndicadorContabil").Value, 30, "E", 26)
                supImprimeLinha(linha, "")
                wImprimeLinha = -1
                snpWork.MoveNext()
            End While
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If snpWork.RecordCount > 0 Then supFinalizaRelatorio(Nothing)
            snpWork.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Collects each distinct retention code used by any verba in PTabela, one row per code
            ' thanks to GROUP BY.
            glbSQL = "Select cdVerbaRetencao from VerbaRetencao "
            glbSQL = glbSQL & " where cdVerba in(Select cdVerba from " & PTabela & ")"
            glbSQL = glbSQL & " group by cdVerbaRetencao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supdbUseClientBatch, glbPlataforma, snpWork) Then Exit Function
            While Not snpWork.EOF
                ' For one retention code, finds incidence verbas paid in the period for this
                ' calculation that have no Variavel entry at all.
                glbSQL = "Select * from VerbaIncidencia"
                glbSQL = glbSQL & " where cdIncidencia = " & snpWork("cdVerbaRetencao").Value
                glbSQL = glbSQL & " and cdVerba in"
                glbSQL = glbSQL & " (select FichaFinanceira.cdVerba from FichaFinanceira,Funcionario"
                glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
                glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato"
                ' When PdtCompetencia is true the period filters on dtCompetencia, otherwise on
                ' dtPagamento. Dates are written as #mm/dd/yyyy# literals, so 5 March becomes
                ' #03/05/yyyy#.
                If PdtCompetencia Then
                    glbSQL = glbSQL & " and (dtCompetencia between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
                Else
                    glbSQL = glbSQL & " and (dtPagamento between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"

                End If
                glbSQL = glbSQL & " and sqHabilitacao =" & PsqCalculo
                glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo & ")"
                glbSQL = glbSQL & " and cdVerba not in(Select cdVerba from Variavel" & PcdTipoIntegracao & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supdbUseClientBatch, glbPlataforma, snpWork1) Then Exit Function

                While Not snpWork1.EOF
                    If wAchouVerbaRetencao Then
                        If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "naEmpresa", "") & "@><@" & _
                        "Verbas Retenção Sem Conta Contábil @><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Verba   @>", Nothing) Then Exit Function

                        wAchouVerbaRetencao = 0
                    End If
                    supMontaLinha(linha, snpWork1("cdverba").Value, 4, "E", 1)
                    supImprimeLinha(linha, "")
                    wImprimeLinha = -1
                    snpWork1.MoveNext()
                End While
                snpWork1.Close()
                snpWork.MoveNext()
            End While
            snpWork.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If Not wAchouVerbaRetencao Then supFinalizaRelatorio(Nothing)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Lists each employee/contract that has a verba with a retention relation but whose
            ' PTabela row carries cdVerbaRetencao 0. The NOT IN subquery drops verbas that already
            ' have a Variavel entry for that retention verba, sequence and local.
            glbSQL = "Select distinct cdMatricula,sqContrato  from " & PTabela & ",VerbaRetencao"
            glbSQL = glbSQL & " where VerbaRetencao.cdVerba  = " & PTabela & ".cdVerba"
            glbSQL = glbSQL & " and " & PTabela & ".cdVerba not in(Select cdVerba from Variavel" & PcdTipoIntegracao & ""
            glbSQL = glbSQL & " where Variavel" & PcdTipoIntegracao & ".cdVerba = VerbaRetencao.cdVerbaRetencao"
            glbSQL = glbSQL & " and Variavel" & PcdTipoIntegracao & ".nrSequenciaIndicadorContabil = " & PTabela & ".nrSequenciaIndicadorContabil"
            glbSQL = glbSQL & " and (Variavel" & PcdTipoIntegracao & ".cdLocalContabil = " & PTabela & ".cdLocal or Variavel" & PcdTipoIntegracao & ".cdLocalContabil =0))"
            glbSQL = glbSQL & " and " & PTabela & ".cdVerbaRetencao = 0 order by cdMatricula,sqContrato"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supdbUseClientBatch, glbPlataforma, snpWork) Then Exit Function

            If snpWork.RecordCount > 0 Then
                If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "naEmpresa", "") & "@><@" & _
                "Não Gerou Verba Retenção para Funcionário(Verificar Verbas de Provento) @><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Matrícula/Contr.    @>", Nothing) Then Exit Function
            End If

            While Not snpWork.EOF
                ' Matrícula is written in 7 positions from column 1 and contract in 2 from column
                ' 11, both with "D", unlike the "E" used for the other reports.
                supMontaLinha(linha, snpWork("cdMatricula").Value, 7, "D", 1)
                supMontaLinha(linha, snpWork("Sqcontrato").Value, 2, "D", 11)
                supImprimeLinha(linha, "")
                wImprimeLinha = -1
                snpWork.MoveNext()
            End While
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If snpWork.RecordCount > 0 Then supFinalizaRelatorio(Nothing)
            snpWork.Close()
        Else
            ' The flag is reset so the report below opens on its first missing account.
            wAchouVerbaRetencao = -1
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            'Procura organograma de Emp/Org/Loc Contábil Vigente
            glbParametro = BuscaOrganogramaContabilNovo(CStr(PcdTipoIntegracao), Year(CDate(PDtAte)))

            'Verificando se a conta Contábil vigente existe!
            glbSQL = "Select VerbaRetencao.*,cdLocalContabil from Variavel" & PcdTipoIntegracao & ",VerbaRetencao"
            ' Joins retention relations to Variavel entries with a positive local that occurs in
            ' PTabela. Each result row pairs a retention relation with a concrete accounting local
            ' to be checked.
            glbSQL = glbSQL & " where VerbaRetencao.cdVerba = Variavel" & PcdTipoIntegracao & ".cdVerba"
            glbSQL = glbSQL & " and (VerbaRetencao.nrSequenciaIndicadorContabil = Variavel" & PcdTipoIntegracao & ".nrSequenciaIndicadorContabil"
            glbSQL = glbSQL & " or VerbaRetencao.nrSequenciaIndicadorContabil = 0"
            glbSQL = glbSQL & " or VerbaRetencao.nrSequenciaIndicadorContabil = " & INDICADOREMPRESA & ")"
            glbSQL = glbSQL & " and Variavel" & PcdTipoIntegracao & ".cdLocalContabil > 0"
            glbSQL = glbSQL & " and cdLocalContabil in(Select cdLocal from " & PTabela & ")"
            glbSQL = glbSQL & " order by VerbaRetencao.cdVerba"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supdbUseClientBatch, glbPlataforma, snpWork) Then Exit Function

            ' glbBotaoCancela lets the progress window offer cancellation; it is cleared again
            ' after the loop.
            glbBotaoCancela = True
            Do While Not snpWork.EOF
                wcont += 1
                ' The progress text shows the running count against RecordCount, for example "3 de
                ' 40".
                Call InstanciaProgressoCria("Aguarde...", 0, False, "Verificando Contas Contábeis... " & wcont & " de " & snpWork.RecordCount, "", "", "", False)
                ' A cancel request is confirmed first. On Yes, glbItemSelect is set to "CANCELADO"
                ' and the loop stops, and the report opened so far is still closed below. On No,
                ' the request flag is cleared and checking goes on.
                If glbRelatorioCancelado Then
                    If supFMsgBox("Confirma Cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                        glbItemSelect = "CANCELADO"
                        glbRelatorioCancelado = True
                        Exit Do
                    Else
                        glbRelatorioCancelado = False
                    End If
                End If

                DoEvents6()
                'busca a conta contábil da verba de retenção, local e sequência
                glbSQL = "Select * from Variavel" & PcdTipoIntegracao
                ' Requires an exact match on retention verba, local and sequence, so entries with
                ' local 0 or sequence 0 do not count here.
                glbSQL = glbSQL & " where cdVerba =" & snpWork("cdVerbaRetencao").Value
                glbSQL = glbSQL & " and cdLocalContabil =" & snpWork("cdLocalContabil").Value
                glbSQL = glbSQL & " and nrSequenciaIndicadorContabil =" & snpWork("nrSequenciaIndicadorContabil").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supdbUseClientBatch, glbPlataforma, snpWork1) Then Exit Function

                DoEvents6()
                'verifica Classificação
                If snpWork1.EOF Then
                    ' A missing account is printed as verba, retention verba, local and sequence,
                    ' and the report is opened on the first miss.
                    If wAchouVerbaRetencao Then
                        If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "naEmpresa", "") & "@><@" & _
                        "Verba Retenção Sem Conta Contábil @><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Verba Verba Retenção   Local Contábil   Sequência Indicador@>", Nothing) Then Exit Function

                        wAchouVerbaRetencao = 0
                    End If
                    supMontaLinha(linha, snpWork("cdverba").Value, 4, "E", 1)
                    supMontaLinha(linha, snpWork("cdVerbaRetencao").Value, 4, "E", 10)

                    supMontaLinha(linha, snpWork("cdLocalContabil").Value, 4, "E", 30)

                    supMontaLinha(linha, snpWork("nrSequenciaIndicadorContabil").Value, 30, "E", 50)

                    supImprimeLinha(linha, "")
                    wImprimeLinha = -1
                End If
                snpWork1.Close()
                snpWork.MoveNext()
            Loop
            ' The progress window is removed even when the loop ended by cancellation.
            Call InstanciaProgressoDestroi()
            DoEvents6()
            glbBotaoCancela = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If Not wAchouVerbaRetencao Then supFinalizaRelatorio(Nothing)

            snpWork.Close()
        End If

        ' Returns -1 if any of the reports printed a line, otherwise 0.
        ContasZeradas = wImprimeLinha
    End Function

End Module
