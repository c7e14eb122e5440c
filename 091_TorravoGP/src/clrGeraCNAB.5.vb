' Prepares the CNAB file-generation screen: it loads the bank, calculation and emission lists,
' seeds the employee-selection options, and resets every field and counter to a blank state.
' Form_Load runs once to fill the lists and defaults. Form_Paint triggers the first general
' clean-up. sbbButtonBar_Limpa restores the fields and counters between generations.
' sbbButtonBar_Limpa, cmdSeleciona_Click and Form_Load each run the same one-row probe of
' HistoricocreditoBloqueado, which decides whether the blocked-credit frame is usable.
' CriaTabelaTemp and DestroiTabelaTemp create and drop the work table named by
' LocTabelaLiquidoTemp, so both must see the same name.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary

Partial Public Class clrGeraCNAB
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns the screen to its starting state: it clears bank, date, account-type and convenio
    ''' inputs, zeroes the file, lot and total counters, and sets the credit date to today.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            picTabs.Enabled = True
            sbbButtonBar.Enabled = True
            mskcdTipoContaCorrente_002.Caption = "Tipo da Conta:"
            mskcdTipoContaCorrente_003.Caption = "Tipo da Conta:"

            mskdtCredito.Clear()
            mskcdBanco.Clear()
            mskcdAgencia.Clear()
            mskcdBanco.Description = ""
            mskcdAgencia.Description = ""
            locchave = ""
            txtMotivoPagamento.Clear()

            ' The bank selection is reset to -1 here, so the subHabilitaGeraSantander call further
            ' down always receives -1 from this method.
            cboInBanco.ListIndex = -1
            locBanco = 0

            mskDataPagamentoDe.Clear()
            mskDataPagamentoAte.Clear()

            cboEmissao.ListIndex = -1
            cboEmissaoBloq.ListIndex = -1
            chkAtualiza.Value = 0
            chkAtualizaBloq.Value = 0
            chkAtualiza.Enabled = False
            chkAtualizaBloq.Enabled = False
            chkIgnoraBloqueado.Value = 0

            cboInForma.ListIndex = -1
            cboInForma.Enabled = True
            ' The chkForma boxes are enabled here but disabled again further down, so the later
            ' assignment is the state they end with.
            chkForma_000.Enabled = True
            chkForma_001.Enabled = True
            chkForma_002.Enabled = True
            chkForma_003.Enabled = True
            chkForma_004.Enabled = True
            txtCdOperacao_000.Enabled = True
            txtCdOperacao_001.Enabled = True
            txtCdOperacao_002.Enabled = True
            txtCdOperacao_003.Enabled = True
            txtCdOperacao_004.Enabled = True
            mskcdTipoContaCorrente_000.Enabled = True
            mskcdTipoContaCorrente_001.Enabled = True
            mskcdTipoContaCorrente_002.Enabled = True
            mskcdTipoContaCorrente_003.Enabled = True
            mskcdTipoContaCorrente_004.Enabled = True

            chkForma_000.Value = 0
            chkForma_001.Value = 0
            chkForma_002.Value = 0
            chkForma_003.Value = 0
            chkForma_004.Value = 0
            txtCdOperacao_000.Clear()
            txtCdOperacao_001.Clear()
            txtCdOperacao_002.Clear()
            txtCdOperacao_003.Clear()
            txtCdOperacao_004.Clear()
            txtNrContaSegB.Clear()

            'BB 240 POSICOES
            txtIndFuncional.Clear()
            mskcdTipoContaCorrente_000.Clear()
            mskcdTipoContaCorrente_001.Clear()
            mskcdTipoContaCorrente_002.Clear()
            mskcdTipoContaCorrente_003.Clear()
            mskcdTipoContaCorrente_004.Clear()
            mskcdTipoContaCorrente_000.Description = ""
            mskcdTipoContaCorrente_001.Description = ""
            mskcdTipoContaCorrente_002.Description = ""
            mskcdTipoContaCorrente_003.Description = ""
            mskcdTipoContaCorrente_004.Description = ""

            'BB 240 POSICOES
            If supAmbienteDesktop() Then
                btnSelecaoTipoConta_000.BackColor = SystemColors.Control
                SetaDadosGravado(0, False)
                btnSelecaoTipoConta_001.BackColor = SystemColors.Control
                SetaDadosGravado(1, False)
                btnSelecaoTipoConta_002.BackColor = SystemColors.Control
                SetaDadosGravado(2, False)
                btnSelecaoTipoConta_003.BackColor = SystemColors.Control
                SetaDadosGravado(3, False)
                btnSelecaoTipoConta_004.BackColor = SystemColors.Control
                SetaDadosGravado(4, False)
            End If

            btnSelecaoTipoConta_000.Enabled = True
            btnSelecaoTipoConta_001.Enabled = True
            btnSelecaoTipoConta_002.Enabled = True
            btnSelecaoTipoConta_003.Enabled = True
            btnSelecaoTipoConta_004.Enabled = True
            fraBB.Enabled = False
            chkForma_000.Enabled = False
            chkForma_001.Enabled = False
            chkForma_002.Enabled = False
            chkForma_003.Enabled = False
            chkForma_004.Enabled = False
            fraOutrosBancos.Enabled = False

            chkMatricula.Value = 0
            chkContrato.Value = 0

            fraBEMGE.Enabled = False
            txtNrConvenioEmpresa.Clear()
            txtNrConvenioLote.Clear()
            txtNrSqArquivo.Clear()
            txtNrAgenciadebito.Clear()
            txtDigitoAgencia.Clear()
            txtNrContaDebito.Clear()
            txtDigitoConta.Clear()
            txtDigitoAgenciaContaREAL.Clear()

            txtCdCompensacao.Clear()

            locNmArquivo = ""
            txtNmArquivo.Clear()
            ' The lot, sequence and total counters start again from zero, so the next generated
            ' file begins its numbering fresh rather than continuing the previous run.
            locNrLote = 0
            locSomaNrLote = 0

            locSqRegistro = 0
            locTotalRegistro = 0
            locTotalRegSantander = 0
            locTotalCreditos = 0
            locqtResumo = 0
            locvlResumo = 0

            txtNrConvenioEmpresa.Caption = "Código do Convênio da Empresa:"

            ' The generate button is looked up by its key "Gera" in the Buttons collection, so
            ' renaming that key in the bar would break this line.
            sbbButtonBar.Buttons("Gera").Enabled = True

            chkSegBparaCC.Enabled = False
            chkSegBparaCC.Value = 0
            chkVerificaCPF.Value = 0
            chkVerificaCPF.Enabled = False

            subHabilitaGeraSantander(cboInBanco.ListIndex)

            supVoltaCampo(mskdtCredito)

            pnlProcesso.Visible = False
            pnlProgresso.Visible = False
            cmdCancela.Visible = False

            ' The credit date was cleared above and is now refilled with today's date as
            ' dd/mm/yyyy, so the field never stays empty after a reset.
            mskdtCredito.Text = Format6(Now, "dd/mm/yyyy")

            chkGeraFuncionarioSemCC.Value = 0
            chkGeraFuncionarioSemCC.Enabled = False
            msknrDiasDisponibilizacao.Clear()

            chkHolerite.Value = 0
            lstMensagem.Clear()
            lstPrioridade.Clear()
            mskcdMensagemGeral.Clear()
            mskcdMensagemAniversario.Clear()

            chkBBParticularidades.Visible = False
            txtTpCompromisso.Visible = False
            txtCdTpCompromisso.Visible = False
            txtParTransmissao.Visible = False
            txtTpOperacaoConta.Visible = False
            txtAmbienteCliente.Visible = False
            '----------------------------------------------------

            fraCreditoBloqueado.Enabled = False
            glffraCreditoBloqueadoEnable = False

            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled

            ' TOP 1 only checks whether any blocked-credit history exists at all; the matricula
            ' value itself is never read.
            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "

            ' If the query fails the method leaves at once, so the frame stays disabled and the
            ' recordset close below is skipped.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CADASTRO, glbPlataforma) Then Exit Sub

            ' When the probe returns a row, this path also enables the blocked-emission combo,
            ' unlike the same probe in cmdSeleciona_Click.
            If Not glbSnapShot.EOF Then
                fraCreditoBloqueado.Enabled = True
                glffraCreditoBloqueadoEnable = True

                chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
                lblSelecao.Enabled = fraCreditoBloqueado.Enabled

                cboEmissaoBloq.Enabled = True
            End If

            glbSnapShot.Close()
            '-----------------------------------------------------

        Catch ex As Exception
            ' Any exception is handed to supTrataErro with the VB Err object, and the method then
            ' returns without completing the remaining resets.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the selection options, shows the employee selection form, and then derives the movement
    ''' month from the chosen end date.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try

            ' Here the functional-situation filter is shown ("S"), whereas Form_Load sets it to
            ' "N".
            dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "S"
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            ' The code reads dadosSelecaoFuncionario.dtAte right after Show returns, so it depends
            ' on the selection form having written the chosen period back into that object.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskdtMovimento.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
            ' The movement date is pinned to day 01 of the selected month; for example, an end
            ' date of 31/05 gives a movement month of 05 and a movement date of 01/05 of that
            ' year.
            locDtMovimento = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
            If IsDate6(mskDataPagamentoDe.Text) Then
                ' Both dates are reduced to yyyy/mm before comparing, so only the year and month
                ' matter. A payment-from date in June against a May movement clears both payment
                ' fields, while any day in May keeps them.
                If CDate6(Format6(locDtMovimento, "yyyy/mm")) <> CDate6(Format6(mskDataPagamentoDe.Text, "yyyy/mm")) Then
                    mskDataPagamentoDe.Clear()
                    mskDataPagamentoAte.Clear()
                End If
            End If

            ' The blocked-credit availability is re-probed after every selection, but unlike the
            ' reset routine it does not touch cboEmissaoBloq.
            fraCreditoBloqueado.Enabled = False
            glffraCreditoBloqueadoEnable = False
            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled

            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CADASTRO, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then
                fraCreditoBloqueado.Enabled = True
                glffraCreditoBloqueadoEnable = True
                lblSelecao.Enabled = fraCreditoBloqueado.Enabled
                chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
            End If

            glbSnapShot.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Builds a CREATE TABLE statement for the work table named by LocTabelaLiquidoTemp and runs it
    ''' as a command. Columns are appended one per line, each ending in a comma except the last,
    ''' which precedes the closing bracket.
    ''' </summary>
    Private Sub CriaTabelaTemp()
        'CRIA TABELA TEMPORARIA
        '-------------------------
        glbSQL = "CREATE TABLE " & LocTabelaLiquidoTemp & " ("

        glbSQL = glbSQL & "CdPessoa FLOAT,"

        glbSQL = glbSQL & "Nmfuncionario VARCHAR(50) NULL, "

        glbSQL = glbSQL & "nrCpf FLOAT, "

        glbSQL = glbSQL & "dtNascimento DATETIME, "

        glbSQL = glbSQL & "cdLotacao VARCHAR(50),"

        glbSQL = glbSQL & "cdLocal SMALLINT NULL, "

        glbSQL = glbSQL & "vlParcela FLOAT, "

        glbSQL = glbSQL & "inPago VARCHAR(1), "

        glbSQL = glbSQL & "dtCompetencia DATETIME , "

        glbSQL = glbSQL & "dtPagamento DATETIME, "

        glbSQL = glbSQL & "tpPensao SMALLINT, "

        glbSQL = glbSQL & "cdBeneficiario SMALLINT, "

        glbSQL = glbSQL & "inLiquido SMALLINT, "

        glbSQL = glbSQL & "cdFilial SMALLINT, "

        glbSQL = glbSQL & "CdMatricula INTEGER, "

        glbSQL = glbSQL & "SqContrato SMALLINT, "

        glbSQL = glbSQL & "dtAdmissao DATETIME, "

        glbSQL = glbSQL & "nrAgenciaContaCorrente SMALLINT, "

        glbSQL = glbSQL & "nrBancoContaCorrente SMALLINT, "

        ' The account number is held as text of up to 12 characters and its check digit as up to
        ' 2, so leading zeros and letter digits survive.
        glbSQL = glbSQL & "nrContaCorrente VARCHAR(12), "

        glbSQL = glbSQL & "dgContaCorrente VARCHAR(2), "

        glbSQL = glbSQL & "cdTipoContaCorrente SMALLINT, "

        glbSQL = glbSQL & "cdTipoContaDOCOP SMALLINT, "

        glbSQL = glbSQL & "cdCargo SMALLINT, "

        glbSQL = glbSQL & "CdMunicipio FLOAT, "

        glbSQL = glbSQL & "cdUf SMALLINT, "

        glbSQL = glbSQL & "cdPais SMALLINT, "

        glbSQL = glbSQL & "cdLogradouro SMALLINT, "

        glbSQL = glbSQL & "nrSegmento SMALLINT, "

        glbSQL = glbSQL & "DsComplLogradouro VARCHAR(30),"

        glbSQL = glbSQL & "nrEndereco FLOAT,"

        glbSQL = glbSQL & "nrInscricao FLOAT, "

        glbSQL = glbSQL & "nmFilial VARCHAR(50), "

        glbSQL = glbSQL & "nmBanco VARCHAR(50), "

        glbSQL = glbSQL & "nmAgencia VARCHAR(50), "

        glbSQL = glbSQL & "dgAgencia VARCHAR(1), "

        glbSQL = glbSQL & "nrSequencia SMALLINT, "

        ' This is the final column and has no trailing comma; any column added after it must add a
        ' comma here to keep the SQL valid.
        glbSQL = glbSQL & "sqHabilitacao SMALLINT "

        glbSQL = glbSQL & ")"

        ' The ExecucaoComando type runs the statement without reading rows back; on failure the
        ' method simply ends, because nothing follows the call.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecucaoComando, glbPlataforma) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Drops the work table, so LocTabelaLiquidoTemp must hold the same name it held when
    ''' CriaTabelaTemp ran.
    ''' </summary>
    Private Sub DestroiTabelaTemp()

        glbSQL = "Drop Table " & LocTabelaLiquidoTemp

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecucaoComando, glbPlataforma) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Runs once when the form opens: it fills the combos and the bank code array, prepares the
    ''' employee-selection defaults and dates, probes for blocked credits, and finally creates the
    ''' CNAB 240 selection object.
    ''' </summary>
    Public Sub Form_Load()

        Dim locJulho As Short
        Try

            ' The five recorded-data flags, numbered 000 to 004, start as False before anything on
            ' the form is touched.
            dados_gravados_000 = False
            dados_gravados_001 = False
            dados_gravados_002 = False
            dados_gravados_003 = False
            dados_gravados_004 = False

            Call ajustaPropriedadesPadrao(Form)

            mskcdBanco.Description = ""
            mskcdAgencia.Description = ""

            'BB 240 POSICOES
            If supAmbienteDesktop() Then
                PicGeral.BorderStyle = 0
                picForma.BorderStyle = 0
            End If

            Call TrocaTab(picTabs, 0)

            chkVerificaCPF.Enabled = False

            chkBBParticularidades.Visible = False
            txtTpCompromisso.Visible = False
            txtCdTpCompromisso.Visible = False
            txtParTransmissao.Visible = False
            txtTpOperacaoConta.Visible = False
            txtAmbienteCliente.Visible = False
            '----------------------------------------------------

            TpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, locJulho)
            ' TpCalculoCarregarTabela fills the combo and returns through locJulho the index that
            ' is then selected; locJulho starts at 0 as a Short.
            cboTpCalculo.ListIndex = locJulho
            ' The calculation sequence list is loaded for the chosen calculation type and for the
            ' month of the global reference date.
            cboSqCalculoCarregarTabela(Me.cboSqCalculo, locTpCalculo, Format6(glbDtRef, "mm/yyyy"))

            cboInBanco.Clear()

            ' The combo index is the bank selection used elsewhere, for example by
            ' subHabilitaGeraSantander. Inserting or reordering entries shifts the index of every
            ' bank after that point.
            cboInBanco.AddItem("Banco do Brasil")
            cboInBanco.AddItem("BANERJ")
            cboInBanco.AddItem("BANRISUL")
            cboInBanco.AddItem("BEMGE")
            cboInBanco.AddItem("BESC")
            cboInBanco.AddItem("BCN")
            cboInBanco.AddItem("HSBC")
            cboInBanco.AddItem("Itaú")
            cboInBanco.AddItem("Nossa Caixa - Nosso Banco")
            cboInBanco.AddItem("REAL - ABN AMRO Bank")
            cboInBanco.AddItem("Santander Brasil")
            cboInBanco.AddItem("Santander Noroeste")
            cboInBanco.AddItem("Santander Meridional")
            cboInBanco.AddItem("Unibanco")
            cboInBanco.AddItem("Santander Banespa")
            cboInBanco.AddItem("CEF")
            cboInBanco.AddItem("Sudameris")
            cboInBanco.AddItem("Banco Mercantil do Brasil")
            cboInBanco.AddItem("Banco da Amazônia")

            'PDT00049819
            cboInBanco.AddItem("Sicredi")

            'alterado dia 21/08 na qual incluiu um novo tipo de credito 06 ... deocc para credito em conta
            cboInForma.Clear()

            '  Banco do Brasil
            '  040 - TED
            '  041 - TEV
            '  044 - Cheque administrativo (credito em conta)
            '  029 - DOC outros
            '  006 - Deposito outro banco
            '  048 - DOC C

            '001 - BANCO DO BRASIL S/A Online
            '041 - BANRISUL Online 
            '027 - Para o Banerj On Line
            '029 - DOC OUTRO BANCO
            '008 - SANTANDER
            '033 - Santander Banespa (credito em conta)
            '045 - OUTRO BANCO
            '341 -Itaú
            '151 -BANCO NOSSA CAIXA S/A
            '353 -Santander
            '424 -Santander Noroeste 
            '399 -HSBC
            '008 -Banespa Santander
            '291 -Banco de Crédito Nacional S/A
            '356 -ABN Real
            '041 -Banrisul
            '409 -Unibanco
            '033 -SANTANDER
            '104 -CEF
            '347 -Sudameris
            '389 -BANCO MERCANTIL DO BRASIL S/A
            '003 -BANCO DA AMAZONIA
            '748-Sicredi


            '0 - 00 Crédito em Conta Corrente/Capital
            '0 – 01 - Crédito em Conta Poupança
            '3 – 00 – Pagamento com cheque administrativo
            '3 – 02 - Pagamento via caixa
            '3 – 04 - DOC com crédito automático em conta
            '3 – 05 - DOC para outro banco
            '3 – 08 - Liquidação de títulos no Banco do Brasil
            '3 – 09 - Pagamento por ordem judicial
            '3 – 10 - Liquidação de título em outros bancos
            '3 – 40 - TED com crédito automático em conta

            Redim6(loccdBACEN, 0, 19)
            ' Redim6 sizes the array from 0 to 19, giving 20 three-digit codes stored as strings
            ' so that their leading zeros are kept.
            loccdBACEN(0).Value = "001"
            loccdBACEN(1).Value = "029"
            loccdBACEN(2).Value = "048"
            loccdBACEN(3).Value = "027"
            loccdBACEN(4).Value = "341"
            loccdBACEN(5).Value = "151"
            loccdBACEN(6).Value = "353"
            loccdBACEN(7).Value = "424"
            loccdBACEN(8).Value = "399"
            loccdBACEN(9).Value = "008"
            loccdBACEN(10).Value = "291"
            loccdBACEN(11).Value = "356"
            loccdBACEN(12).Value = "041"
            loccdBACEN(13).Value = "409"
            loccdBACEN(14).Value = "033"
            loccdBACEN(15).Value = "104"
            loccdBACEN(16).Value = "347"
            loccdBACEN(17).Value = "389"
            loccdBACEN(18).Value = "003"
            loccdBACEN(19).Value = "748" 'PDT00049819

            ' Both emission combos get three entries (indexes 0, 1 and 2) and start with nothing
            ' selected.
            cboEmissao.AddItem("Pago")
            cboEmissao.AddItem("A Pagar")
            cboEmissao.AddItem("Ambos")
            cboEmissao.ListIndex = -1

            cboEmissaoBloq.AddItem("Enviado")
            cboEmissaoBloq.AddItem("A Enviar")
            cboEmissaoBloq.AddItem("Ambos")
            cboEmissaoBloq.ListIndex = -1

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "N"

            ' Functional situations 1 to 4 are preset to -1, the VB value for True.
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = -1

            'ALTERADA EM 19/07/2011 PARA GERAR OS NAO PAGOS
            dadosSelecaoFuncionario.dsLiquido = "0,1,2"

            ' Para o Banco do Brasil, alterar a data do Credito.
            dadosSelecaoFuncionario.dtDe = glbDtRef
            ' Prefixing "31/" can produce an impossible date for months with fewer days. The
            ' IsDate6 checks below catch that and fall back to one day before the same day of the
            ' next month; with a reference on the 1st of a 30-day month, that gives the 30th.
            dadosSelecaoFuncionario.dtDe = "31/" & (Format6(glbDtRef, "mm/yyyy"))

            dadosSelecaoFuncionario.dtAte = "31/" & (Format6(glbDtRef, "mm/yyyy"))

            ' DataDeAte
            '-------------------------------------------------------------
            If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = (Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy"))
            End If
            If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = (Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy"))
            End If

            'O campo de data de movimento tem a mesma referência do campo data de credito
            locDtMovimento = glbDtRef
            ' The movement field shows only month and year, taken from the same reference date.
            mskdtMovimento.Text = Format6(CDate6(glbDtRef), "mm/yyyy")
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            LocMantemFormAberto = False

            'Data de Credito Bloqueado
            fraCreditoBloqueado.Enabled = False
            glffraCreditoBloqueadoEnable = False
            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled

            ' This is the same one-row blocked-credit probe as the reset routine, so the frame
            ' reflects the current database when the form opens.
            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "

            ' A failed query exits Form_Load here, so the directory, the holiday flag, the cancel
            ' button state and the SelecaoCNAB240BLL object below are not set up.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CADASTRO, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then
                fraCreditoBloqueado.Enabled = True
                glffraCreditoBloqueadoEnable = True
                chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
                lblSelecao.Enabled = fraCreditoBloqueado.Enabled

                cboEmissaoBloq.Enabled = True
            End If

            glbSnapShot.Close()
            'Data de Credito Bloqueado

            'caminho padrão do windows
            locnmDir = CStr(CurDir6(""))

            'Pega conteudo de campo Permite Ferias Retroativo
            locinPermiteFeriasRetroativa = CShort(BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "inPermiteFeriasRetroativa", ""))

            cmdCancela.Visible = False

            supVoltaCampo(mskdtCredito)

            ' The selection object is created last, only after every earlier step of the load has
            ' succeeded.
            SelecaoCNAB240BLL = New clsSelecaoCNAB240BLL

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Uses locPrimeiraVez as a once-only guard. The first paint flips it from 0 to -1 and runs
    ''' supLimpaForm, and later repaints skip the clean-up.
    ''' </summary>
    Public Sub Form_Paint()
        Try

            If locPrimeiraVez = 0 Then
                locPrimeiraVez = -1

                supLimpaForm(Form)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
