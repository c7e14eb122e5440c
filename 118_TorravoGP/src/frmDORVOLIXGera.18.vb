' Writes a fixed-width text file with one record for each ceded employee contract whose cession
' overlaps the selected period. The function opens the file and resolves the organogram and mask.
' When needed it builds a temporary employee table, then runs one main query over cession history.
' Each row passes situation, date, termination and transfer filters before the first legal act and
' its document are looked up. The lookups share glbSQL and glbSnapShot, so each result is read and
' closed before the next query reuses them; the work table and file are released at the end.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports SULibrary
Imports GPLibrary
Imports GPDominio.GPDadosSalarios
Partial Public Class frmDORVOLIXGera
    Inherits Torravo.GP.frmBase
    ''' <summary>
    ''' Returns 0 when generation is blocked, the file cannot be opened or a query fails, and -1
    ''' after a full pass that was not cancelled.
    ''' </summary>
    Private Function GeraRecebimentoDisposicao() As Short

        pnlAviso.Caption = "Aguarde... Afastamento por Disposição."

        ' Starting at 0 makes every early Exit Function report failure to the caller.
        GeraRecebimentoDisposicao = 0

        ' From the 2015 layout on, this file is refused before any output file is opened.
        If ValidaLayoutEsfinge2015(False) Then
            supSMsgBox("Atenção: Arquivo de Recebimento por Disposição não deve mais ser gerado, a partir de competência 2015. " & _
                       "Geração do arquivo abortada.", 16)
            Exit Function
        End If

        locTxtNomeArq = "RecebimentoDisposicao.txt"

        ' AbreArquivo signals a failed open with -1.
        locNroArquivo = AbreArquivo(locTxtNomeArq) 'Arquivo para gerar dados 

        'Caso não consiga abrir o arquivo, sai do procedimento
        If locNroArquivo = -1 Then Exit Function

        ' Counters are reset on every call, so a second run from the same form starts from zero;
        ' locTotalGerado later decides whether this file becomes the last one generated.
        LocTotalReg = 0 : locTotalGerado = 0 : locNrCpfAnt = 0

        'Coloca cursor no formato de espera
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'default do Organograma
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            ' Zero means no organogram was chosen; the main one is written back into the
            ' selection, so the SQL filter and the mask below both use it.
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        'Guardar Mascara de Lotação
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        'Verifica o maior nivel entre a Totalização e quebra de página
        locNivelCabecalho = IIf(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        'Verifica o Tamanho da Máscara da Lotação
        LocTamanhoMascara = 0
        ' The header level is the larger of the totalling and page-break levels, e.g. 2 and 3 give
        ' 3; the mask length is then the length of the lotação code at that level, and stays 0
        ' when neither level is set.
        If locNivelCabecalho > 0 Then LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))

        pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

        locTabelaWork = "Funcionario"
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The table name comes from the seconds since midnight, e.g. Timer 45296.7 formats as
            ' "Work045297".
            locTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        'SQL para filtrar os dados de contagem e depois de alguns dados do funcionário
        glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        glbSQL = glbSQL & "Funcionario.*, "
        glbSQL = glbSQL & " Lotacao.cdOrganograma, "
        glbSQL = glbSQL & " Lotacao.CdLotacao, "
        glbSQL = glbSQL & " Lotacao.NrNivel, "
        glbSQL = glbSQL & " Lotacao.nmLotacao, "
        glbSQL = glbSQL & " HistoricoCedencia.DtInicio,"
        glbSQL = glbSQL & " HistoricoCedencia.dtFim,"
        glbSQL = glbSQL & " HistoricoCedencia.cdEntidade as Entidade,"
        glbSQL = glbSQL & " HistoricoCedencia.inPagamento,"
        glbSQL = glbSQL & " HistoricoCedencia.dsObservacao"

        glbSQL = glbSQL & " FROM Funcionario, Pessoa, Lotacao, HistoricoCedencia "
        glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "

        'Verifica Filtro de Organograma Selecionado
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL = glbSQL & " AND HistoricoCedencia.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " AND HistoricoCedencia.sqContrato = Funcionario.sqContrato"
        glbSQL = glbSQL & " AND HistoricoCedencia.inCedido = 1"

        'Retorna a Sql de acordo com o que foi selecionado pelo usuário
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
        ' Ordering by CPF, then registration and contract, fixes the order of the records in the
        ' file.
        glbSQL = glbSQL & " order by NrCPF, Funcionario.cdMatricula, Funcionario.sqcontrato "

        'Retorna o SQL original, caso esteja usando tabela de trabalho (work)
        If locTabelaWork <> "Funcionario" Then glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)

        ' Execute the SQL
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpProcesso) Then
            Exit Function
        End If


        ' DoEvents6 lets UI events run during the loop, and a handler that sets locCancela stops
        ' it after the current row.
        Do While Not (snpProcesso.EOF OrElse locCancela)

            DoEvents6()
            LocTotalReg = LocTotalReg + 1
            pnlAviso.Caption = "Aguarde...Gerando Afastamento por Disposição " & LocTotalReg & " de " & snpProcesso.RecordCount

            ' A row is dropped only when its situation code is 1 to 4 and that code was left
            ' unchecked in the selection; any other code passes.
            If Not ((Not dadosSelecaoFuncionario.inSituacaoFuncional(1) AndAlso snpProcesso("inSituacaoFuncional").Value = 1) OrElse
                (Not dadosSelecaoFuncionario.inSituacaoFuncional(2) AndAlso snpProcesso("inSituacaoFuncional").Value = 2) OrElse
                (Not dadosSelecaoFuncionario.inSituacaoFuncional(3) AndAlso snpProcesso("inSituacaoFuncional").Value = 3) OrElse
                (Not dadosSelecaoFuncionario.inSituacaoFuncional(4) AndAlso snpProcesso("inSituacaoFuncional").Value = 4)) Then
                ' Dates are compared as yyyy/mm/dd strings, whose text order matches date order.
                ' The cession is kept when it starts by dtAte and either starts or ends on or
                ' after dtDe, e.g. for March, a cession from 15/01 to 10/03 is kept, but one
                ' ending 28/02 is skipped.
                If (Format6(CDate6(snpProcesso("dtInicio").Value), "yyyy/mm/dd", 0, 0) <= Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd", 0, 0)) AndAlso
                 (Format6(CDate6(snpProcesso("dtInicio").Value), "yyyy/mm/dd", 0, 0) >= Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd", 0, 0) OrElse
                  Format6(CDate6(snpProcesso("dtFim").Value), "yyyy/mm/dd", 0, 0) >= Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd", 0, 0)) Then
                    ' Terminated employees are skipped when the termination falls before the start
                    ' of the period.
                    If IsDate6(snpProcesso("dtRescisao").Value) Then
                        If Not (Format6(CDate6(snpProcesso("dtRescisao").Value), "yyyy/mm/dd", 0, 0) >= Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd", 0, 0)) Then GoTo proximo
                    End If

                    ' These hold the period bounds, not the cession dates, and drive the transfer
                    ' checks below.
                    LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
                    LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)

                    LocInTransfer = ""
                    ' Looks for external transfers to another company, dated in the start year of
                    ' the period.
                    glbSQL = "SELECT  DtTransferencia, inTransferencia "
                    glbSQL = glbSQL & " FROM HistoricoLotacao "
                    glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value
                    glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso("Sqcontrato").Value
                    glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
                    glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
                    glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = ""E"""
                    glbSQL = glbSQL & " AND HistoricoLotacao.inServico = ""L"""

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                        Exit Function
                    End If

                    Do While Not glbSnapShot.EOF
                        ' Because the query fixes the transfer year to the start year, a "D"
                        ' transfer dated after the start month (or after the end year) skips the
                        ' employee. E.g. for 03/2014 to 12/2014, 02/2014 moves on to the next
                        ' history row, while 05/2014 skips.
                        If (glbSnapShot("inTransferencia").Value = "D") Then
                            If (Year(CDate6(glbSnapShot("DtTransferencia").Value)) <= Year(CDate6(LocDtInicio)) AndAlso (Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtInicio)) OrElse Month(CDate6(glbSnapShot("DtTransferencia").Value)) > Month(CDate6(LocDtInicio)))) OrElse
                           Year(CDate6(glbSnapShot("DtTransferencia").Value)) > Year(CDate6(LocDtFim)) Then
                                GoTo proximo
                            ElseIf Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtFim)) OrElse Month(CDate6(glbSnapShot("DtTransferencia").Value)) <= Month(CDate6(LocDtFim)) Then
                                GoTo proximoHisLot
                            Else
                                GoTo proximo
                            End If
                        ElseIf (glbSnapShot("inTransferencia").Value = "O") Then
                            ' An "O" transfer dated after the start month or after the end month
                            ' skips the employee, e.g. for a period starting 03/2014, a transfer
                            ' in 05/2014 skips and one in 02/2014 is kept.
                            If (Year(CDate6(LocDtInicio)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) AndAlso (Year(CDate6(LocDtInicio)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(CDate6(LocDtInicio)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) OrElse
                               (Year(CDate6(LocDtFim)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) AndAlso (Year(CDate6(LocDtFim)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(CDate6(LocDtFim)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) Then
                                GoTo proximo
                            End If
                        End If

' Continue with the next transfer of the same contract.
proximoHisLot:

                        glbSnapShot.MoveNext()
                    Loop

                    ' Closed here because glbSnapShot is reused by the entity and company lookups
                    ' below.
                    glbSnapShot.Close()

                    ' Atos Legais
                    glbSQL = "Select TOP 1 * from MovimentoAtoLegal where CdMatricula = " & snpProcesso("cdMatricula").Value & " And SqContrato = " & snpProcesso("Sqcontrato").Value
                    ' TOP 1 with this ordering takes the act with the lowest document type, year
                    ' and number among this contract's acts of this movement type.
                    glbSQL = glbSQL & " and cdTipoMovimentoAto = 18 order by CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then
                        Exit Function
                    End If

                    If Not snpWk.EOF Then
                        ' The document number is put in a double-quoted literal, with its quotes
                        ' doubled by supDuplicaAspas.
                        glbSQL = "SELECT * FROM DocumentoLegal WHERE CdTipoDocumentoLegal = " & snpWk("CdTipoDocumentoLegal").Value & " and DtAnoDocumentoLegal = " & snpWk("DtAnoDocumentoLegal").Value & " and NrDocumentoLegal LIKE " & """" & supDuplicaAspas(snpWk("NrDocumentoLegal").Value) & """"
                        ' Execute the SQL
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk2) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Function
                        End If

                        ' A record is written only when both the act and its document exist;
                        ' otherwise the contract adds nothing.
                        If Not snpWk2.EOF Then
                            ' CPF as 11 digits with leading zeros, e.g. 1234567 becomes
                            ' "00001234567".
                            locRegistro = Format6(Format6(snpProcesso("nrCPF").Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0)
                            ' Document number left-padded with zeros to 11 characters plus "/" and
                            ' year, e.g. "45" from 2014 gives "00000000045/2014".
                            locRegistro = locRegistro & String6(11 - Len6(Mid$(RTrim(snpWk2("NrDocumentoLegal").Value), 1, 11)), "0") & Mid$(Trim$(snpWk2("NrDocumentoLegal").Value), 1, 11) & "/" & Format6(snpWk2("DtAnoDocumentoLegal").Value, "0000", 0, 0)
                            locRegistro = locRegistro & Format6(snpWk("DtInicioValidade").Value, "yyyymmdd", 0, 0)
                            ' A missing date is filled with 8 blanks so every later field keeps
                            ' its fixed position.
                            If IsDate6(snpWk2("DtPublicacao").Value) Then
                                locRegistro = locRegistro & Format6(snpWk2("DtPublicacao").Value, "yyyymmdd", 0, 0)
                            Else
                                locRegistro = locRegistro & Space(8)
                            End If
                            ' The description is cut to 255 characters, line breaks are removed,
                            ' and it is padded with blanks to 255.
                            If Trim(snpWk2("DsDocumentoLegal").Value) <> "" Then
                                glbItemSelect = Trim(Mid$(snpWk2("DsDocumentoLegal").Value, 1, 255))
                                glbItemSelect = TiraEnter(glbItemSelect)
                                If Len6(glbItemSelect) >= 255 Then
                                    locRegistro = locRegistro & supDuplicaAspas(glbItemSelect)
                                Else
                                    locRegistro = locRegistro & supDuplicaAspas(glbItemSelect) & Space(255 - Len6(glbItemSelect))
                                End If
                            Else
                                locRegistro = locRegistro & Space(255)
                            End If

                            ' Name without accents, cleaned, upper case, padded to 100 positions.
                            locNome = funTiraAcentuacao(snpProcesso("NmPessoa").Value)
                            locNome = LimpaDados(locNome, 1)
                            locNome = UCase(Trim(locNome))
                            locRegistro = locRegistro & locNome & Space(100 - Len6(locNome))
                            ' Registration followed by a two-digit contract, e.g. 1234 and 1 give
                            ' "123401", padded to 16.
                            glbItemSelect = Trim(CStr(snpProcesso("cdMatricula").Value) & Format6(snpProcesso("Sqcontrato").Value, "00", 0, 0))
                            locRegistro = locRegistro & (glbItemSelect & Space(16 - Len6(glbItemSelect)))

                            locRegistro = locRegistro & Trim(snpProcesso("nmLotacao").Value) & Space(100 - Len6(Trim(snpProcesso("nmLotacao").Value)))

                            ' The external entity comes from the cession row; a missing entity
                            ' still takes 100 blank positions.
                            glbSQL = "SELECT nmEntidade FROM EntidadeExterna WHERE cdEntidade = " & snpProcesso("Entidade").Value

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                                Exit Function
                            End If

                            If Not glbSnapShot.EOF Then
                                locRegistro = locRegistro & Trim(glbSnapShot("nmEntidade").Value) & Space(100 - Len6(Trim(glbSnapShot("nmEntidade").Value)))
                            Else
                                locRegistro = locRegistro & Space(100)
                            End If
                            glbSnapShot.Close()

                            ' Takes the company name from the first row of Empresa.
                            glbSQL = "SELECT nmEmpresa FROM Empresa"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                                Exit Function
                            End If

                            If Not glbSnapShot.EOF Then
                                locRegistro = locRegistro & Trim(glbSnapShot("NmEmpresa").Value) & Space(100 - Len6(Trim(glbSnapShot("NmEmpresa").Value)))
                            Else
                                locRegistro = locRegistro & Space(100)
                            End If
                            glbSnapShot.Close()

                            ' inPagamento 0 is written as "S"; any other value is written as "N".
                            locRegistro = locRegistro & IIf(snpProcesso("inPagamento").Value = 0, "S", "N")
                            glbItemSelect = BuscaDescricaoTabela("Cargo", snpProcesso("CdCargo").Value, "cdCargo", "dsCargo", True)
                            locRegistro = locRegistro & Trim(glbItemSelect) & Space(100 - Len6(Trim(glbItemSelect)))
                            ' 16 blank positions keep the fixed layout before the final date.
                            locRegistro = locRegistro & Space(16)
                            If IsDate6(snpWk("DtFinalValidade").Value) Then
                                locRegistro = locRegistro & Format6(snpWk("DtFinalValidade").Value, "yyyymmdd", 0, 0)
                            Else
                                locRegistro = locRegistro & Space(8)
                            End If
                            ' One line is written per accepted cession row.
                            FilePrintLine6(1, locRegistro)
                            '############################################
                            locTotalGerado = locTotalGerado + 1
                        End If
                        snpWk2.Close()
                    End If
                    snpWk.Close()
                End If
            End If

' Target of every filter that rejects the current row.
proximo:

            snpProcesso.MoveNext()
        Loop

        snpProcesso.Close()

        ' Fecha o Arquivo Texto
        FileClose6(locNroArquivo)

        '############################################

        'Caso tenha sido utilizada alguma tabela de trabalho - deleta a tabela criada
        If locTabelaWork <> "Funcionario" Then Call subTabWorkFuncionarioDelecao((locTabelaWork))

        'Coloca curso no formato normal
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Only a file with at least one record becomes the last generated file.
        If locTotalGerado > 0 Then
            locUltimoGerado = locTxtNomeArq
        End If

        ' A cancelled run keeps 0 even though records may already have been written.
        If Not locCancela Then GeraRecebimentoDisposicao = -1

    End Function

End Class
