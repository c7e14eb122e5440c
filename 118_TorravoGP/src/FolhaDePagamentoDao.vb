' Loads a payroll event and the per-employee payroll data to be sent for it, and can export that
' data to a spreadsheet. Carregar reads the event header by its UId. Unless the event already
' finished successfully, it rebuilds the employee items through
' CarregarDadosFolhaPagamentoServidorDto. That method filters the financial ledger by month,
' calculation type, functional situation and managing unit, then fills each item with entries from
' an in-memory ledger. GeraPlanilha works on the FolhaJson list that Carregar leaves on the event,
' so Carregar must run first. The queries share the glbDatabaseEmpresaODBC connection.
Imports GP.Dominio
Imports GP.DAO
Imports Newtonsoft.Json
Imports Torravo.GP.BancoDeDados
Imports SULibrary
Imports System.Windows.Forms
Imports VBLibrary

Public Class FolhaDePagamentoDao
    Inherits EventoEspecializadoDao(Of FolhaDePagamento)

    ''' <summary>
    ''' Reads the single header row for evento.UId; if no row matches, evento is left unchanged.
    ''' AnoMes comes back as an integer made of the year followed by the zero-padded month, so month
    ''' 7 ends in 07.
    ''' </summary>
    Public Overrides Sub Carregar(ByRef evento As FolhaDePagamento)
        Dim Sql = $"
SELECT 
    Competencia,    
    TipodeCalculoTCE,
    TF.DESCRICAO,
    EVTFOL.situacaoFuncional,
    EVTFOL.TipoCalculoGP,
    cast(CONCAT(YEAR(Competencia), RIGHT('00'+CAST((MONTH(Competencia)) AS VARCHAR(2)),2)) as int) AS AnoMes,
    SequenciaCalculo AS SeqFolhaPagamento,
	EVT.UnidadeGestora
FROM DORVOLIX_EVENTOFOLHAPAGTO EVTFOL
     INNER JOIN DORVOLIXTipoFolha TF ON TF.TIPOFOLHA = EVTFOL.TipodeCalculoTCE
	 INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVTFOL.EventoUId	
WHERE EventoUId = '{evento.UId}'"
        Dim rec As DAORecordset = Nothing
        Try
            funConsultaSQLEx(Sql, 512, glbDatabaseEmpresaODBC, rec)
            If Not rec.EOF Then
                ' The calculation type is shown as two digits, so type 3 yields "03 - " followed
                ' by the type description.
                evento.Descricao = $"{Format(rec("TipodeCalculoTCE").Value, "00")} - {rec("DESCRICAO").Value}"
                ' The verba usage date is the last day of the competence month, while Competencia
                ' below is set to the first day of that month.
                evento.DataUtilizacaoVerbaNaCompetenciaDoEvento = CDate(rec("Competencia").Value).UltimoDiaDoMes
                evento.SituacaoFuncional = CInt(rec("situacaoFuncional").Value)
                evento.TipoCalculoGP = CType(rec("TipoCalculoGP").Value, TipoCalculo)
                evento.TipoFolha = CInt(rec("TipodeCalculoTCE").Value)
                ' TipoFolha and TipoDeCalculoTce both come from the same TipodeCalculoTCE column.
                evento.TipoDeCalculoTce = evento.TipoFolha
                evento.AnoMes = CInt(rec("AnoMes").Value)
                evento.SeqFolhaPagamentoGp = CInt(rec("SeqFolhaPagamento").Value)
                evento.Competencia = CDate(rec("Competencia").Value).PrimeiroDiaDoMes
                evento.UnidadeGestora1 = CStr(rec("UnidadeGestora").Value)
                ' SituacaoUId is not read by this query, so it must already be set on evento. A
                ' successfully processed event skips the ledger query and reports zero totals.
                If evento.SituacaoUId <> Situacao.ProcessadoComSucesso Then
                    evento.FolhaJson = CarregarDadosFolhaPagamentoServidorDto(evento)

                    ' Sums ValorComponente across every item's entries marked "P"; the next
                    ' statement does the same for "D". The entries built in this class only carry
                    ' those two markers.
                    evento.VlTotProvento = evento.FolhaJson.Sum(Function(i As FolhaPagamentoJSonItemDto)
                                                                    Return i.Lancamentos.Where(Function(l) l.IndicativoProventoDesconto = "P").Sum(Function(l) l.ValorComponente)
                                                                End Function)
                    evento.VlTotDesconto = evento.FolhaJson.Sum(Function(i As FolhaPagamentoJSonItemDto)
                                                                    Return i.Lancamentos.Where(Function(l) l.IndicativoProventoDesconto = "D").Sum(Function(l) l.ValorComponente)
                                                                End Function)

                    ' The totals are appended directly after the type description, with no space
                    ' before the hyphen.
                    evento.Descricao &= $"- Proventos: {FormatNumber(evento.VlTotProvento, 2)} | Descontos: {FormatNumber(evento.VlTotDesconto, 2)}"
                Else
                    evento.VlTotProvento = 0.0
                    evento.VlTotDesconto = 0.0
                    evento.Descricao &= " (Folha já enviada)"
                End If
            End If
        Finally
            rec.FecharRecordSet()
        End Try
    End Sub

    ''' <summary>
    ''' Counts events for the competence that have situation 6, are flagged as sent and have no
    ''' other event cancelling them, then adds one. With two such events, the result is 3.
    ''' </summary>
    Friend Shared Function ObterSequenciaEnvio(competencia As Date) As Integer
        Dim Sql = $"
SELECT
	COUNT(EVT.UId) + 1 Sequencia
FROM DORVOLIX_EVENTOFOLHAPAGTO FP
	INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = FP.EventoUId
WHERE Competencia = '{competencia.ToSql}'
  AND EVT.SituacaoUId = 6
  AND EVT.JaEnviado = 1
  AND NOT EXISTS(SELECT TOP 1 1 
                 FROM DORVOLIX_EVENTOS EVTC
				 WHERE EVTC.UIdCancelar = EVT.UId)
"
        ' The recordset is always closed in Finally after the single value is read.
        Dim rec = glbDatabaseEmpresaODBC.ConsultarSql(Sql)
        Try
            Return rec("Sequencia").Value
        Finally
            rec.FecharRecordSet()
        End Try
    End Function

    ''' <summary>
    ''' Builds the item query in pieces that depend on TipoCalculoGP, runs it, attaches ledger
    ''' entries to each item and drops items that end up empty.
    ''' </summary>
    Private Function CarregarDadosFolhaPagamentoServidorDto(evento As FolhaDePagamento) As List(Of FolhaPagamentoJSonItemDto)
        supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")

        Dim condicaoWhere As String
        Dim selectAnoMes As String
        Dim innerJoinFichaFinanceiraHeader = String.Empty
        Dim selectCompetencia As String
        Dim localTrabalho As String
        ' IRRF events filter and report by payment date and take the workplace from the employee
        ' record. Other types use the competence date and join the ledger header for the
        ' workplace. AnoMes is yyyyMM, so characters 1–4 give the year and 5–6 the month.
        If evento.TipoCalculoGP = TipoCalculo.IrrfRecuponsivo Then
            condicaoWhere = " YEAR(FF.DTPAGAMENTO) =" & Mid(evento.AnoMes, 1, 4)
            condicaoWhere &= " AND MONTH(FF.DTPAGAMENTO) =" & Mid(evento.AnoMes, 5, 2)
            selectAnoMes = " cast(CONCAT(Year(DTPAGAMENTO), Right('00'+CAST((MONTH(DTPAGAMENTO)) AS VARCHAR(2)),2)) as int) AS AnoMes,"
            selectAnoMes &= "FF.DTPAGAMENTO As Competencia,"
            localTrabalho = "F.cdLocal"
        Else
            condicaoWhere = " YEAR(FF.DTCOMPETENCIA) =" & Mid(evento.AnoMes, 1, 4)
            condicaoWhere &= " AND MONTH(FF.DTCOMPETENCIA) =" & Mid(evento.AnoMes, 5, 2)
            selectAnoMes = " cast(CONCAT(Year(FF.DTCOMPETENCIA), Right('00'+CAST((MONTH(FF.DTCOMPETENCIA)) AS VARCHAR(2)),2)) as int) AS AnoMes,"
            selectAnoMes &= "FF.DTCOMPETENCIA As Competencia,"
            innerJoinFichaFinanceiraHeader = $"INNER JOIN FichaFinanceiraHeader FH ON FH.cdMatricula = FF.cdMatricula
								    	AND FH.SqContrato = FF.sqContrato 
                                        AND FF.DTCOMPETENCIA = FH.DTCOMPETENCIA "
            localTrabalho = "FH.cdLocalTrabalho"
        End If


        ' Groups raw calculation types. Mensal includes both fortnight advances. The first 13th
        ' type includes both 13th variants, but only for admitted employees. Rescisao includes its
        ' own type plus 13th rows of employees who are not admitted. Any other type must match
        ' exactly.
        Dim condicional As String = String.Empty
        If evento.TipoCalculoGP = TipoCalculo.Mensal Then
            condicional = "And FF.TPCALCULO In (" & CInt(TipoCalculo.Adiantamento1aQuinzena) & ", " & CInt(TipoCalculo.Mensal) & ", " & CInt(TipoCalculo.Adiantamento2aQuinzena) & ") "
        ElseIf evento.TipoCalculoGP = TipoCalculo.DecimoTerceirouVezJaneiroAFevereiro Then
            condicional = "And FF.TPCALCULO In (" & CInt(TipoCalculo.DecimoTerceirouVezJaneiroAFevereiro) & ", " & CInt(TipoCalculo.DecimoTerceirouVezJaneiroAFevereiroEMarcoEmDiante) & ") " & _
                    " AND F.INSITUACAOFUNCIONAL = " & CInt(TipoSituacao.Admitido)
        ElseIf evento.TipoCalculoGP = TipoCalculo.Rescisao Then
            condicional = "And (FF.TPCALCULO = " & CInt(evento.TipoCalculoGP) &
                    " OR (F.INSITUACAOFUNCIONAL <> " & CInt(TipoSituacao.Admitido) & " AND FF.TPCALCULO In (" & CInt(TipoCalculo.DecimoTerceirouVezJaneiroAFevereiro) & ", " & CInt(TipoCalculo.DecimoTerceirouVezJaneiroAFevereiroEMarcoEmDiante) & " ))) "
        Else
            condicional = "And FF.TPCALCULO = " & CInt(evento.TipoCalculoGP)
        End If


        ' The CASE on TPCALCULO applies the same grouping as condicional, so each item reports the
        ' event's type rather than the raw ledger type. DISTINCT keeps one row per contract and
        ' type. Only two ledger codes with a positive monthly value are used here, and they decide
        ' which contracts appear. The entries themselves come from the in-memory ledger further
        ' down. A raw type code of 3 forces the sequence to 1.
        Dim sql = $"
SELECT DISTINCT 
    P.NrCpf AS numeroCPF,
    COALESCE(UO.CD_UNIDADE_ORCAMENTARIA,0) As CodigoUnidadeOrcamentaria,
    F.CDMATRICULA,
    F.SQCONTRATO,
    CONCAT(F.cdMatricula, F.SqContrato) AS NumeroMatricula,
    CASE WHEN F.InPagamentoLiquido = 'B'
        THEN 'S' 
        ELSE 'N'
    END AS indicativoContaBancaria,
    CASE WHEN BL.CODIGOCOMPENSACAO IS NOT NULL
         THEN BL.CODIGOCOMPENSACAO 
         ELSE F.NrBancoContaCorrente 
    END AS codigoBanco,
    F.NrAgenciaContaCorrente AS codigoAgencia,
    F.NrContaCorrente AS codigoConta,
    CASE WHEN FF.TPCALCULO IN ({CInt(TipoCalculo.Adiantamento1aQuinzena)}, {CInt(TipoCalculo.Mensal)}, {CInt(TipoCalculo.Adiantamento2aQuinzena)} ) THEN
        {CInt(TipoCalculo.Mensal)}
         WHEN (F.INSITUACAOFUNCIONAL <> {CInt(TipoSituacao.Admitido)} AND FF.TPCALCULO IN ({CInt(TipoCalculo.DecimoTerceirouVezJaneiroAFevereiro)}, {CInt(TipoCalculo.DecimoTerceirouVezJaneiroAFevereiroEMarcoEmDiante)})) THEN
        {CInt(TipoCalculo.Rescisao)}
        WHEN FF.TPCALCULO = {CInt(TipoCalculo.DecimoTerceirouVezJaneiroAFevereiroEMarcoEmDiante)} THEN
        {CInt(TipoCalculo.DecimoTerceirouVezJaneiroAFevereiro)}
    ELSE
        FF.TPCALCULO
    END as TipoCalculo,
    CASE WHEN FF.TPCALCULO = 3 
         THEN 1
         ELSE FF.sqHabilitacao 
    END AS SequenciaCalculo,
   -- cast(CONCAT(YEAR(FF.DTCOMPETENCIA), RIGHT('00'+CAST((MONTH(FF.DTCOMPETENCIA)) AS VARCHAR(2)),2)) as int) AS AnoMes,
    {selectAnoMes}
    F.inSituacaoFuncional AS SituacaoFuncional
FROM FICHAFINANCEIRA FF
    {innerJoinFichaFinanceiraHeader}
    INNER JOIN EMPRESA E ON E.cdEmpresa > 0             
	INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula
			                AND F.SqContrato = FF.sqContrato
	INNER JOIN PESSOA P ON P.CdPessoa = F.CdPessoa
    LEFT  JOIN BANCO B ON B.NRBANCO = F.NrBancoContaCorrente
    LEFT  JOIN BANCO_LISTA BL ON BL.ID = B.BANCOID
    LEFT JOIN DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA UO
          ON UO.CD_LOCAL_TRABALHO = {localTrabalho}             
    INNER JOIN ORGANOGRAMA ORG ON ORG.cdOrganograma = E.CdOrganograma
	INNER JOIN LOTACAO LOT ON LOT.cdOrganograma = ORG.cdOrganograma AND LOT.cdLocal = {localTrabalho}
	INNER JOIN DORVOLIX_PARAMETRIZACAO_UG_NIVEL UGN ON UGN.CD_ORGANOGRAMA = LOT.cdOrganograma
	INNER JOIN DORVOLIX_PARAMETRIZACAO_UG PUG ON PUG.CD_ORGANOGRAMA = LOT.cdOrganograma
											  AND PUG.CD_PARAMETRIZACAO_UG_NIVEL = UGN.ID
											  AND PUG.CD_LOTACAO = SUBSTRING(LOT.cdlotacao,1,len(PUG.CD_LOTACAO))
WHERE {condicaoWhere}
   {condicional}
    AND FF.cdVerba in (1155, 1157)
    AND FF.vlMensal > 0
    AND F.inSituacaoFuncional = {evento.SituacaoFuncional}
    AND PUG.CD_UNIDADE_GESTORA = {evento.UnidadeGestora1}"

        ' Vacation advances accept any positive sequence. Rescisao keeps contracts with no
        ' rescission date or one in a month later than AnoMes. Every other type must match the
        ' event's sequence exactly.
        Select Case evento.TipoCalculoGP
            Case TipoCalculo.AdiantamentoDeFerias
                sql &= $" AND FF.sqHabilitacao > 0 "
            Case TipoCalculo.Rescisao
                sql &= $" AND (F.dtRescisao IS NULL OR FORMAT(F.dtRescisao,'yyyyMM') > {evento.AnoMes})"
            Case Else
                sql &= $" AND FF.sqHabilitacao =" & evento.SeqFolhaPagamentoGp
        End Select

        Dim lista As List(Of FolhaPagamentoJSonItemDto) = supEnumeraSQL(Of FolhaPagamentoJSonItemDto)(sql, 512,
                                                                                                      glbDatabaseEmpresaODBC).ToList

        ' The ledger is built once, for the month of the first row. Every row passed the same
        ' month filter, so for IRRF this is the payment month. With an empty list the ledger is
        ' never built, and the loop does not run.
        Dim VerbaFicha As VerbasFichaFinanceira
        If lista.Count > 0 Then
            VerbaFicha = New VerbasFichaFinanceira(lista(0).Competencia.PrimeiroDiaDoMes, False)
        End If

        For Each item In lista
            item.TipoCalculoTce = DefinirTipoCalculoTce(item)
            ' Left-pads the CPF to 11 digits, so "1234567890" becomes "01234567890".
            item.NumeroCPF = item.NumeroCPF.PadLeft(11, "0"c)
            ' An item gets entries only when both the contract (matricula and contract number) and
            ' a ledger sheet with the normalized type and sequence are found. Otherwise it stays
            ' empty and is removed below.
            Dim funcionario = VerbaFicha.Funcionarios.Where(Function(f) f.Matricula = item.CdMatricula AndAlso f.Contrato = item.SqContrato).FirstOrDefault
            If funcionario IsNot Nothing Then
                Dim fichaFinanceira = funcionario.FichasFinanceiras.Where(Function(f) f.TipoFolha = item.TipoCalculo AndAlso f.SequenciaHabilitacao = item.SequenciaCalculo).FirstOrDefault
                If fichaFinanceira IsNot Nothing Then
                    ' Every verba whose TipoVerba is not Verba is copied, and only Desconto is
                    ' marked "D". The value goes through the "N" format and back, which rounds it
                    ' to the current culture's decimal digits.
                    item.Lancamentos.AddRange(fichaFinanceira.Verbas.Where(Function(v) v.TipoVerba <> Enums.TipoVerba.Verba).Select(Function(v) New FolhaPagamentoLancamentoJSonDto With {
                           .CodigoComponente = v.Verba.ToString,
                           .ValorComponente = VB6Methods.CDec6(v.ValorMensal.ToString("N")),
                           .IndicativoProventoDesconto = If(v.TipoVerba = Enums.TipoVerba.Desconto, "D", "P")
                    }))
                End If
            End If
        Next
        ' Removing empty items keeps employees without matching ledger data out of the totals and
        ' out of the spreadsheet.
        lista.RemoveAll(Function(r) r.Lancamentos.Count = 0)
        Return lista

    End Function

    ''' <summary>
    ''' Maps the functional situation and the normalized calculation type to a TCE code. Situation 1
    ''' uses codes 1–5, situation 2 uses 11–14 and situation 3 uses 21–24. For example, situation 2
    ''' with Mensal gives 12. Situations 2 and 3 group Rescisao with the 13th types and have no
    ''' vacation-advance case, so that case and any unmatched combination return 0.
    ''' </summary>
    Private Shared Function DefinirTipoCalculoTce(item As FolhaPagamentoJSonItemDto) As Integer
        Select Case item.SituacaoFuncional
            Case 1
                Select Case item.TipoCalculo
                    Case TipoCalculo.Rescisao
                        Return 1
                    Case TipoCalculo.AdiantamentoDeFerias
                        Return 3
                    Case TipoCalculo.Adiantamento1aQuinzena, TipoCalculo.Adiantamento2aQuinzena, TipoCalculo.Mensal
                        Return 2
                    Case TipoCalculo.IrrfRecuponsivo
                        Return 4
                    Case TipoCalculo.DecimoTerceirouVezJaneiroAFevereiro, TipoCalculo.DecimoTerceirouVezJaneiroAFevereiroEMarcoEmDiante
                        Return 5
                    Case Else
                        Return 0
                End Select
            Case 2
                Select Case item.TipoCalculo
                    Case TipoCalculo.DecimoTerceirouVezJaneiroAFevereiro, TipoCalculo.DecimoTerceirouVezJaneiroAFevereiroEMarcoEmDiante, TipoCalculo.Rescisao
                        Return 11
                    Case TipoCalculo.Adiantamento1aQuinzena, TipoCalculo.Adiantamento2aQuinzena, TipoCalculo.Mensal
                        Return 12
                    Case TipoCalculo.IrrfRecuponsivo
                        Return 14
                    Case Else
                        Return 0
                End Select
            Case 3
                Select Case item.TipoCalculo
                    Case TipoCalculo.DecimoTerceirouVezJaneiroAFevereiro, TipoCalculo.DecimoTerceirouVezJaneiroAFevereiroEMarcoEmDiante, TipoCalculo.Rescisao
                        Return 21
                    Case TipoCalculo.Adiantamento1aQuinzena, TipoCalculo.Adiantamento2aQuinzena, TipoCalculo.Mensal
                        Return 22
                    Case TipoCalculo.IrrfRecuponsivo
                        Return 24
                    Case Else
                        Return 0
                End Select

            Case Else
                Return 0
        End Select

    End Function

    ''' <summary>
    ''' Reads every ledger row of one contract for the company's current payroll date (E.DTFOLHA),
    ''' not for an event competence. The type is matched exactly, and category V rows are reported
    ''' as "P".
    ''' </summary>
    Friend Shared Function CarregarLancamentosFolhaPagamentoServidorDto(itemDto As FolhaPagamentoJSonItemDto) As List(Of FolhaPagamentoLancamentoJSonDto)

        supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")

        Dim sql = $"
