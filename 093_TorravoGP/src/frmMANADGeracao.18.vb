Imports VB = Microsoft.VisualBasic
Imports SCG = System.Collections.Generic
Imports VBRUN = Microsoft.VisualBasic.CompilerServices
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports System.Windows.Forms

Partial Friend Class frmMANADGeracao
    Inherits GP.frmBase




    ''' <summary>
    ''' Builds one K300 record for the 13th-salary item. snpFuncionario and snpFichaFinanceira must
    ''' already sit on the employee and pay-item rows, and LocSeparador must be set. The fields are
    ''' appended in a fixed order, so moving a block shifts every later field.
    ''' </summary>
    Private Sub Gera_K300_13_Final()

        ' The record type opens the line. The same "K300" is stored again as CdRegistro on insert.
        locRegistro = "K300" & LocSeparador.Value

        If CType(chkIncluirTomador, VBLibrary.VB6CheckBox).Value <> 0 Then
            glbSQL = "Select EntidadeExterna.cdEntidade, EntidadeExterna.nmEntidade, EntidadeExterna.nrInscricao "
            glbSQL = glbSQL & " from HistoricoCedencia, EntidadeExterna "
            glbSQL = glbSQL & " where EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
            glbSQL = glbSQL & " and inPagamento = 0"
            glbSQL = glbSQL & " AND inCedido = 0"


            ' These values are joined without quotes, so they are read as numbers.
            glbSQL = glbSQL & " AND HistoricoCedencia.cdMatricula = " & snpFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " AND HistoricoCedencia.sqContrato = " & snpFuncionario("sqContrato").Value

            ' The upper bound is one month after dtAte less one day, e.g. dtAte 12/01/2023 gives
            ' 12/31/2023. Dates use mm/dd/yyyy inside # so the literal is read month first
            ' whatever the machine locale.
            glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, (VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte))), "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, (VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte))), "mm/dd/yyyy", 0, 0) & "#)"
            ' A cession with no end date counts if it started by the bound worked out from dtDe,
            ' not dtAte.
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, (VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe))), "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, (VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte))), "mm/dd/yyyy", 0, 0) & "#))"
            glbSQL = glbSQL & " group by EntidadeExterna.cdEntidade,EntidadeExterna.nrInscricao, nmEntidade"
            glbSQL = glbSQL & " order by EntidadeExterna.cdEntidade,EntidadeExterna.nmEntidade"

            ' If the query cannot be opened, the method leaves before any record is saved.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, modComum.snpWork) Then
                Exit Sub
            End If
            If Not modComum.snpWork.EOF Then
                ' The company number is padded to 14 digits and its first 8 kept, then the branch
                ' field is cut to 6 characters and padded to 6 digits, e.g. 12345678 and 1 give
                ' "0000001" and "000001".
                locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & LocSeparador.Value
            Else
                locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & LocSeparador.Value
            End If
        Else
            locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & LocSeparador.Value
        End If


        'Código da Rubrica / Exemplo: “33“
        '
        'Campo                   Tipo                      Tamanho            Entradas                Regras de Validação / Observação
        '05                          C                                 02                                 33                        Obrigatório.

        glbItemSelect = BuscaDescricao(locTabTipoFolha, 7, "cdTipoFolha", "cdTipoFolhaManard", "")
        ' Val turns an empty or non-numeric lookup result into 0, and format "0" adds no padding.
        locRegistro = locRegistro & VB6Methods.Format6(Val(glbItemSelect), "0", 0, 0) & LocSeparador.Value


        'Código do Estabelecimento do Trabalhador / Exemplo: AUGM
        '
        'Campo                   Tipo                      Tamanho            Entradas                Regras de Validação / Observação
        '07                            C                                 04                                 AUGM                 Obrigatório

        'Se a geração for agrupada, carrega o código da empresa + código da lotação.
        'Caso contrário, carrega apenas o código da lotação.


        If locGeraAgrupado = 1 Then
            ' In grouped generation the company code, padded to 4 digits (7 gives "0007"), goes
            ' before the workplace code so workplaces of different companies stay distinct.
            locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & Trim(snpFuncionario("cdLotacao").Value) & LocSeparador.Value

        Else
            locRegistro = locRegistro & Trim(snpFuncionario("cdLotacao").Value) & LocSeparador.Value

        End If

        'Código da Matrícula do Trabalhador / Exemplo: 0045686543542218
        '
        'Campo                   Tipo                      Tamanho            Entradas                Regras de Validação / Observação
        '08                            C                                16                                00456865435422/18      Obrigatório

        If locGeraAgrupado = 1 Then
            ' Same company prefix as the workplace field, followed by matrícula/contract, e.g.
            ' "0007" & "4568" & "/" & "1".
            locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value

        Else
            locRegistro = locRegistro & snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value

        End If

        ' When the selection covers more than one month, the year comes from locDtControle,
        ' otherwise from dtDe. Either way the field is "13" plus the year, e.g. "132023".
        ' locDtControle must be a string CDate can parse.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
            locRegistro = locRegistro & "13" & Year(CDate(locDtControle)) & LocSeparador.Value
        Else
            locRegistro = locRegistro & "13" & Year(CDate(dadosSelecaoFuncionario.dtDe)) & LocSeparador.Value

        End If

        'Código da Verba / Exemplo: 042

        'Verifica na tabela cadastradora de verbas se a verba da ficha esta vinculada a uma de nossas verbas. Caso esteja, deve ler qual é o código do sistema original.
        locAuxVerba = funVerificaVerba(locEmpresaAtual, snpFichaFinanceira("cdVerba").Value, "")
        locRegistro = locRegistro & locAuxVerba & LocSeparador.Value

        'Campo                   Tipo                      Tamanho            Entradas                Regras de Validação / Observação
        '09                            C                               033                     Rubrica X Verba         Variável.

        TiraEnter()

        ' The key is taken before the amount, category and tax flags are added. Records for the
        ' same employee, period and pay item therefore share a key whatever their amount.
        ' TiraEnter runs before this.
        locchave.Value = locRegistro

        '10. Valor da Verba Calculada / Exemplo: 123,25
        '
        'Campo                   Tipo                      Tamanho            Entradas                Regras de Validação / Observação
        '10                           N                            00009,02                 9[5]V99                    Obrigatório. Quando negativo não aceita sinal negativo

        locRegistro = locRegistro & VB6Methods.Format6(snpFichaFinanceira("Valor").Value, "######0.00", 0, 0) & LocSeparador.Value

        '11. Tipo de Categoria da Verba no Sistema Original / Exemplo: O
        '
        'Campo                   Tipo                      Tamanho            Entradas                Regras de Validação / Observação
        '11                            C                                01                                 B,F,M,P,Q,V:               Opcional.
        '                                                                                                       B = Base de cálculo
        '                                                                                                       O = Rubrica// tpCodigo = ‘F’
        '                                                                                                       P = Proventos// tpCodigo = ‘V’
        '                                                                                                       M = Descontos Mensais// tpCodigo = ‘D’
        '                                                                                                       Q = Descontos que não sejam mensais 'CR 69719

        Select Case snpFichaFinanceira("TpCategoria").Value
            ' The stored categories V and F are written as P and O. Every other value passes
            ' through unchanged.
            Case "V"                   'tipo Proveto
                locRegistro = locRegistro & ("P") & LocSeparador.Value
            Case "F"
                locRegistro = locRegistro & ("O") & LocSeparador.Value
            Case Else
                locRegistro = locRegistro & snpFichaFinanceira("TpCategoria").Value & LocSeparador.Value
        End Select


        'Verba Integra / Não Integra Base de Cálculo IRRF / Exemplo: S
        '
        'Campo                   Tipo                      Tamanho            Entradas                Regras de Validação / Observação
        '13                            C                                 01                                 N,S                           Obrigatório.

        locRegistro = locRegistro & snpFichaFinanceira("inBaseIRRF").Value & LocSeparador.Value


        'Base de Cálculo de INSS / Exemplo: S
        '
        'Campo                   Tipo                      Tamanho            Entradas                Regras de Validação / Observação
        '14                            C                                 01                                9, S, N, M, A               Obrigatório.
        '                                                                                                       9 = INCIDÊNCIA PARCIAL' quando temos um valor na CodVerba
        '                                                                                                       A = ALÍQUOTA' quando temos um valor na AliContr

        If snpFuncionario("tpINSS").Value = "E" Or snpFuncionario("tpINSS").Value = "N" Then
            ' When tpINSS is E or N, "9" replaces the pay item's own INSS flag. This last field
            ' gets no separator after it.
            locRegistro = locRegistro & "9"
        Else
            locRegistro = locRegistro & snpFichaFinanceira("inBasePS").Value
        End If

        ' Runs again after the final fields so the saved text and LocRegistro_300 carry the same
        ' content.
        TiraEnter()

        'Grava Registro com 300

        LocRegistro_300 = locRegistro

        ' Text values are wrapped in double quotes with embedded quotes doubled. Matrícula,
        ' contract, registration number and cdPessoa go in unquoted as numbers.
        glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
        glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia )  VALUES ( "
        glbSQL = glbSQL & """" & supDuplicaAspas(locchave.Value) & ""","
        glbSQL = glbSQL & """" & supDuplicaAspas("K300") & ""","
        glbSQL = glbSQL & snpFuncionario("cdMatricula").Value & ","
        glbSQL = glbSQL & snpFuncionario("sqContrato").Value & ","
        glbSQL = glbSQL & """" & supDuplicaAspas(locRegistro) & ""","
        glbSQL = glbSQL & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & ","
        glbSQL = glbSQL & snpFuncionario("cdPessoa").Value & ","
        glbSQL = glbSQL & """" & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & ""","
        ' The competence date saved is always dtDe, even when the selection spans several months.
        glbSQL = glbSQL & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & ")"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Inclusão, glbPlataforma)

    End Sub

End Class
