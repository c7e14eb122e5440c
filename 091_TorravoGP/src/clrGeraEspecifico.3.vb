' Generates the bank files and prints the bank record layouts for this controller, and handles the
' events of its selection controls. GeraGeral either calls Gera once, or calls it once per row of
' the Banestes branch list and then shows a summary of which branches were processed. LayoutCEF
' and LayoutBANCOOB print fixed-width record layouts as text tables through supImprimeLinha, using
' the shared locLinha as a blank line. Most combo handlers follow one pattern: Enter picks a
' default entry when nothing is selected, and Leave validates through supValidaCampo. Enter
' failures show a translated message, while Leave and Click failures go to supTrataErro.
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports GARMETIX.Febraban
Imports SUControls
Imports SUControls.modSUControls
Imports SULibrary.modSUDB
Imports SULibrary.modSUERROS
Imports SULibrary.modSUPRINT

Partial Public Class clrGeraEspecifico
    Inherits SULibrary.SUControlador


    Private Sub GeraGeral()
        ' Both result lists are cleared before anything runs, so the closing summary covers only
        ' this run. GeraGeral only prefixes and reads them, so they must be filled by the calls
        ' made between this reset and the message.
        glfFilialProcessada = ""
        glfFilialNaoProcessada = ""
        ' Per-branch mode needs both conditions: the bank combo at index 5 and the per-branch box
        ' checked. VB's And evaluates both sides. Every other combination takes the single-call
        ' path at the Else.
        If cboInBanco.ListIndex = 5 And chkEmitirPorFilial.Value = 1 Then
            ' The branch recordset is closed before the parametrization check and closed again
            ' after the loop, so neither the check nor the next run starts with it still open from
            ' a previous pass.
            snpFilialBanestes.Close()
            ' When the check returns True, generation is abandoned for every branch and no summary
            ' message is shown.
            If funFilialSemParametrizacaoBanestes() = True Then
                Exit Sub
            End If
            ' The loop starts from the first row and calls Gera once per row until EOF. Gera takes
            ' no arguments, so the current row of glfListaFiliaisBanestes is the only thing that
            ' differs between calls. An empty list produces no Gera call.
            glfListaFiliaisBanestes.MoveFirst()
            While glfListaFiliaisBanestes.EOF = False
                Gera()
                glfListaFiliaisBanestes.MoveNext()
            End While
            snpFilialBanestes.Close()
            ' The summary appears only if at least one list has content. When both stay empty, the
            ' user sees nothing.
            If glfFilialProcessada <> "" Or glfFilialNaoProcessada <> "" Then
                If glfFilialNaoProcessada <> "" Then
                    ' The "NÃO gerado" heading is added only when some branch failed. The message
                    ' then reads: processed heading, processed list, a carriage return, then this
                    ' failed block. With no failures it ends after the processed list.
                    glfFilialNaoProcessada = "Arquivo Bancário NÃO gerado para as Filiais:" & Chr(13) & glfFilialNaoProcessada
                End If
                ' Chr(13) separates the lines of the message. The exclamation icon is used whether
                ' or not any branch failed.
                supSMsgBox("Arquivo Bancário gerado para as Filiais:" & Chr(13) & glfFilialProcessada & Chr(13) & glfFilialNaoProcessada, vbExclamation)
            End If
        Else
            ' The single-file path calls Gera once and shows no per-branch summary.
            Gera()
        End If
        Exit Sub
