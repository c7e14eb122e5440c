' Builds a fixed-width text file with one record for each validated legal act of movement type 5
' held by an employee whose cession history row (inCedido = 0) overlaps the selected period. The
' function opens the output file and picks either the live Funcionario table or a temporary work
' copy. It runs one main query joining employee, person, lotation and cession history. Each row is
' then filtered by functional situation, date overlap and same-year transfers to another company,
' and per-act lookups supply the fields in a fixed order. The cancel flag is polled between rows,
' and at the end the file is closed and any work table dropped.
Imports SULibrary.modSUSQL
Imports GPVERSAO.modTrataVersao
Imports SULibrary
Imports GP.Comum
Imports GP.Dominio
Imports GP.vwForms.Modulos
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Public Class frmDORVOLIXGera
    Inherits frmBase



    ''' <summary>
    ''' Returns 0 when generation is refused, the file cannot be opened or a required query fails,
    ''' and -1 only when the loop ends and the cancel test at the bottom passes.
    ''' </summary>
    Private Function GeraAfastamentoDisposicao() As Short

        CType(pnlAviso, VB6Label).Caption = "Aguarde... Afastamento por Disposição."


        ' Setting 0 first means every Exit Function before the end reports failure to the caller.
        GeraAfastamentoDisposicao = 0

        ' The layout check runs before the file is opened, so a refused generation creates no file
        ' and leaves nothing open.
        If ValidaLayoutEsfinge2015(0) = True Then
            supSMsgBox("Atenção: Arquivo de Afastamento por Disposição não deve mais ser gerado, a partir de competência 2015. Geração do arquivo abortada.", vbCritical)
            Exit Function
        End If

        locTxtNomeArq = "afastamentoDisposicao.txt"

        ' AbreArquivo signals failure with -1, and the function then stops with result 0.
        locNroArquivo = AbreArquivo(locTxtNomeArq)
        If locNroArquivo = -1 Then
            Exit Function
        End If

        ' LocTotalReg counts rows read, for the progress caption; locTotalGerado counts records
        ' written and later decides whether locUltimoGerado is set.
        LocTotalReg = 0
        locTotalGerado = 0
        locNrCpfAnt = 0

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Seleciona a Empresa e a Lotacao
        '-------------------------------
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            ' An organogram of 0 means none was chosen. The main one is written back into the
            ' selection, so the main SQL filter below uses it too.
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' The header level is the larger of the totalization and page-break levels, e.g.
        ' totalization 2 and page break 3 gives 3.
        locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
        If dadosSelecaoFuncionario.nrNivelSaltoPagina > dadosSelecaoFuncionario.nrNivelTotalizacao Then
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        LocTamanhoMascara = 0

        ' With level 0 the mask length stays 0; otherwise it is the length of the lotation code
        ' built at that level.
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        'Seleciona os Funcionarios
        '-------------------------
        CType(pnlAviso, VB6Label).Caption = "Aguarde... Selecionando Funcionários."
        locTabelaWork = "Funcionario"

        ' A work copy of the employees is needed when the end date falls in a different month from
        ' the reference date, or when the cession or function options are set.
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) _
                     Or dadosSelecaoFuncionario.inCedencia _
                     Or dadosSelecaoFuncionario.inFuncao Then

            ' The work table name is Work plus the timer value formatted to six digits, which
            ' gives each run its own table name.
            locTabelaWork = "Work" & Format6(Timer6(), "000000")
            Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario)
        End If

        'Monta SQL para selecao de Funcionarios da Lotação
        glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        glbSQL &= "Funcionario.*, "

        glbSQL &= " Lotacao.cdOrganograma, "
        glbSQL &= " Lotacao.CdLotacao, "
        glbSQL &= " Lotacao.NrNivel, "
        glbSQL &= " Lotacao.nmLotacao, "
        glbSQL &= " HistoricoCedencia.DtInicio,"
        glbSQL &= " HistoricoCedencia.dtFim,"
        glbSQL &= " HistoricoCedencia.cdEntidade as Entidade,"
        glbSQL &= " HistoricoCedencia.inPagamento,"
        glbSQL &= " HistoricoCedencia.dsObservacao"
        glbSQL &= " FROM Funcionario, Pessoa, Lotacao, HistoricoCedencia "
        glbSQL &= " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL &= " AND (Funcionario.CdLocal = Lotacao.cdLocal) "

        ' Only lotations of the selected organogram are kept; the value is concatenated as a
        ' number.
        glbSQL &= " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        glbSQL &= " AND HistoricoCedencia.cdMatricula = Funcionario.cdMatricula"
        glbSQL &= " AND HistoricoCedencia.sqContrato = Funcionario.sqContrato"
        glbSQL &= " AND HistoricoCedencia.inCedido = 0"

        'Adiciona o From e os Wheres
        glbSQL &= funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
        ' Ordering by CPF, registration and contract keeps all rows of one person and contract
        ' together.
        glbSQL &= " order by NrCPF, Funcionario.cdMatricula, Funcionario.sqcontrato "

        ' When a work table was built, the SQL text is rewritten to read from it instead of
        ' Funcionario.
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        ' The main cursor is snpProcesso; if it cannot be opened the function returns 0.
        If Not supCreateRecordset(glbSQL, 0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              supTpSnapShot, _
                              glbPlataforma, snpProcesso) Then
            Exit Function
        End If

        Do Until snpProcesso.EOF

            If locCancela <> 0 Then
                Exit Do
            End If

            ' Yielding lets the form repaint and lets a cancel action set locCancela, which is
            ' checked at the top of the next pass.
            DoEvents6()

            'Atribui # Visualizacao
            LocTotalReg += 1
            CType(pnlAviso, VB6Label).Caption = "Aguarde...Gerando Afastamento por Disposição " & LocTotalReg & " de " & snpProcesso.RecordCount

            ' inSituacaoFuncional(1..4) holds the situations the user ticked. A row whose
            ' situation code matches an unticked one jumps to proximo; e.g. with only 1 and 3
            ' ticked, codes 2 and 4 are skipped and any other code passes.
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) Then
                If snpProcesso("inSituacaoFuncional").Value = 1 Then
                    GoTo proximo
                End If
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) Then
                If snpProcesso("inSituacaoFuncional").Value = 2 Then
                    GoTo proximo
                End If
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) Then
                If snpProcesso("inSituacaoFuncional").Value = 3 Then
                    GoTo proximo
                End If
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
                If snpProcesso("inSituacaoFuncional").Value = 4 Then
                    GoTo proximo
                End If
            End If


            'Verifica se há afastamento por disposição para este funcionário no período
            If Format6(CDate6(snpProcesso("dtInicio").Value), "yyyy/mm/dd") <= Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd") Then
                If (Format6(CDate6(snpProcesso("dtInicio").Value), "yyyy/mm/dd") >= Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") _
                        OrElse Format6(CDate6(snpProcesso("dtFim").Value), "yyyy/mm/dd") >= Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd")) _
                        AndAlso (Not IsDate6(snpProcesso("dtRescisao").Value) _
                        OrElse Format6(CDate6(snpProcesso("dtRescisao").Value), "yyyy/mm/dd") >= Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd")) Then


                    'SE HOUVER MOVIMENTO DE ENTRADA POR MUDANCA DE EMPRESA NO MESMO ANO, VERIFICA DATAS DO HCG
                    '------------------------------------------------------------------------------------------
                    LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
                    LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")


                    LocInTransfer = ""
                    ' Looks for transfers in the same year as the period start, to a company other
                    ' than glbCdEmpresa, with type E and service L.
                    glbSQL = "SELECT  DtTransferencia, inTransferencia "
                    glbSQL &= " FROM HistoricoLotacao "
                    glbSQL &= " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value
                    glbSQL &= " AND HistoricoLotacao.sqContrato = " & snpProcesso("Sqcontrato").Value
                    glbSQL &= " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
                    glbSQL &= " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
                    glbSQL &= " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
                    glbSQL &= " AND HistoricoLotacao.inServico = " & Chr(34) & "L" & Chr(34)

                    If Not supCreateRecordset(glbSQL, 0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          supTpSnapShot, glbPlataforma) Then
                        Exit Function
                    End If

                    Do Until glbSnapShot.EOF

                        ' For type D the query already forces the transfer year to equal the start
                        ' year, so the first test reduces to transfer month after start month.
                        ' E.g. a period starting in March and a May transfer skips the employee.
                        ' Later tests skip when the transfer is after the end year or, in the end
                        ' year, after the end month.
                        If glbSnapShot("inTransferencia").Value = "D" Then
                            'Transferencia de Desligamento

                            If Year(CDate6(glbSnapShot("DtTransferencia").Value)) <= Year(CDate6(LocDtInicio)) _
                                    AndAlso (Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtInicio)) _
                                    OrElse Month(CDate6(glbSnapShot("DtTransferencia").Value)) > Month(CDate6(LocDtInicio))) Then
                                GoTo proximo
                            ElseIf Year(CDate6(glbSnapShot("DtTransferencia").Value)) > Year(CDate6(LocDtFim)) Then
                                GoTo proximo
                            ElseIf Year(CDate6(glbSnapShot("DtTransferencia").Value)) >= Year(CDate6(LocDtFim)) Then
                                If Month(CDate6(glbSnapShot("DtTransferencia").Value)) > Month(CDate6(LocDtFim)) Then
                                    GoTo proximo
                                End If
                            End If

                        ElseIf glbSnapShot("inTransferencia").Value = "O" Then
                            'Transferencia de Lotacao

                            If Year(CDate6(LocDtInicio)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) _
                                    AndAlso (Year(CDate6(LocDtInicio)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) _
                                    OrElse Month(CDate6(LocDtInicio)) < Month(CDate6(glbSnapShot("DtTransferencia").Value))) Then
                                GoTo proximo
                            ElseIf Year(CDate6(LocDtFim)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) _
                                    AndAlso (Year(CDate6(LocDtFim)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) _
                                    OrElse Month(CDate6(LocDtFim)) < Month(CDate6(glbSnapShot("DtTransferencia").Value))) Then
                                GoTo proximo
                            End If

                        End If


                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()

                    'Busca Ato Legal
                    glbSQL = "Select * from MovimentoAtoLegal where CdMatricula = " & snpProcesso("cdMatricula").Value & " And SqContrato = " & snpProcesso("Sqcontrato").Value
                    glbSQL &= " and cdTipoMovimentoAto = 5 order by CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal"

                    If Not supCreateRecordset(glbSQL, 0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          supTpSnapShot, glbPlataforma, snpWk) Then
                        Exit Function
                    End If

                    Do Until snpWk.EOF
                        ' Same overlap rule as the cession, applied to the act validity; an act
                        ' with no final validity date is treated as open-ended.
                        If Format6(CDate6(snpWk("DtInicioValidade").Value), "yyyy/mm/dd") <= Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd") Then
                            If Format6(CDate6(snpWk("DtInicioValidade").Value), "yyyy/mm/dd") >= Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") _
                                    OrElse Not IsDate6(snpWk("DtFinalValidade").Value) _
                                    OrElse Format6(CDate6(snpWk("DtFinalValidade").Value), "yyyy/mm/dd") >= Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") Then

                                'Verifica se o Ato Legal encontra-se validado
                                glbSQL = "SELECT * FROM DocumentoLegal WHERE CdTipoDocumentoLegal = " & _
                                         snpWk("CdTipoDocumentoLegal").Value & " and DtAnoDocumentoLegal = " & _
                                         snpWk("DtAnoDocumentoLegal").Value & " AND NrDocumentoLegal = " & _
                                         Chr(34) & supDuplicaAspas(snpWk("NrDocumentoLegal").Value) & Chr(34)

                                If Not supCreateRecordset(glbSQL, 0, _
                                                      glbDataBaseEmpresa, _
                                                      glbDatabaseEmpresaODBC, _
                                                      supTpSnapShot, glbPlataforma, snpWk2) Then
                                    ' The hourglass is reset before leaving on this failure path.
                                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                    Exit Function
                                End If

                                ' A record is written only when the legal document row exists;
                                ' acts without one produce nothing.
                                If Not snpWk2.EOF Then
                                    ' The document number is trimmed, cut to 11 characters and
                                    ' left-padded with zeros, then / and the four-digit year
                                    ' follow; e.g. number 123 becomes 00000000123 then /.
                                    locRegistro = String6(11 - Len6(Mid(RTrim(snpWk2("NrDocumentoLegal").Value), 1, 11)), "0") & Mid(Trim(snpWk2("NrDocumentoLegal").Value), 1, 11) & "/" & Format6(snpWk2("DtAnoDocumentoLegal").Value, "0000")
                                    ' Validity start as yyyymmdd, always 8 characters.
                                    locRegistro = locRegistro & Format6(snpWk("DtInicioValidade").Value, "yyyymmdd")

                                    ' Publication date as yyyymmdd, or 8 spaces when it is not a
                                    ' date, so later fields keep their positions.
                                    If IsDate6(snpWk2("DtPublicacao").Value) Then
                                        locRegistro = locRegistro & Format6(snpWk2("DtPublicacao").Value, "yyyymmdd")
                                    Else
                                        locRegistro = locRegistro & Space$(8)
                                    End If

                                    ' The description is cut to 255 characters, line breaks are
                                    ' removed by TiraEnter, quotes are doubled, and it is
                                    ' right-padded with spaces to 255; an empty description
                                    ' becomes 255 spaces.
                                    If Trim$(snpWk2("DsDocumentoLegal").Value) <> "" Then
                                        glbItemSelect = Trim(Mid(snpWk2("DsDocumentoLegal").Value, 1, 255))
                                        glbItemSelect = TiraEnter(glbItemSelect)

                                        If Len6(glbItemSelect) >= 255 Then
                                            locRegistro = locRegistro & supDuplicaAspas(glbItemSelect)
                                        Else
                                            locRegistro = locRegistro & supDuplicaAspas(glbItemSelect) & Space$(255 - Len6(glbItemSelect))
                                        End If
                                    Else
                                        locRegistro = locRegistro & Space$(255)
                                    End If

                                    ' Registration followed by the two-digit contract, padded to
                                    ' 16; e.g. registration 4521 and contract 1 give 452101 plus
                                    ' 10 spaces.
                                    glbItemSelect = Trim(snpProcesso("cdMatricula").Value & Format6(snpProcesso("Sqcontrato").Value, "00"))

                                    locRegistro &= glbItemSelect & Space$(16 - Len6(glbItemSelect))

                                    ' The board type comes from the DORVOLIXCargos row for the
                                    ' employee's position that matches an Escala code.
                                    glbSQL = "SELECT tpQuadro FROM Escala,DORVOLIXCargos"
                                    glbSQL &= " WHERE Escala.cdEscala = DORVOLIXCargos.TpQuadro"
                                    glbSQL &= " AND DORVOLIXCargos.cdCargo = " & snpProcesso("CdCargo").Value

                                    supCreateRecordset(glbSQL, 0, _
                                                       glbDataBaseEmpresa, _
                                                       glbDatabaseEmpresaODBC, _
                                                       supTpSnapShot, glbPlataforma)

                                    ' Two digits of tpQuadro, or 01 when no match is found.
                                    If Not glbSnapShot.EOF Then
                                        locRegistro &= Format6(glbSnapShot("tpQuadro").Value, "00")
                                    Else
                                        locRegistro &= "01"
                                    End If

                                    glbSnapShot.Close()
                                    ' Position code padded to 16, then whatever
                                    ' BuscaDtVingenciaCargo returns for that position, appended as
                                    ' is.
                                    locRegistro &= Trim(snpProcesso("CdCargo").Value) & Space$(16 - Len6(Trim(snpProcesso("CdCargo").Value)))

                                    locRegistro &= BuscaDtVingenciaCargo(snpProcesso("CdCargo").Value)


                                    ' Lotation name right-padded to 100 characters.
                                    locRegistro &= Trim(snpProcesso("nmLotacao").Value) & Space(100 - Len6(Trim$(snpProcesso("nmLotacao").Value)))

                                    ' The company name is taken from the first row of Empresa,
                                    ' padded to 100, or 100 spaces when the table is empty.
                                    glbSQL = "SELECT nmEmpresa FROM Empresa"

                                    If Not supCreateRecordset(glbSQL, 0, _
                                                          glbDataBaseEmpresa, _
                                                          glbDatabaseEmpresaODBC, _
                                                          supTpSnapShot, glbPlataforma) Then
                                        Exit Function
                                    End If

                                    If Not glbSnapShot.EOF Then
                                        locRegistro = locRegistro & Trim(glbSnapShot("NmEmpresa").Value) _
                                                      & Space(100 - Len6(Trim(glbSnapShot("NmEmpresa").Value)))
                                    Else
                                        locRegistro = locRegistro & Space(100)
                                    End If

                                    glbSnapShot.Close()


                                    ' The receiving entity is the cession's cdEntidade, aliased
                                    ' Entidade in the main query; its name is padded to 100 or
                                    ' replaced by 100 spaces.
                                    glbSQL = "SELECT nmEntidade FROM EntidadeExterna WHERE cdEntidade = " & snpProcesso("Entidade").Value

                                    If Not supCreateRecordset(glbSQL, 0, _
                                                          glbDataBaseEmpresa, _
                                                          glbDatabaseEmpresaODBC, _
                                                          supTpSnapShot, glbPlataforma) Then
                                        Exit Function
                                    End If

                                    If Not glbSnapShot.EOF Then
                                        locRegistro = locRegistro & Trim(glbSnapShot("nmEntidade").Value) _
                                                      & Space(100 - Len6(Trim(glbSnapShot("nmEntidade").Value)))
                                    Else
                                        locRegistro = locRegistro & Space(100)
                                    End If

                                    glbSnapShot.Close()

                                    ' inPagamento 0 gives S; any other value gives N.
                                    If snpProcesso("inPagamento").Value = 0 Then
                                        locRegistro = locRegistro & "S"
                                    Else
                                        locRegistro = locRegistro & "N"
                                    End If

                                    locRegistro = locRegistro & Space$(16) 'número processo nao é de preenchimento obrigatorio

                                    ' Validity end as yyyymmdd closes the record.
                                    locRegistro = locRegistro & Format6(snpWk("DtFinalValidade").Value, "yyyymmdd")

                                    'Grava o Registro
                                    FilePrintLine6(1, locRegistro)
                                    ' Each written record counts toward locTotalGerado.
                                    locTotalGerado = locTotalGerado + 1

                                End If
                                snpWk2.Close()

                            End If
                        End If

                        snpWk.MoveNext()
                    Loop
                    snpWk.Close()

                End If

            End If


' Every skip in the filters above lands here and advances the main cursor to the next row.
proximo:
            snpProcesso.MoveNext()
        Loop

        snpProcesso.Close()

        'Fecha o Arquivo
        FileClose6(locNroArquivo)


        ' A temporary work table is dropped only after the main cursor is closed.
        If locTabelaWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' locUltimoGerado is set only when at least one record was written, so an empty run leaves
        ' the previous value in place.
        If locTotalGerado > 0 Then
            locUltimoGerado = locTxtNomeArq
        End If

        ' -1 is returned only when the cancel flag passes this test; a cancelled run keeps the
        ' initial 0.
        If Not locCancela Then
            GeraAfastamentoDisposicao = -1
            Exit Function
        End If


    End Function

End Class