SELECT 
    FF.CDVERBA AS CodigoComponente,
    CASE WHEN V.TPCATEGORIA = 'D'
        THEN 'D'
        ELSE 'P'
    END AS IndicativoProventoDesconto,
    FF.VLMENSAL AS ValorComponente
FROM FICHAFINANCEIRA FF
    INNER JOIN EMPRESA E ON E.cdEmpresa > 0             
    INNER JOIN VERBA V ON V.CDVERBA = FF.CDVERBA
WHERE FF.DTCOMPETENCIA = E.DTFOLHA
  AND FF.TPCALCULO = {itemDto.TipoCalculo}
  AND V.TPCATEGORIA IN ('P', 'D', 'V')
  AND FF.CDMATRICULA = {itemDto.CdMatricula}
  AND FF.SQCONTRATO = {itemDto.SqContrato}"

        Dim lista As List(Of FolhaPagamentoLancamentoJSonDto) = supEnumeraSQL(Of FolhaPagamentoLancamentoJSonDto)(sql,
                                                              512, glbDatabaseEmpresaODBC).ToList

        Return lista

    End Function

    ''' <summary>
    ''' Asks for a target file and writes one row per entry to the report. A Nothing event only
    ''' shows a warning.
    ''' </summary>
    Friend Shared Sub GeraPlanilha(evento As FolhaDePagamento)
        If evento IsNot Nothing Then
            Dim nomeDoArquivo As String

            Dim dlgArquivo As New SaveFileDialog
            Dim parOpcoes As String
            Dim arquivo As Short

            dlgArquivo.Filter = "arquivos excel(*.xls)|*.xls|Todos arquivos (*.*)|*.*"
            dlgArquivo.FilterIndex = 1
            dlgArquivo.RestoreDirectory = True
            If dlgArquivo.ShowDialog = Windows.Forms.DialogResult.OK Then
                nomeDoArquivo = dlgArquivo.FileName
                parOpcoes = "<ME:00,20><MD:01,00><MS:02,50><MI:02,50><CS:01,30><CI:01,30><ORIENT:2>"
                parOpcoes = parOpcoes & "<CAMINHOARQUIVO=" & nomeDoArquivo & ">"
                parOpcoes = parOpcoes & "<CABECALHODIREITO=<@Data@> <@Hora@>>"
                parOpcoes = parOpcoes & "<DIRETO=2>"
                arquivo = VB6FileMethods.FreeFile6(0)
                ' Opening the file in binary mode and closing it right away creates the file
                ' before the report is initialized.
                VB6FileMethods.FileOpen6(arquivo, nomeDoArquivo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
                VB6FileMethods.FileClose6(arquivo)
                ' A zero return from initialization leaves the method without finalizing the
                ' report or showing the end message.
                If supXLSInicializaRelatorio(179, parOpcoes, False) = 0 Then
                    Exit Sub
                End If
                Dim colunaMatricula = 1
                Dim colunaVerba = 2
                Dim colunaTipoDeVerba = 3
                Dim colunaValor = 4

                Dim totalDeFolhasLancamentos = evento.FolhaJson.OrderBy(Function(e) e.CdMatricula).ToList

                supXLSImprimeCelula("Matrícula", 1, colunaMatricula)
                supXLSImprimeCelula("Verba", 1, colunaVerba)
                supXLSImprimeCelula("Tipo", 1, colunaTipoDeVerba, "C")
                supXLSImprimeCelula("Valor", 1, colunaValor)
                ' Row 1 holds the headers, so data starts at row 2.
                Dim linha As Integer = 2
                For Each folhaJson In evento.FolhaJson.OrderBy(Function(e) e.CdMatricula).ToList
                    ' Within each contract, descending order on the marker puts "P" entries before
                    ' "D", and each group is then ordered by the component code as text.
                    For Each folhaLancamento In folhaJson.Lancamentos.OrderByDescending(Function(f) f.IndicativoProventoDesconto).ThenBy(Function(f) f.CodigoComponente).ToList
                        supXLSImprimeCelula(folhaJson.CdMatricula, linha, colunaMatricula)
                        supXLSImprimeCelula(folhaLancamento.CodigoComponente, linha, colunaVerba)
                        supXLSImprimeCelula(folhaLancamento.IndicativoProventoDesconto, linha, colunaTipoDeVerba, "C")
                        supXLSImprimeCelula(folhaLancamento.ValorComponente.ToString("N"), linha, colunaValor)
                        linha += 1

                    Next

                Next
            End If

            ' Finalization and the closing message run whether or not the dialog was confirmed.
            supXLSFinalizaRelatorio("", "", "", False, True)

            supSMsgBox("Fim do processo de geração", 64)
        Else
            supSMsgBox("Não há dados para gerar a planilha", 48)
        End If
    End Sub

End Class