TrataErro:
        ' supVerificaErro decides the recovery. A result of 1 retries the failing statement, 2
        ' continues with the statement after it, and any other value leaves the method.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Resume Next
            Case Else
                Exit Sub
        End Select
        supLimpaForm(Form)
        Screen6.MousePointer = vbNormal
        Exit Sub
    End Sub
    ''' <summary>
    ''' Prints the CEF layout as three tables: the A header, the E debit/credit detail and the Z
    ''' trailer. Each table lists start position, size, end position, type (A alphanumeric, N
    ''' numeric) and meaning. In every row end = start + size − 1; for the agreement code, 003 + 020
    ''' − 1 = 022. All three records finish at position 150.
    ''' </summary>
    Private Sub LayoutCEF()
        ' locLinha is overwritten with 132 spaces and printed as the blank separator line between
        ' headings and tables.
        locLinha = Space(132)

        supImprimeLinha("REGISTRO A - HEADER", "")
        supImprimeLinha(locLinha, "")
        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")
        supImprimeLinha("| posição  | tamanho | posicao | tipo |  descrição/conteudo                                                            |", "")
        supImprimeLinha("| inicial  |         |  final  |      |                                                                                |", "")
        supImprimeLinha("|----------|---------|---------|------|--------------------------------------------------------------------------------|", "")
        supImprimeLinha("|   001    |   001   |   001   |  A   | Código do registro = 'A'                                                       |", "")
        supImprimeLinha("|   002    |   001   |   002   |  N   | Código da Remessa                                                              |", "")
        supImprimeLinha("|   003    |   020   |   022   |  A   | Código do convênio                                                             |", "")
        supImprimeLinha("|   023    |   020   |   042   |  A   | Nome da Empresa                                                                |", "")
        supImprimeLinha("|   043    |   003   |   045   |  N   | Código do Banco = '104'                                                        |", "")
        supImprimeLinha("|   046    |   020   |   065   |  A   | Nome do Banco                                                                  |", "")
        supImprimeLinha("|   066    |   008   |   073   |  N   | Data do Movimento                                                              |", "")
        supImprimeLinha("|   074    |   006   |   079   |  N   | Número seqüencial do arquivo                                                   |", "")
        supImprimeLinha("|   080    |   002   |   081   |  N   | Versão do layout                                                               |", "")
        supImprimeLinha("|   082    |   017   |   098   |  A   | Identificação do Serviço                                                       |", "")
        supImprimeLinha("|   099    |   016   |   114   |  N   | Conta Compromisso                                                              |", "")
        supImprimeLinha("|   115    |   001   |   115   |  A   | Identificação do Ambiente Cliente                                              |", "")
        supImprimeLinha("|   116    |   001   |   116   |  A   | Identificação do Ambiente Caixa                                                |", "")
        supImprimeLinha("|   117    |   027   |   143   |  A   | Reservado para o futuro ('filler')                                             |", "")
        supImprimeLinha("|   144    |   006   |   149   |  N   | Número Seqüencial do Registro                                                  |", "")
        supImprimeLinha("|   150    |   001   |   150   |  A   | Reservado para o futuro ('filler')                                             |", "")
        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")
        supImprimeLinha(locLinha, "")

        ' Each E record carries one debit or credit for a client. The movement code sits in the
        ' final position 150, after the sequential number at 144–149.
        supImprimeLinha("REGISTRO 'E' - DÉBITO OU CRÉDITO EM CONTA CORRENTE", "")
        supImprimeLinha(locLinha, "")
        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")
        supImprimeLinha("| posição  | tamanho | posicao | tipo |  descrição/conteudo                                                            |", "")
        supImprimeLinha("| inicial  |         |  final  |      |                                                                                |", "")
        supImprimeLinha("|----------|---------|---------|------|--------------------------------------------------------------------------------|", "")
        supImprimeLinha("|   001    |   001   |   001   |  A   | Código do registro = 'E'                                                       |", "")
        supImprimeLinha("|   002    |   025   |   026   |  A   | Identificação do cliente na Empresa                                            |", "")
        supImprimeLinha("|   027    |   004   |   030   |  N   | Agência para débito/crédito                                                    |", "")
        supImprimeLinha("|   031    |   014   |   044   |  A   | Identificação do cliente no Banco                                              |", "")
        supImprimeLinha("|   045    |   008   |   052   |  N   | Data do vencimento                                                             |", "")
        supImprimeLinha("|   053    |   015   |   067   |  N   | Valor do débito/crédito                                                        |", "")
        supImprimeLinha("|   068    |   002   |   069   |  A   | Código da moeda                                                                |", "")
        supImprimeLinha("|   070    |   060   |   129   |  A   | Uso da Empresa                                                                 |", "")
        supImprimeLinha("|   130    |   006   |   135   |  N   | Número do Agendamento Cliente                                                  |", "")
        supImprimeLinha("|   136    |   008   |   143   |  A   | Reservado para o futuro ('filler')                                             |", "")
        supImprimeLinha("|   144    |   006   |   149   |  N   | Número Seqüencial do Registro                                                  |", "")
        supImprimeLinha("|   150    |   001   |   150   |  N   | Código do movimento                                                            |", "")
        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")

        ' The trailer holds the total record count (6 digits) and total value (17 digits). It
        ' keeps the same sequential-number slot at 144–149 as the A and E records.
        supImprimeLinha("REGISTRO 'Z' - TRAILLER", "")
        supImprimeLinha(locLinha, "")
        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")
        supImprimeLinha("| posição  | tamanho | posicao | tipo |  descrição/conteudo                                                            |", "")
        supImprimeLinha("| inicial  |         |  final  |      |                                                                                |", "")
        supImprimeLinha("|----------|---------|---------|------|--------------------------------------------------------------------------------|", "")
        supImprimeLinha("|   001    |   001   |   001   |  A   | Código do registro = 'Z'                                                       |", "")
        supImprimeLinha("|   002    |   006   |   007   |  N   | Total de registro do arquivo                                                   |", "")
        supImprimeLinha("|   008    |   017   |   024   |  N   | Valor total dos registros do arquivo                                           |", "")
        supImprimeLinha("|   025    |   119   |   143   |  A   | Reservado para o futuro                                                        |", "")
        supImprimeLinha("|   144    |   006   |   149   |  N   | Número Seqüencial do Registro                                                  |", "")
        supImprimeLinha("|   150    |   001   |   150   |  N   | Reservado para o futuro                                                        |", "")
        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")

    End Sub
    ''' <summary>
    ''' Prints the BANCOOB layout as a header, a detail and a trailer table in the same column
    ''' format as LayoutCEF. The detail and trailer tables run to position 200. The header table
    ''' lists fields only up to position 038.
    ''' </summary>
    Private Sub LayoutBANCOOB()
        ' Same blank separator line as in LayoutCEF. It is reassigned here so this layout can be
        ' printed on its own.
        locLinha = Space(132)

        supImprimeLinha("REGISTRO HEADER", "")
        supImprimeLinha(locLinha, "")
        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")
        supImprimeLinha("| posição  | tamanho | posicao | tipo |  descrição/conteudo                                                            |", "")
        supImprimeLinha("| inicial  |         |  final  |      |                                                                                |", "")
        supImprimeLinha("|----------|---------|---------|------|--------------------------------------------------------------------------------|", "")
        supImprimeLinha("|   001    |   001   |   001   |  N   | Identificação Registro                                                         |", "")
        supImprimeLinha("|   002    |   001   |   002   |  N   | Tipo de Arquivo                                                                |", "")
        supImprimeLinha("|   003    |   003   |   005   |  N   | Banco                                                                          |", "")
        supImprimeLinha("|   006    |   004   |   009   |  N   | Agência Destino                                                                |", "")
        supImprimeLinha("|   010    |   007   |   016   |  N   | Código da Empresa Convêniada na Cooperativa                                    |", "")
        supImprimeLinha("|   017    |   010   |   026   |  A   | Identificação Usada pela Empresa                                               |", "")
        supImprimeLinha("|   027    |   002   |   028   |  N   | Código da Movimentação                                                         |", "")
        supImprimeLinha("|   029    |   002   |   030   |  A   | Destino da Movimentação                                                        |", "")
        supImprimeLinha("|   031    |   008   |   038   |  N   | Data da Movimentação                                                           |", "")
        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")

        supImprimeLinha(locLinha, "")
        supImprimeLinha("DETALHE", "")
        supImprimeLinha(locLinha, "")

        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")
        supImprimeLinha("| posição  | tamanho | posicao | tipo |  descrição/conteudo                                                            |", "")
        supImprimeLinha("| inicial  |         |  final  |      |                                                                                |", "")
        supImprimeLinha("|----------|---------|---------|------|--------------------------------------------------------------------------------|", "")
        supImprimeLinha("|   001    |   001   |   001   |  N   | Identificação Registro                                                         |", "")
        supImprimeLinha("|   002    |   001   |   002   |  A   | Tipo de Movimentação                                                           |", "")
        supImprimeLinha("|   003    |   010   |   012   |  N   | Identificação do Cliente na Cooperativa                                        |", "")
        supImprimeLinha("|   013    |   040   |   052   |  A   | Nome Cliente                                                                   |", "")
        supImprimeLinha("|   053    |   014   |   066   |  N   | CPF/CGC Cliente                                                                |", "")
        supImprimeLinha("|   067    |   012   |   078   |  A   | Identificação da Operação                                                      |", "")
        supImprimeLinha("|   079    |   003   |   081   |  N   | Número da Parcela                                                              |", "")
        supImprimeLinha("|   082    |   020   |   101   |  A   | Identificação Cliente na Empresa                                               |", "")
        supImprimeLinha("|   102    |   010   |   111   |  A   | Número Documento                                                               |", "")
        ' The posting amount spans 17 positions, from 112 to 128. The cooperative-use area then
        ' fills 129 + 72 − 1 = 200.
        supImprimeLinha("|   112    |   017   |   128   |  N   | Valor Lançamento                                                               |", "")
        supImprimeLinha("|   129    |   072   |   200   |  A   | Uso da Cooperativa                                                             |", "")
        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")
        supImprimeLinha("TRAILLER", "")
        supImprimeLinha(locLinha, "")
        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")
        supImprimeLinha("| posição  | tamanho | posicao | tipo |  descrição/conteudo                                                            |", "")
        supImprimeLinha("| inicial  |         |  final  |      |                                                                                |", "")
        supImprimeLinha("|----------|---------|---------|------|--------------------------------------------------------------------------------|", "")
        supImprimeLinha("|   001    |   001   |   001   |  N   | Identificação do Registro                                                      |", "")
        ' The trailer keeps separate count and value totals for debits and for credits. The filler
        ' from 046 over 155 positions ends at 046 + 155 − 1 = 200.
        supImprimeLinha("|   002    |   005   |   006   |  N   | Quantidade Total Lançamentos a Débito                                          |", "")
        supImprimeLinha("|   007    |   017   |   023   |  N   | Valor Total Lançamentos a Débito                                               |", "")
        supImprimeLinha("|   024    |   005   |   028   |  N   | Quantidade Total Lançamentos a Crédito                                         |", "")
        supImprimeLinha("|   029    |   017   |   045   |  N   | Valor Total Lançamentos a Crédito                                              |", "")
        supImprimeLinha("|   046    |   155   |   200   |  A   | Filler                                                                         |", "")
        supImprimeLinha("------------------------------------------------------------------------------------------------------------------------", "")
        Exit Sub
    End Sub
    Public Sub cboAmbienteCaixa_Enter()
        On Error GoTo TrataErro
        ' With nothing selected (ListIndex −1), the first entry becomes the default as focus
        ' arrives. An existing choice is left alone.
        If cboAmbienteCaixa.ListIndex = -1 Then
            cboAmbienteCaixa.ListIndex = 0
        End If
        Exit Sub
TrataErro:
        ' Errors on Enter only show the translated message, while errors on Leave go through
        ' supTrataErro.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub cboAmbienteCaixa_Leave()
        On Error GoTo TrataErro
        ' The result of supValidaCampo is not checked here; the field is validated and the method
        ' ends either way.
        supValidaCampo(cboAmbienteCaixa)
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub cboAmbienteCliente_Enter()
        On Error GoTo TrataErro
        If cboAmbienteCliente.ListIndex = -1 Then
            cboAmbienteCliente.ListIndex = 0
        End If
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub cboAmbienteCliente_Leave()
        On Error GoTo TrataErro
        supValidaCampo(cboAmbienteCliente)
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub cbocdMovimento_Enter()
        On Error GoTo TrataErro
        If cbocdMovimento.ListIndex = -1 Then
            cbocdMovimento.ListIndex = 0
        End If
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub cbocdMovimento_Leave()
        On Error GoTo TrataErro
        supValidaCampo(cbocdMovimento)
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub cboCdOperacao_Enter()
        On Error GoTo TrataErro
        If cbocdOperacao.ListIndex = -1 Then
            cbocdOperacao.ListIndex = 0
        End If
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub cboCdOperacao_Leave()
        On Error GoTo TrataErro
        supValidaCampo(cbocdOperacao)
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub cboEmissao_Click()
        On Error GoTo TrataErro
        ' The update checkbox is usable only for emission option 1. Any other choice disables it
        ' and also clears it, so a check made earlier cannot carry over to another option.
        If cboEmissao.ListIndex = 1 Then
            chkAtualiza.Enabled = True
        Else
            chkAtualiza.Enabled = False
            chkAtualiza.Value = 0
        End If
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub cboEmissao_Enter()
        On Error GoTo TrataErro
        If cboEmissao.ListIndex = -1 Then
            ' Unlike most combos here, the default is index 1, the option that enables chkAtualiza
            ' in cboEmissao_Click.
            cboEmissao.ListIndex = 1
        End If
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub cboEmissao_Leave()
        On Error GoTo TrataErro
        ' Validation is skipped when focus is moving to either date button, so the user can reach
        ' them without first satisfying this field.
        If Form.ActiveControl6 Is cmdDataLiquido Then
            Exit Sub
        End If
        If Form.ActiveControl6 Is cmdDataLiquidoAte Then
            Exit Sub
        End If

        If Not supValidaCampo(cboEmissao) Then
            Exit Sub
        End If
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub cboEmissaoBloq_Click()
        On Error GoTo TrataErro
        ' Same rule as cboEmissao_Click, applied to the blocked-emission combo and its own update
        ' checkbox.
        If cboEmissaoBloq.ListIndex = 1 Then
            chkAtualizaBloq.Enabled = True
        Else
            chkAtualizaBloq.Enabled = False
            chkAtualizaBloq.Value = 0
        End If
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub cboEmissaoBloq_Enter()
        On Error GoTo TrataErro
        If cboEmissaoBloq.ListIndex = -1 Then
            ' The default is index 1 here too, matching the option that enables chkAtualizaBloq.
            cboEmissaoBloq.ListIndex = 1
        End If
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub cboEmissaoBloq_Leave()
        On Error GoTo TrataErro
        ' Pending window events are processed before validation runs.
        DoEvents6()
        If Not supValidaCampo(cboEmissaoBloq) Then
            Exit Sub
        End If
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub cboInBanco_Change()
        On Error GoTo TrataErro
        ' Change, Click and Scroll all call subAtualizaBancoSelecionado, so every way the bank
        ' selection can move refreshes the state that depends on it.
        subAtualizaBancoSelecionado()
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub cboInBanco_Click()
        On Error GoTo TrataErro
        subAtualizaBancoSelecionado()
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub cboInBanco_Enter()
        On Error GoTo TrataErro
        If cboInBanco.ListIndex = -1 Then
            cboInBanco.ListIndex = 0
        End If
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub cboInBanco_Leave()
        On Error GoTo TrataErro
        ' A failed validation stops here, so the Layout and Gera buttons stay in their previous
        ' state and the credit installation is not read.
        If Not supValidaCampo(cboInBanco) Then
            Exit Sub
        End If
        ' The selection is defaulted again after validation, so the code below always works with a
        ' real entry.
        If cboInBanco.ListIndex = -1 Then
            cboInBanco.ListIndex = 0
        End If
        ' The credit installation is read for the chosen bank before the Layout button is enabled.
        LeInstalacaoCredito()
        sbbButtonBar.Buttons.Item("Layout").Enabled = True
        ' Bank entries 3 and 4 send focus to the bank-code field first. All other banks go
        ' straight to the file-name field.
        If cboInBanco.ListIndex = 3 Or cboInBanco.ListIndex = 4 Then
            supVoltaCampo(mskcdBanco)
        Else
            supVoltaCampo(txtNmArquivo_001)
        End If
        ' The Gera button is enabled only after validation, the installation read and the focus
        ' move have all run without error.
        sbbButtonBar.Buttons.Item("Gera").Enabled = True
        subAtualizaBancoSelecionado()
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub cboInBanco_Scroll()
        On Error GoTo TrataErro
        subAtualizaBancoSelecionado()
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub cboTpBeneficiario_Enter()
        On Error GoTo TrataErro
        If cboTpBeneficiario.ListIndex = -1 Then
            cboTpBeneficiario.ListIndex = 0
        End If
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub cboTpBeneficiario_Leave()
        On Error GoTo TrataErro
        supValidaCampo(cboTpBeneficiario)
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub cboTpCalculo_Enter()
        On Error GoTo TrataErro
        ' Clearing the sequence list on entry stops it from still showing entries for a previous
        ' calculation type. It is reloaded when the user leaves the type combo.
        cboSqCalculo.Clear()
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub cboTpCalculo_Leave()
        On Error GoTo TrataErro
        ' The chosen text is turned into a calculation-type code in locTpCalculo. The next line
        ' uses that code to load the sequence combo.
        cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
        ' The movement date is formatted as mm/yyyy, so only its month and year choose which
        ' sequences are loaded; the day has no effect.
        cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, Format6(LocDtMovimento, "mm/yyyy", 0, 0))
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub cboTpFavorecido_Enter()
        On Error GoTo TrataErro
        ' The first entry becomes the default when no beneficiary type is selected yet.
        If cboTpFavorecido.ListIndex = -1 Then
            cboTpFavorecido.ListIndex = 0
        End If
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

End Class
