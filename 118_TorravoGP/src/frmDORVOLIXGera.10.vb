' Builds three fixed-width text exports for retired employees: one retirement record per
' qualifying contract goes to Aposentadoria.txt, and GeraProventos and GeraTempoServico add the
' matching earnings and service-time lines to Proventos.txt and TempoServico.txt through the file
' numbers opened here. GeraAposentadoria opens all three files, then selects retired staff for the
' chosen organogram. It filters each row in code by functional situation, retirement window,
' termination date and inter-company transfers, then assembles the record from lookups on legal
' acts, cargo, leave history and the DORVOLIX tables. It shares form-level state with the rest of
' the partial class (locNroArquivo, locRegistro, glbSnapShot, dadosSelecaoFuncionario,
' locCancela), and the nested lookups reuse glbSnapShot, so each one is read and closed before the
' next replaces it.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Public Class frmDORVOLIXGera
    Inherits frmBase

    ''' <summary>
    ''' Returns 0 on every early exit and becomes nonzero only when the loop finishes without
    ''' cancellation. The three files are opened in nested order, so no record is produced unless
    ''' all three opened.
    ''' </summary>
    Private Function GeraAposentadoria() As Short
        Dim locDeclaracao As String = ""
        Dim locTxtAposentadoriaArq As String = "Aposentadoria.txt"
        Dim locTxtProventosArq As String = ""
        Dim locTxtProventosNroArquivo As Short
        Dim locTxtTempoServicoArq As String = ""
        Dim locTxtTempoServicoNroArquivo As Short
        Dim locInaptoReab As String = ""
        Dim locDisposicao As String = ""
        Dim locNexoCausal As Short
        Dim locNrProcesso As String = ""
        Dim locDescricaoExoneracao As String = ""
        Dim locInfoIncap As String = ""
        Dim locInAcumulo As String = ""
        Dim locDsCargo As String = ""
        Dim locDsPagamento As String = ""
        Dim locHorasMes As String = ""

        CType(Me.pnlAviso, VB6Label).Caption = "Aguarde... Gerando Aposentadoria."

        GeraAposentadoria = 0

        locTxtNomeArq = locTxtAposentadoriaArq
        locNroArquivo = AbreArquivo(locTxtNomeArq)

        If locNroArquivo <> -1 Then

            locTxtProventosArq = "Proventos.txt"
            locTxtNomeArq = locTxtProventosArq
            locTxtProventosNroArquivo = AbreArquivo(locTxtNomeArq)
            If locTxtProventosNroArquivo <> -1 Then
                'tempo de servico
                locTxtTempoServicoArq = "TempoServico.txt"
                locTxtNomeArq = locTxtTempoServicoArq
                locTxtTempoServicoNroArquivo = AbreArquivo(locTxtNomeArq)
                If locTxtTempoServicoNroArquivo <> -1 Then

                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    ' LocTotalReg counts every row read, including skipped ones, for the progress
                    ' text. locTotalGerado counts only records actually written.
                    LocTotalReg = 0
                    locTotalGerado = 0

                    locNrCpfAnt = 0
                    LocChaveAnt = ""

                    ' A zero organogram means none was chosen. The main organogram is written back
                    ' into the shared selection, so the query text and funSQLSelecao below both
                    ' see it.
                    If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                        dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
                    End If

                    'busca a mascara do organograma
                    LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
                    ' The header level is the larger of the totalisation and page-break levels, so
                    ' totalisation 2 with page break 3 gives 3. LocTamanhoMascara then holds the
                    ' length of the lotação code built to that level, and stays 0 when neither
                    ' level is set.
                    locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
                    If locNivelCabecalho < dadosSelecaoFuncionario.nrNivelSaltoPagina Then
                        locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
                    End If
                    LocTamanhoMascara = 0
                    If locNivelCabecalho > 0 Then
                        LocTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
                    End If

                    CType(Me.pnlAviso, VB6Label).Caption = "Aguarde... Selecionando Funcionários."

                    locTabelaWork = "Funcionario"
                    ' A work table replaces the live Funcionario table when the selected month
                    ' differs from glbDtRef's month, or when the cedência or função filters are
                    ' on. For example, dtAte in 12/2019 against glbDtRef in 03/2020 compares
                    ' "12/2019" with "03/2020" and builds one.
                    If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                        ' The table name is "Work" plus the Timer6 value formatted to six digits,
                        ' so a timer reading of 4521.3 gives "Work004521".
                        locTabelaWork = "Work" + Format6(Timer6(), "000000")
                        subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
                    End If

                    glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
                    glbSQL = glbSQL & "Funcionario.*, "
                    glbSQL = glbSQL & " Lotacao.cdOrganograma, "
                    glbSQL = glbSQL & " Lotacao.CdLotacao, "
                    glbSQL = glbSQL & " Lotacao.NrNivel, "
                    glbSQL = glbSQL & " Lotacao.nmLotacao"
                    glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "
                    glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
                    glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "

                    glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

                    'aposentadorias
                    glbSQL = glbSQL & " AND not isnull(Funcionario.dtAposentadoria)"
                    ' The SQL keeps only contracts that carry a retirement date. The dtDe–dtAte
                    ' window itself is applied row by row in the loop.
                    glbSQL = glbSQL & " AND (Funcionario.dtAposentadoria is not null)"

                    ' funSQLSelecao appends the remaining screen filters. The CPF, birth-date and
                    ' retirement-date ordering keeps each person's contracts next to each other.
                    glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
                    glbSQL = glbSQL & " order by NrCPF, dtnascimento, dtAposentadoria "

                    ' With a work table, the finished SQL is rewritten so its Funcionario
                    ' references point at that table.
                    If locTabelaWork <> "Funcionario" Then
                        glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
                    End If

                    'cria conjunto dinamico
                    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpProcesso) Then
                        ' A failed main query returns 0 at once.
                        Exit Function
                    End If

                    While Not snpProcesso.EOF

                        'sair da rotina
                        If locCancela Then Exit While
                        ' DoEvents6 lets the screen repaint and lets a cancel click set
                        ' locCancela, which is tested at the top of the next pass. Cancelling
                        ' still closes the files and drops the work table below, but leaves the
                        ' result at 0.
                        DoEvents6()

                        LocTotalReg = LocTotalReg + 1
                        CType(Me.pnlAviso, VB6Label).Caption = "Aguarde...Gerando Aposentadoria " & LocTotalReg & " de " & snpProcesso.RecordCount

                        ' Flags 1 to 4 of inSituacaoFuncional enable the matching situation code,
                        ' and a row whose code has its flag off jumps to the next employee. For
                        ' example, flag(3) False drops everyone on vacation. Codes outside 1–4 are
                        ' not filtered here.
                        If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) AndAlso snpProcesso!inSituacaoFuncional.Value = 1 Then GoTo proximoServidor    'ativo
                        If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) AndAlso snpProcesso!inSituacaoFuncional.Value = 2 Then GoTo proximoServidor    'inativo
                        If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) AndAlso snpProcesso!inSituacaoFuncional.Value = 3 Then GoTo proximoServidor    'ferias
                        If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) AndAlso snpProcesso!inSituacaoFuncional.Value = 4 Then GoTo proximoServidor    'afastado

                        'dt aposentadoria
                        If Format6(CDate6(snpProcesso!dtAposentadoria.Value), "yyyy/mm/dd") > Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd") Then GoTo proximoServidor
                        ' Both dates are compared as "yyyy/mm/dd" strings, which sort the same way
                        ' as the dates, so the window is inclusive at both ends. A retirement on
                        ' 31/12/2019 with dtDe 01/01/2020 gives "2019/12/31" < "2020/01/01" and is
                        ' skipped.
                        If Format6(CDate6(snpProcesso!dtAposentadoria.Value), "yyyy/mm/dd") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") Then GoTo proximoServidor

                        'nao mostra funcionarios demitidos antes do periodo
                        If IsDate6(snpProcesso!dtRescisao.Value) Then
                            ' Contracts terminated before the period start are dropped. A
                            ' termination value that is not a date keeps the row.
                            If Format6(CDate6(snpProcesso!dtRescisao.Value), "yyyy/mm/dd") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") Then GoTo proximoServidor
                        End If

                        ' The period bounds are kept as dd/mm/yyyy strings and turned back into
                        ' dates by CDate6 in every transfer comparison below.
                        locDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
                        locDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")


                        LocInTransfer = ""
                        'VERIFICA TRANSFERENCIAS

                        glbSQL = "SELECT  DtTransferencia, inTransferencia "
                        ' Reads transfer history for this contract in the start year only, to a
                        ' company other than glbCdEmpresa, with type "E" and service "L". The rows
                        ' come back in glbSnapShot.
                        glbSQL = glbSQL & " FROM HistoricoLotacao "
                        glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso!cdMatricula.Value
                        glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso!Sqcontrato.Value
                        glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(locDtInicio))
                        glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
                        glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
                        glbSQL = glbSQL & " AND HistoricoLotacao.inServico = " & Chr(34) & "L" & Chr(34)


                        'cria conjunto dinamico
                        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                            ' A failed transfer query returns 0.
                            Exit Function
                        End If

                        While Not glbSnapShot.EOF
                            ' For an exit ("D") the query already fixes the year to the start
                            ' year, so the month decides. An exit after the start month skips the
                            ' employee: a start in March with an exit in May is skipped, while an
                            ' exit in March or earlier passes on to the end-of-period test.
                            If glbSnapShot!inTransferencia.Value = "D" Then       'saida

                                If (Year(CDate6(glbSnapShot!DtTransferencia.Value)) < Year(CDate6(locDtInicio))) Then
                                    GoTo proximoServidor
                                ElseIf (Year(CDate6(glbSnapShot!DtTransferencia.Value)) = Year(CDate6(locDtInicio))) Then
                                    If Month(CDate6(glbSnapShot!DtTransferencia.Value)) > Month(CDate6(locDtInicio)) Then
                                        GoTo proximoServidor
                                    End If
                                End If

                                ' An exit dated after the period's end month also skips the
                                ' employee. For example, an end in 06/2020 with an exit in 08/2020
                                ' is skipped.
                                If (Year(CDate6(glbSnapShot!DtTransferencia.Value)) > Year(CDate6(locDtFim))) Then
                                    GoTo proximoServidor
                                ElseIf (Year(CDate6(glbSnapShot!DtTransferencia.Value)) = Year(CDate6(locDtFim))) Then
                                    If Month(CDate6(glbSnapShot!DtTransferencia.Value)) > Month(CDate6(locDtFim)) Then
                                        GoTo proximoServidor
                                    End If
                                End If
                            ElseIf glbSnapShot!inTransferencia.Value = "O" Then        'entrada
                                ' For an entry ("O"), a transfer in a later year, or in the same
                                ' year but a later month than the start, skips the employee. A
                                ' start in 03/2020 with an entry in 06/2020 has equal years and 3
                                ' < 6, so it is skipped. The same test is then repeated against
                                ' the end month.
                                If (Year(CDate6(locDtInicio)) <= Year(CDate6(glbSnapShot!DtTransferencia.Value))) AndAlso (Year(CDate6(locDtInicio)) < Year(CDate6(glbSnapShot!DtTransferencia.Value)) OrElse _
                                   Month(CDate6(locDtInicio)) < Month(CDate6(glbSnapShot!DtTransferencia.Value))) Then
                                    GoTo proximoServidor
                                ElseIf (Year(CDate6(locDtFim)) <= Year(CDate6(glbSnapShot!DtTransferencia.Value))) AndAlso (Year(CDate6(locDtFim)) < Year(CDate6(glbSnapShot!DtTransferencia.Value)) OrElse _
                                      Month(CDate6(locDtFim)) < Month(CDate6(glbSnapShot!DtTransferencia.Value))) Then
                                    GoTo proximoServidor
                                End If
                            End If

                            glbSnapShot.MoveNext()
                        End While
                        glbSnapShot.Close()

                        'declaracao, doencas incapacidade
                        glbSQL = "Select * from MovimentoAtoLegal where CdMatricula = " & snpProcesso!cdMatricula.Value
                        ' Legal acts of movement type 4 for this contract. Only the first row in
                        ' type, year and number order is used, and a contract with none writes no
                        ' retirement, earnings or service-time lines.
                        glbSQL = glbSQL & " And SqContrato = " & snpProcesso!Sqcontrato.Value
                        glbSQL = glbSQL & " and cdTipoMovimentoAto = 4 order by CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal"

                        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then Exit Function

                        If Not snpWk.EOF Then

                            ' Fetches the legal document by type, year and number. The number is
                            ' quoted with its quotes doubled by supDuplicaAspas, and no wildcard
                            ' is added to the LIKE.
                            glbSQL = "SELECT * FROM DocumentoLegal WHERE CdTipoDocumentoLegal = " & snpWk!CdTipoDocumentoLegal.Value & " and DtAnoDocumentoLegal = " & snpWk!DtAnoDocumentoLegal.Value & _
                                     " AND NrDocumentoLegal LIKE " & Chr(34) & supDuplicaAspas(snpWk!NrDocumentoLegal.Value) & Chr(34)
                            ' On failure this exit resets the mouse pointer before returning 0.
                            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk2) Then
                                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                Exit Function
                            End If

                            If Not snpWk2.EOF Then
                                ' locDeclaracao is the key handed to GeraProventos and
                                ' GeraTempoServico. It is the number's first 11 characters,
                                ' left-padded with zeros to 11, then "/" and the four-digit year:
                                ' number "345" in 2019 gives "00000000345/2019". The record opens
                                ' with the same 16 characters.
                                locDeclaracao = String6(11 - Len6(Mid(RTrim(snpWk2!NrDocumentoLegal.Value), 1, 11)), "0") + Mid(Trim(snpWk2!NrDocumentoLegal.Value), 1, 11) + "/" + Format6(snpWk2!DtAnoDocumentoLegal.Value, "0000")
                                'imprime arquivo txt - layout
                                locRegistro = String6(11 - Len6(Mid(RTrim(snpWk2!NrDocumentoLegal.Value), 1, 11)), "0") + Mid(Trim(snpWk2!NrDocumentoLegal.Value), 1, 11) + "/" + Format6(snpWk2!DtAnoDocumentoLegal.Value, "0000")
                                ' Next come the act's validity start and the document's
                                ' publication date, both as yyyymmdd. The publication date becomes
                                ' 8 spaces when it is not a date.
                                locRegistro = locRegistro + Format6(snpWk!DtInicioValidade.Value, "yyyymmdd")

                                If IsDate6(snpWk2!DtPublicacao.Value) Then
                                    locRegistro = locRegistro + Format6(snpWk2!DtPublicacao.Value, "yyyymmdd")
                                Else
                                    locRegistro = locRegistro + Space(8)
                                End If

                                ' The description keeps its first 255 characters, is trimmed, has
                                ' line breaks removed by TiraEnter and is space-padded to 255. An
                                ' empty description writes 255 spaces.
                                If Trim(snpWk2!DsDocumentoLegal.Value) <> "" Then
                                    glbItemSelect = Trim(Mid(snpWk2!DsDocumentoLegal.Value, 1, 255))
                                    glbItemSelect = TiraEnter(glbItemSelect)
                                    If Len6(glbItemSelect) >= 255 Then
                                        locRegistro = locRegistro + supDuplicaAspas(glbItemSelect)
                                    Else
                                        locRegistro = locRegistro + supDuplicaAspas(glbItemSelect) + Space(255 - Len6(glbItemSelect))
                                    End If
                                Else
                                    locRegistro = locRegistro + Space(255)
                                End If

                                ' The retirement type is translated through
                                ' DORVOLIXTipoAposentadoriaTC into two digits. A non-numeric
                                ' result becomes 0 through Val and is written as "00".
                                glbItemSelect = BuscaDescricaoTabela("DORVOLIXTipoAposentadoriaTC", snpProcesso!cdTipoAposentadoria.Value, "cdTipoAposentadoria", "cdtipoAposentadoriaTC", True)
                                locRegistro = locRegistro + Format6(Val(glbItemSelect), "00")

                                ' The matrícula followed by a two-digit contract number,
                                ' left-aligned in 16 columns. Matrícula 4521 with contract 3 gives
                                ' "452103" plus 10 spaces.
                                glbItemSelect = Trim(CStr(snpProcesso!cdMatricula.Value) & Format6(snpProcesso!Sqcontrato.Value, "00"))
                                locRegistro = locRegistro & (glbItemSelect & Space(16 - Len6(glbItemSelect)))

                                ' The lotação name, trimmed and space-padded to 100 columns.
                                locRegistro = locRegistro + Trim(snpProcesso!nmLotacao.Value) + Space(100 - Len6(Trim(snpProcesso!nmLotacao.Value)))

                                'faz busca pelo tipo de quadro pois este dado nao esta definido corretamente na tabela cargos
                                glbSQL = "SELECT tpQuadro FROM Escala,DORVOLIXCargos"
                                ' The quadro type is taken from Escala joined with DORVOLIXCargos
                                ' for this cargo and written in two digits. It falls back to "01"
                                ' when no row is found.
                                glbSQL = glbSQL & " WHERE Escala.cdEscala = DORVOLIXCargos.TpQuadro"
                                glbSQL = glbSQL & " AND DORVOLIXCargos.cdCargo = " & snpProcesso!CdCargo.Value

                                'cria conjunto dinamico
                                supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)

                                If Not glbSnapShot.EOF Then
                                    locRegistro = locRegistro + Format6(glbSnapShot!tpQuadro.Value, "00")
                                Else
                                    locRegistro = locRegistro + "01"
                                End If
                                glbSnapShot.Close()

                                ' The cargo code is padded to 16 columns, followed by whatever
                                ' BuscaDtVingenciaCargo returns for that cargo.
                                locRegistro = locRegistro + Trim(snpProcesso!CdCargo.Value) + Space(16 - Len6(Trim(snpProcesso!CdCargo.Value)))

                                'busca a data de vingencia do cargo
                                locRegistro = locRegistro + BuscaDtVingenciaCargo(snpProcesso!CdCargo.Value)

                                'faixa salarial
                                If Len6(CStr(snpProcesso!cdEstruturaSalarial.Value)) >= 16 Then
                                    ' The salary structure, faixa sequence and salary group each
                                    ' take exactly 16 columns. Values of 16 or more characters are
                                    ' cut to 16, and shorter ones are space-padded.
                                    locRegistro = locRegistro + Mid(snpProcesso!cdEstruturaSalarial.Value, 1, 16)
                                Else
                                    locRegistro = locRegistro + CStr(snpProcesso!cdEstruturaSalarial.Value) + Space(16 - Len6(CStr(snpProcesso!cdEstruturaSalarial.Value)))
                                End If
                                If Len6(CStr(snpProcesso!nrSequenciaFaixa.Value)) >= 16 Then
                                    locRegistro = locRegistro + Mid(snpProcesso!nrSequenciaFaixa.Value, 1, 16)
                                Else
                                    locRegistro = locRegistro + CStr(snpProcesso!nrSequenciaFaixa.Value) + Space(16 - Len6(CStr(snpProcesso!nrSequenciaFaixa.Value)))
                                End If
                                'subgrupamento
                                If Len6(CStr(snpProcesso!cdGrupoFaixaSalarial.Value)) >= 16 Then
                                    locRegistro = locRegistro + Mid(snpProcesso!cdGrupoFaixaSalarial.Value, 1, 16)
                                Else
                                    locRegistro = locRegistro + CStr(snpProcesso!cdGrupoFaixaSalarial.Value) + Space(16 - Len6(CStr(snpProcesso!cdGrupoFaixaSalarial.Value)))
                                End If

                                'data admissao
                                glbSQL = "SELECT TOP 1 DtHistorico FROM HistoricoCargo "
                                ' HistoricoCargo is read newest first. The date written is either
                                ' that first history date or the admission date, formatted as
                                ' yyyymmdd.
                                glbSQL = glbSQL & " WHERE cdMatricula = " & snpProcesso!cdMatricula.Value
                                glbSQL = glbSQL & " AND sqContrato = " & snpProcesso!Sqcontrato.Value
                                glbSQL = glbSQL & " ORDER BY dtHistorico DESC"

                                'cria conjunto dinamico
                                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                                    If Not glbSnapShot.EOF Then
                                        locRegistro = locRegistro + Format6(glbSnapShot!DtHistorico.Value, "yyyymmdd")
                                    Else
                                        locRegistro = locRegistro + Format6(snpProcesso!dtAdmissao.Value, "yyyymmdd")
                                    End If
                                    glbSnapShot.Close()
                                Else
                                    locRegistro = locRegistro + Format6(snpProcesso!dtAdmissao.Value, "yyyymmdd")
                                End If

                                'incapacidades e/ou invalidez
                                glbSQL = "SELECT * FROM HistoricoAfastamento"
                                glbSQL = glbSQL & " WHERE cdMatricula = " & snpProcesso!cdMatricula.Value
                                glbSQL = glbSQL & " AND sqContrato = " & snpProcesso!Sqcontrato.Value
                                ' Selects leave records that start inside the period, end inside
                                ' it, are open-ended and began by dtAte, or end after dtAte having
                                ' begun by it. Dates use Access-style #mm/dd/yyyy# literals, and
                                ' rows whose cdCid is a single space are excluded.
                                glbSQL = glbSQL & " and (( HistoricoAfastamento.DtInicioAfastamento Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# And #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#) "
                                glbSQL = glbSQL & " or ( HistoricoAfastamento.DtFimAfastamento Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# And #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#) "
                                glbSQL = glbSQL & " or ( HistoricoAfastamento.DtFimAfastamento is null and HistoricoAfastamento.DtInicioAfastamento <= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
                                glbSQL = glbSQL & " or ( HistoricoAfastamento.DtFimAfastamento > #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
                                glbSQL = glbSQL & " and HistoricoAfastamento.DtInicioAfastamento <= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#))"
                                glbSQL = glbSQL & " and ( HistoricoAfastamento.cdCid <> " & Chr(34) & supDuplicaAspas(" ") & Chr(34) & ")"
                                glbSQL = glbSQL & " order by HistoricoAfastamento.DtInicioAfastamento DESC"

                                'cria conjunto dinamico
                                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                                    ' A failed leave query returns 0.
                                    Exit Function
                                End If

                                locInaptoReab = ""
                                ' The incapacity flag starts as a blank; only "S" from
                                ' DORVOLIXCadastro writes "S", anything else writes "N".
                                locInfoIncap = " "
                                While Not glbSnapShot.EOF
                                    If locInaptoReab <> "" Then
                                        locInaptoReab = locInaptoReab & ", "
                                    End If
                                    locInaptoReab = locInaptoReab & glbSnapShot!cdCID.Value

                                    glbSnapShot.MoveNext()
                                End While
                                glbSnapShot.Close()

                                locInaptoReab = UCase(Trim(locInaptoReab))
                                locRegistro = locRegistro + locInaptoReab + Space(50 - Len6(locInaptoReab))
                                ' DORVOLIXCadastro supplies the legal provision, invalidity code,
                                ' process number, nexo text and incapacity flag for the contract.
                                ' Empty strings and 0 are used when no row exists.
                                glbSQL = "SELECT * FROM DORVOLIXCadastro"
                                glbSQL = glbSQL & " WHERE cdMatricula = " & snpProcesso!cdMatricula.Value
                                glbSQL = glbSQL & " AND sqContrato = " & snpProcesso!Sqcontrato.Value

                                'cria conjunto dinamico
                                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                                    Exit Function
                                End If

                                If Not glbSnapShot.EOF Then
                                    locDisposicao = glbSnapShot!dsDispositivoLegal.Value
                                    locNexoCausal = glbSnapShot!cdInvalidez.Value
                                    locNrProcesso = glbSnapShot!dsNrProcesso.Value
                                    locDescricaoExoneracao = glbSnapShot!dsNexoCausal.Value
                                    locInfoIncap = glbSnapShot!inIncapacidade.Value
                                Else
                                    locDisposicao = ""
                                    locNexoCausal = 0
                                    locNrProcesso = ""
                                    locDescricaoExoneracao = ""
                                    locInfoIncap = " "
                                End If
                                glbSnapShot.Close()

                                ' Two fixed eight-character runs of zeros fill their layout
                                ' positions.
                                locRegistro = locRegistro + "00000000"
                                locRegistro = locRegistro + "00000000"

                                ' Marital status is mapped through DORVOLIXEstadoCivilTC into two
                                ' digits. TiraEnter then cleans the whole record built so far,
                                ' before the two-digit invalidity code is appended.
                                glbItemSelect = Val(BuscaDescricaoTabela("DORVOLIXEstadoCivilTC", snpProcesso!cdEstadoCivil.Value, "cdEstadoCivil", "cdEstadoCivilTC", True))
                                locRegistro = locRegistro + Format6(Val(glbItemSelect), "00")
                                locRegistro = TiraEnter(locRegistro)
                                locRegistro = locRegistro + Format6(locNexoCausal, "00")

                                ' The provision (100 columns), process number (16) and nexo text
                                ' (100) are trimmed, uppercased and space-padded. The nexo text is
                                ' first passed through LimpaDados with mode 1.
                                locDisposicao = UCase(Trim(locDisposicao))
                                locRegistro = locRegistro + locDisposicao + Space(100 - Len6(locDisposicao))
                                locNrProcesso = UCase(Trim(locNrProcesso))
                                locRegistro = locRegistro + locNrProcesso + Space(16 - Len6(locNrProcesso))

                                locDescricaoExoneracao = LimpaDados(locDescricaoExoneracao, 1)

                                locDescricaoExoneracao = UCase(Trim(locDescricaoExoneracao))
                                locRegistro = locRegistro + locDescricaoExoneracao + Space(100 - Len6(locDescricaoExoneracao))

                                'indicador de incapacidade
                                If locInfoIncap = "S" Then
                                    locRegistro = locRegistro + locInfoIncap
                                Else
                                    locRegistro = locRegistro + "N"
                                End If

                                'declaracao de trecho juridico
                                glbSQL = "SELECT * FROM DORVOLIXTxtJurDoctoLegal"
                                ' The legal-text type for the act's document type is written in
                                ' two digits, or "00" when none is found. The act's validity start
                                ' follows again as yyyymmdd, then another eight-zero field.
                                glbSQL = glbSQL & " WHERE cdTipoDocumentoLegal = " & snpWk!CdTipoDocumentoLegal.Value

                                'cria conjunto dinamico
                                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                                    Exit Function
                                End If

                                If Not glbSnapShot.EOF Then
                                    locRegistro = locRegistro + Format6(glbSnapShot!cdTpTextoJuridico.Value, "00")
                                Else
                                    locRegistro = locRegistro + "00"
                                End If
                                glbSnapShot.Close()

                                locRegistro = locRegistro + Format6(snpWk!DtInicioValidade.Value, "yyyymmdd")


                                locRegistro = locRegistro + "00000000"
                                locInAcumulo = "N"
                                'remuneração acumulada
                                glbSQL = "SELECT * FROM Funcionario "
                                ' Looks for other contracts of the same person that were not
                                ' rescinded before dtAte (null dtCalcRescisao, or on or after
                                ' dtAte), newest admission first. Only the first such contract is
                                ' used.
                                glbSQL = glbSQL & " WHERE cdPessoa  = " & snpProcesso!cdPessoa.Value
                                glbSQL = glbSQL & " And cdMatricula <> " & snpProcesso!cdMatricula.Value
                                glbSQL = glbSQL & " AND sqContrato <> " & snpProcesso!Sqcontrato.Value
                                glbSQL = glbSQL & " and (dtCalcRescisao is null or dtCalcRescisao >=#" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
                                glbSQL = glbSQL & " order by dtAdmissao desc "

                                'cria conjunto dinamico
                                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpwk3) Then Exit Function

                                ' With another contract, the output is "S", its cargo (100
                                ' columns), "02", the payment type (20) and the monthly hours (7
                                ' digits). Without one it is "N", 100 spaces, "00", 20 spaces and
                                ' "0000000", which keeps the same total width.
                                If Not snpwk3.EOF Then

                                    'verifica se houve mudanca no cargo
                                    glbSQL = "SELECT * FROM MovimentoFuncao"
                                    ' Looks for função movements of the other contract that both
                                    ' start and end inside the period. If one exists, its função
                                    ' code is described as the cargo; otherwise the other
                                    ' contract's own cargo is used.
                                    glbSQL = glbSQL & " WHERE cdMatricula = " & snpwk3!cdMatricula.Value
                                    glbSQL = glbSQL & " AND sqContrato = " & snpwk3!Sqcontrato.Value
                                    glbSQL = glbSQL & " AND dtInicio BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & " # AND #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
                                    glbSQL = glbSQL & " AND dtFim BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & " # AND #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"

                                    'cria conjunto dinamico
                                    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                                        Exit Function
                                    End If

                                    If Not glbSnapShot.EOF Then
                                        locInAcumulo = "S"
                                        locRegistro = locRegistro + locInAcumulo

                                        locDsCargo = BuscaDescricao("Cargo", glbSnapShot!cdFuncao.Value, "cdCargo", "dsCargo", "")
                                        locDsCargo = LimpaDados(locDsCargo, 1)
                                        locRegistro = locRegistro + locDsCargo + Space(100 - Len6(locDsCargo))
                                        locRegistro = locRegistro + "02"
                                        ' Payment letters M, D, H and T become Mensalista,
                                        ' Diarista, Horista and Tarefa. Any other letter leaves
                                        ' locDsPagamento as it was: empty before the first match,
                                        ' otherwise the value from an earlier employee.
                                        Select Case snpwk3!TpPagamento.Value
                                            Case "M"
                                                locDsPagamento = "Mensalista"
                                            Case "D"
                                                locDsPagamento = "Diarista"
                                            Case "H"
                                                locDsPagamento = "Horista"
                                            Case "T"
                                                locDsPagamento = "Tarefa"
                                        End Select
                                        locDsPagamento = LimpaDados(locDsPagamento, 1)
                                        locDsPagamento = UCase(Trim(locDsPagamento))
                                        locRegistro = locRegistro + locDsPagamento + Space(20 - Len6(locDsPagamento))

                                        locHorasMes = "0"
                                        ' Monthly hours are the escala's nrHorasDia times 30. A
                                        ' value of 8 gives 240, written as "0000240".
                                        locHorasMes = (BuscaDescricao("Escala", snpwk3!cdEscalaTrabalho.Value, "cdEscala", "nrHorasDia", "")) * 30
                                        locRegistro = locRegistro + Format6(Val(locHorasMes), "0000000")
                                    Else
                                        locInAcumulo = "S"
                                        locRegistro = locRegistro + locInAcumulo

                                        locDsCargo = BuscaDescricao("Cargo", snpwk3!CdCargo.Value, "cdCargo", "dsCargo", "")
                                        locDsCargo = LimpaDados(locDsCargo, 1)
                                        locRegistro = locRegistro + locDsCargo + Space(100 - Len6(locDsCargo))
                                        locRegistro = locRegistro + "02"
                                        Select Case snpwk3!TpPagamento.Value
                                            Case "M"
                                                locDsPagamento = "Mensalista"
                                            Case "D"
                                                locDsPagamento = "Diarista"
                                            Case "H"
                                                locDsPagamento = "Horista"
                                            Case "T"
                                                locDsPagamento = "Tarefa"
                                        End Select
                                        locDsPagamento = LimpaDados(locDsPagamento, 1)
                                        locDsPagamento = UCase(Trim(locDsPagamento))
                                        locRegistro = locRegistro + locDsPagamento + Space(20 - Len6(locDsPagamento))

                                        locHorasMes = "0"
                                        locHorasMes = (BuscaDescricao("Escala", snpwk3!cdEscalaTrabalho.Value, "cdEscala", "nrHorasDia", "")) * 30
                                        locRegistro = locRegistro + Format6(Val(locHorasMes), "0000000")
                                    End If

                                    glbSnapShot.Close()
                                Else
                                    locInAcumulo = "N"
                                    locRegistro = locRegistro + locInAcumulo
                                    locRegistro = locRegistro + Space(100)
                                    locRegistro = locRegistro + "00"
                                    locRegistro = locRegistro + Space(20) + "0000000"  'remuneração
                                End If
                                snpwk3.Close()

                                ' The finished record is written as one line. Only after that is
                                ' locTotalGerado incremented and the dependent earnings and
                                ' service-time lines produced.
                                FilePrintLine6(locNroArquivo, locRegistro)

                                'soma total gerados
                                locTotalGerado = locTotalGerado + 1

                                ' The earnings and service-time lines go to the file numbers
                                ' opened at the top and are tied to this record through
                                ' locDeclaracao. The person key comes from the Pessoa alias in the
                                ' main query.
                                GeraProventos(snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, locDeclaracao, locTxtProventosNroArquivo)
                                GeraTempoServico(snpProcesso!PESSOA.Value, snpProcesso!cdMatricula.Value, snpProcesso!Sqcontrato.Value, locDeclaracao, locTxtTempoServicoNroArquivo)
                            End If

                            ' snpWk2 and snpWk are closed only on the paths where they were read.
                            snpWk2.Close()
                        End If
                        snpWk.Close()

' Every filter jumps here, which skips the per-row lookups and moves the main recordset to the
' next contract.
proximoServidor:
                        snpProcesso.MoveNext()
                    End While

                    snpProcesso.Close()
                    ' The retirement file is closed once the loop ends. locUltimoGerado is set
                    ' from locTxtNomeArq only when at least one record was written.
                    FileClose6(locNroArquivo)

                    If locTotalGerado > 0 Then
                        locUltimoGerado = locTxtNomeArq
                    End If

                    'fechando arquivo de proventos
                    FileClose6(locTxtProventosNroArquivo)

                    'fechando arquivo de tempo de servico
                    FileClose6(locTxtTempoServicoNroArquivo)

                    If locTabelaWork <> "Funcionario" Then
                        subTabWorkFuncionarioDelecao(locTabelaWork)
                    End If

                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    ' Cancelling leaves the result at 0 even though the files are closed and hold
                    ' whatever was written before the cancel.
                    If Not locCancela Then GeraAposentadoria = True
                End If
            End If                     'Arquivo dos desconto - proventos
        End If                     'Arquivo da aposentadoria
    End Function


End Class
