' Generates the DIRF file for a chosen base year from one button handler. It checks the form and
' the stored DIRF parameterization, loads the header and detail layouts, and locks the UI while it
' runs. For each grouped company it prepares temporary tables, runs alimony-beneficiary
' consistency checks from 2016 on, calls the employee processing routine and reopens the work
' table. The last opened work recordset is then walked in groups keyed by the formatted
' inscription, calling header, year-specific detail, RRA, health-plan and closing routines. The
' finished file is read back so selected BPFDEC lines can be rewritten, the run is logged and the
' form is reset. Most state lives in glf class fields shared with those routines, so the resets
' near the top must run before the loops.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SUControls
Imports GP.Comum

Partial Public Class clrGeracaoDirf
    Inherits SUControlador

#Region " DIRF "
#Region " Rotina de geração do arquivo da DIRF "
#Region " Rotina de Geração do Arquivo ASCII da DIRF "

    ''' <summary>
    ''' Runs the whole generation in one pass. It returns early on any validation failure and jumps
    ''' to Finaliza on a cancel or a blocking critique. TrataErro is reached only through explicit
    ''' GoTo TrataErro statements, because no On Error GoTo TrataErro is set here.
    ''' </summary>
    Private Sub cmdGera_Click()

        ' Holds the cdDirf of the record processed last in the main loop. It is compared with each
        ' new record to detect a change of DIRF code and to skip a repeated CPF.
        Dim i As Short

        ' Receives the pieces of a BPFDEC line split on "|" when that line is rebuilt near the
        ' end.
        Dim RegArq As Object
        RegArq = Nothing
        Dim snpWork As DAORecordset
        Dim valor As Double
        ' Counts the rows walked in the RRA pass. Together with glfContador1 it decides at
        ' Finaliza whether anything was produced.
        Dim cont As Double


        ' Both the base year and the destination file name must be filled before anything else is
        ' touched, so a failed check leaves every class field unchanged.
        If Not supCampoPreenchido(mskdtAnoBase) Then
            supSMsgBox("Informe o Ano Base.", vbExclamation)
            Exit Sub
        End If

        If Not supCampoPreenchido(txtNMArquivo) Then
            supSMsgBox("Informe o arquivo de destino.", vbExclamation)
            Exit Sub
        End If

        '//Verifica o Último Ano Base liberado pelo Governo para geração da DIRF
        If glfAnoBase < 2007 Then
            ' A base year below 2007 is allowed only after explicit confirmation. Answering No
            ' returns focus to optPrimeira and stops the run.
            If supFMsgBox("O último Ano Base liberado pelo Governo é 2007. Confirma processamento deste Ano Base?", vbQuestion + vbYesNo, 0) = vbNo Then
                Call supVoltaCampo(optPrimeira)
                Exit Sub
            End If
        End If

        '//De acordo com a Legislação Vigente para o Ano Base, atribui o valor do IR
        glfGerarTodosFuncionariosPagamentoSalario = chkGerarTodosFuncionariosPagamentoSalario.Value

        ' The limit is assigned only when the "all employees" box is unchecked; otherwise
        ' glfValorLimiteIR keeps whatever value it already held. The year is read with Val from
        ' the mask text. For example, "2014" gives 26816.55, any year up to 2011 such as "2010"
        ' gives 23499.15, and any year from 2016 on such as "2020" gives 28559.7.
        If Not glfGerarTodosFuncionariosPagamentoSalario Then

            If Val(mskdtAnoBase.Text) <= 2011 Then
                glfValorLimiteIR = 23499.15
            ElseIf Val(mskdtAnoBase.Text) = 2012 Then
                glfValorLimiteIR = 24556.65
            ElseIf Val(mskdtAnoBase.Text) = 2013 Then
                glfValorLimiteIR = 25661.7
            ElseIf Val(mskdtAnoBase.Text) = 2014 Then
                glfValorLimiteIR = 26816.55
            ElseIf Val(mskdtAnoBase.Text) = 2015 Then
                glfValorLimiteIR = 28123.91
            ElseIf Val(mskdtAnoBase.Text) >= 2016 Then
                glfValorLimiteIR = 28559.7
            End If
        End If

        ' Resets the per-run tracking fields so a second click starts clean. glfUltimoCPFGerado
        ' starts at -1 rather than 0, so a first record whose CPF is 0 is not mistaken for one
        ' already generated.
        glfCdDIRFGeradoArquivo = 0
        glfUltimoCPFGerado = -1 ' Alterado valor de 0 para -1.
        glfCodigoDIRFEE = 0
        ReDim glfArrayCPF(0)

        ' Atualiza campos que guardam os dados do ano anterior
        AtualizaDirfAnoAnt()

        ' The hourglass stays on until one of the exits below restores vbDefault.
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        ' From here until the On Error GoTo 0 after the file is opened, runtime errors are ignored
        ' and execution continues with the next statement. Failures in this stretch therefore show
        ' up only through the EOF and value checks that follow.
        On Error Resume Next

        ' Closes any InstalacaoDirf recordset left open by a previous run before reopening it for
        ' the current year; an error when none is open is ignored under Resume Next.
        snpInstalacaoDirf.close()

        ' Exactly one parameterization row per base year is expected; only the first row's fields
        ' are read below.
        Dim SQL = "Select * from InstalacaoDirf where dtAnoBase = " & glfAnoBase

        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpInstalacaoDirf) Then Exit Sub

        '//Carrega a descrição da Formatação para Exbição
        If Not snpInstalacaoDirf.EOF Then

            ' The format and label descriptions are loaded for display only when a format code is
            ' set. glfNrBytesRegistro is taken from the matching FormatacaoDirf row for the
            ' current glbTipoFormatacao.
            If Not snpInstalacaoDirf("cdFormato").Value = 0 Then

                SQL = "SELECT * FROM FormatacaoDirf WHERE cdFormatacao = " & snpInstalacaoDirf("cdFormato").Value
                SQL = SQL & " AND cdTipoFormatacao = " & glbTipoFormatacao
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWk) Then Exit Sub

                lbldsFormatacao.Caption = snpInstalacaoDirf("cdFormato").Value & " - " & snpWk("dsFormatacao").Value
                glfNrBytesRegistro = snpWk("nrTamanhoRegistro").Value
                snpWk.close()

                ' Looks up the label report of type 2 whose code is stored in cdEtiqueta. The
                ' caption is updated only when such a report exists, and snpWk is closed either
                ' way so it can be reused.
                SQL = "SELECT * FROM ParametroRelatorio "
                SQL = SQL & " WHERE cdTipoRelatorio = 2"
                SQL = SQL & " AND   cdRelatorio = " & snpInstalacaoDirf("cdEtiqueta").Value
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWk) Then Exit Sub
                If Not snpWk.EOF Then
                    lbldsEtiqueta.Caption = snpInstalacaoDirf("cdEtiqueta").Value & " - " & snpWk("nmRelatorio").Value
                End If
                snpWk.close()

            End If

        End If

        ' With no parameterization for the year, the run stops before any field beyond the resets
        ' above has been changed.
        If snpInstalacaoDirf.EOF Then
            supSMsgBox(String.Format("Parametrização da DIRF não encontrada para o Ano Base {0}. Para instalá-la, execute o programa Especial 15-Instalação RAIS/DIRF.", glfAnoBase), vbExclamation)
            snpInstalacaoDirf.close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        '//Faz a Verificação se a Formatação foi alterada durante a Geração da DIRF
        Call VerificaFormatacaoArquivo()
        ' VerificaFormatacaoArquivo reports problems through glfMsg; any non-empty text stops the
        ' run.
        If glfMsg <> "" Then
            supSMsgBox(glfMsg, vbExclamation)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        '//Armazena o Código da Empresa Principal
        glfCdEmpresa = glbCdEmpresa

        ' The check for other companies in use is made only when the grouped option is ticked.
        ' glfErroAcesso set by that call stops the run and returns focus to the file name.
        If chkAgrupada.Value <> 0 Then
            '//Verifica se outras empresas estão sendo utilizadas pelos outros usuários
            Call VerificaOutrasEmpresas()
            If glfErroAcesso Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Call supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If
        End If

        ' The sequential counter restarts at zero for each generated file.
        glfNumeroSequencial = 0

        ' Empresa.* and Filial.* share column names, so the company branch and both inscription
        ' numbers are also selected under the aliases EcdFilial, EnrInscricao and FnrInscricao.
        ' The header and CGC code below read those aliases. Only the responsible person with
        ' cdProcesso = 1 is joined.
        SQL = "SELECT " & vbNewLine & _
              "            " & vbTab & "Empresa.*" & vbNewLine & _
              "            " & vbTab & ", Filial.*" & vbNewLine & _
              "            " & vbTab & ", Responsavel.*" & vbNewLine & _
              "            " & vbTab & ", Empresa.cdFilial AS EcdFilial" & vbNewLine & _
              "            " & vbTab & ", Empresa.nrInscricao AS EnrInscricao" & vbNewLine & _
              "            " & vbTab & ", Filial.nrInscricao AS FnrInscricao" & vbNewLine & _
              "            FROM Empresa, Filial, Responsavel" & vbNewLine & _
              "            WHERE Filial.cdFilial = Empresa.cdFilial" & vbNewLine & _
              "            " & vbTab & "AND Responsavel.cdProcesso = 1"

        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpEmpresa) Then Exit Sub

        ' Without responsible-company data there is nothing to put in the header, so the run stops
        ' here.
        If snpEmpresa.EOF Then
            supSMsgBox("Dados da empresa responsável não cadastrados!", vbExclamation)
            snpEmpresa.close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpInstalacaoDirf.EOF Then

            ' The declarant nature must be present, even though this routine does not read it
            ' itself.
            If IsNull(snpInstalacaoDirf("TpNaturezaDeclarante").Value) Then
                supSMsgBox("Natureza do declarante não foi informada na Parametrização da DIRF!", vbExclamation)
                snpInstalacaoDirf.close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' A CPF that is Null or 0 counts as not informed; both cases stop the run.
            If IsNull(snpInstalacaoDirf("nrCPF").Value) OrElse snpInstalacaoDirf("nrCPF").Value = 0 Then
                supSMsgBox("O CPF do responsável do CNPJ não foi informado na Parametrização DIRF!", vbExclamation)
                snpInstalacaoDirf.close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If IsNull(snpInstalacaoDirf("cdFormato").Value) OrElse snpInstalacaoDirf("cdFormato").Value = 0 Then
                supSMsgBox("Código do formato do arquivo da DIRF não foi informado na Parametrização da DIRF!", vbExclamation)
                snpInstalacaoDirf.close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The phone number is rejected when its trimmed text is empty or its numeric value is
            ' 0. For example, "    " and "0000" both fail here.
            If Trim(snpEmpresa("NrFoneRespons").Value) = "" Or Val(snpEmpresa("NrFoneRespons").Value) = 0 Then
                supSMsgBox("O telefone do responsável está em branco ou zerado.", vbExclamation)
                snpInstalacaoDirf.close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' A phone with fewer than 8 characters is rejected. "1234567" stops the run;
            ' "33334444" passes.
            If Len6(CStr(snpEmpresa("NrFoneRespons").Value)) < 8 Then
                supSMsgBox("O telefone do responsável deve ter no mínimo 8 posições!", vbExclamation)
                snpInstalacaoDirf.close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

        Else
            supSMsgBox("Parametrização da DIRF não encontrada! Para instalá-la, execute o programa Especial 15-Instalação RAIS/DIRF.", vbExclamation)
            snpInstalacaoDirf.close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Loads the header layout (cdTipoRegistro 1) for the configured format, ordered by line
        ' and column so fields are visited in output order. A failed query jumps to TrataErro; an
        ' empty result stops the run.
        SQL = "SELECT * FROM FormatacaoArquivoDirf WHERE cdFormatacao = " & snpInstalacaoDirf("cdFormato").Value
        SQL = SQL & " AND cdTipoFormatacao = 3"
        SQL = SQL & " AND cdTipoRegistro = 1 ORDER BY nrLinha, nrColuna"
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpFormatacaoHeader) Then GoTo TrataErro

        If snpFormatacaoHeader.EOF Then
            supSMsgBox("Formatação do Registro Header não encontrado!", vbExclamation)
            snpFormatacaoHeader.close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Loads the detail layout (cdTipoRegistro 2) the same way as the header layout above.
        SQL = "SELECT * FROM FormatacaoArquivoDirf WHERE cdFormatacao = " & snpInstalacaoDirf("cdFormato").Value
        SQL = SQL & " AND cdTipoFormatacao = 3 "
        SQL = SQL & " and cdTipoRegistro = 2 ORDER BY nrLinha, nrColuna"
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpFormatacaoDetalhe) Then GoTo TrataErro

        If snpFormatacaoDetalhe.EOF Then
            supSMsgBox("Formatação do Registro Detalhe não encontrado!", vbExclamation)
            snpFormatacaoDetalhe.close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The per-year values table is named by suffixing the year. Base year 2016 gives
        ' DirfValor2016.
        glfNomeTabelaDirf = "DirfValor" & glfAnoBase

        ' Confirms that the year table exists and holds at least one row. A failed query and an
        ' empty table both produce the same message and stop the run.
        SQL = "SELECT top 1 InControle from " & glfNomeTabelaDirf
        If Not supCreateRecordset(SQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWk) Then
            supSMsgBox("Não existem dados para Geração da DIRF. Falta a execução da função Atualização de Rotinas/Dirf Comprovante.", vbInformation)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpWk.EOF Then

            supSMsgBox("Não existem dados para geração da DIRF. Falta a execução da função Atualização de Rotinas Dirf/Comprovante.", vbInformation)
            snpWk.close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        Else
            snpWk.close()
        End If

        ' Loads the companies grouped for this base year in code order. Each code is stored in the
        ' array slot numbered by the recordset's AbsolutePosition, and the company loop below
        ' reads slots 1 through the upper bound.
        SQL = "Select * from EmpresaAgrupadaDirf where dtAnoBase = " & glfAnoBase
        SQL = SQL & " ORDER BY cdEmpresaAgrupada"
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpEmpresasAgrupadas) Then GoTo TrataErro

        ' The array is sized to RecordCount. With no grouped rows the upper bound is 0 and the
        ' company loop runs zero times.
        ReDim glfArrayEmpresaAgrupada(snpEmpresasAgrupadas.RecordCount)

        While Not snpEmpresasAgrupadas.EOF
            glfArrayEmpresaAgrupada(snpEmpresasAgrupadas.AbsolutePosition) = snpEmpresasAgrupadas("cdempresaAgrupada").Value
            snpEmpresasAgrupadas.MoveNext()
        End While

        snpEmpresasAgrupadas.close()

        'Se optar por selecionar funcionario
        If OptSelecionarTerceirosi0.Value Or OptSelecionarTerceirosi1.Value Then

            ' Choosing either third-party option forces inOpcaoConsiderar to 0. The selection form
            ' is shown modally only when glbSelecaoAutonomo2 holds no selection yet, that is, when
            ' its upper bound is below 1.
            glbSelecaoAutonomo.inOpcaoConsiderar = 0

            If UBound6(glbSelecaoAutonomo2, 1) < 1 Then

                glbSelecaoAutonomo.inTipoEntidade = 1
                If OptSelecionarTerceirosi0.Value Then
                    GPForms.frmSelecionaEntidade.Show(1, Nothing)
                Else
                    RotinasAForms.frmSelecionaEntidadeCP.Show(1, Nothing)
                End If

            End If
        Else
            ' Without a third-party option, inTipoEntidade is set to 0.
            glbSelecaoAutonomo.inTipoEntidade = 0
        End If

        '//Verifica se o Header já foi gerado
        glfGerouHeader = 0

        '//Sinaliza que o Processamento que Está ocorrendo
        glfAviso = "Aguarde... Processando."
        ' Shows the cancel button and progress panels and disables the toolbar and options, so the
        ' form cannot start a second run or be cleared mid-run. Finaliza re-enables the same
        ' controls. glfCancela starts at 0 and is changed by the cancel button during the DoEvents
        ' calls below.
        cmdCancela.Visible = True
        pnlProcesso.Visible = True
        pnlProgresso.Visible = True
        pnlProcesso.Caption = glfAviso
        pnlProgresso.FloodPercent = 0
        glfCancela = 0
        glfMantemFormAberto = True
        sbbButtonBar.Buttons("Seleciona").Enabled = 0
        sbbButtonBar.Buttons("Gera").Enabled = 0
        sbbButtonBar.Buttons("Imprime").Enabled = 0
        sbbButtonBar.Buttons("Limpa").Enabled = 0
        FraOpcoes.Enabled = 0
        ' Yields once so the disabled controls and the progress panel repaint before the long work
        ' begins.
        DoEvents6()

        '//Apaga o arquivo caso ele existe, para criar um novo
        On Error Resume Next

            ' Any existing destination file is deleted before channel 1 is opened for output, so
            ' the file always starts empty.
            If System.IO.File.Exists(txtNMArquivo.Text) Then
                System.IO.File.Delete(txtNMArquivo.Text)
            End If

        '//Cria o arquivo no Diretório Selecionado
        FileOpen6(1, txtNMArquivo.Text, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        ' Error trapping returns to normal here, so later runtime errors are no longer skipped.
        On Error GoTo 0

        '//Cria o nome da Tabela Temporária de Trabalho
        glfNomeTabela = GeraNomeTabelaTemporaria("Dirf", "")

        ' Both temporary tables must be created before any company is processed; a failure ends
        ' the sub at once, with the UI still locked.
        If Not CriaTabelaTemp() Then
            Exit Sub
        End If

        If Not CriaTabelaDirfAgrupada() Then
            Exit Sub
        End If

        ' The IRRF deductions array is built once per run, before the company loop.
        Call MontaArrayDeducoesIRRF()

        '//Armazena o número do CGC da Empresa/Filial
        glfCGCEmpresa = snpEmpresa("EnrInscricao").Value

        glfCGCFilial = snpEmpresa("FnrInscricao").Value

        '//Inclui brancos no Endereço, pois esta DIRF não exige o endereço da empresa
        glfEndereco = " "
        glfCEP = "00000000"
        glfUF = " "
        glfInscricao = " "
        glfBairro = " "
        glfCidade = " "
        glfPais = " "

        '//Busca os dados cadastrais da Empresa
        Call BuscaDadosEmpresa(CShort(snpEmpresa("EcdFilial").Value))

        'Verifica se exibe o Campo Totalização
        Call VerificaCampoTotalizacao()

        ' A new one-column container collects the BPFDEC lines used in the rewrite after the file
        ' is closed. Creating it here clears entries from an earlier run.
        glfSelecaoBPFDEC = New SULibrary.clsContainer

        With glfSelecaoBPFDEC
            .AddField("dsLinha", enuContainerDataType.dtSUVarChar)
        End With

        glfUltimoBPFDEC = ""

        '//Verifica se o Header já foi gerado
        glfGerouHeader = 0

        '// Cria o nome da Tabela Temporária de Trabalho do Funcionário
        glfTabelaWorkFuncionario = "DirfWorkFuncionario"

        ' Creates the employee work table under the fixed name DirfWorkFuncionario; Finaliza
        ' deletes it again because the name differs from "Funcionario".
        Call subTabWorkFuncionarioCriacao(glfTabelaWorkFuncionario, dadosSelecaoFuncionario, False, False, False)

        ' The work table is emptied once before the company loop, not once per company.
        SQL = "DELETE FROM " & glfNomeTabela
        If Not supCreateRecordset(SQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Atualizacao, glbPlataforma) Then Exit Sub

        ' Processes each grouped company in turn. A stored code of 0 stands for the current
        ' company, glbCdEmpresa.
        For iEmpresa As Integer = 1 To UBound6(glfArrayEmpresaAgrupada, 1)

            glfCdEmpresaOutra = glfArrayEmpresaAgrupada(iEmpresa)

            If glfCdEmpresaOutra = 0 Then glfCdEmpresaOutra = glbCdEmpresa

            ' The captions and the company switch depend on there being more than one grouped
            ' company. With a single entry, AbreEmpresaProcessa is not called and the current
            ' company is used as is.
            If UBound6(glfArrayEmpresaAgrupada, 1) > 1 Then
                pnlProcesso.Caption = "Selecionando Agrupada " & Format6(glfCdEmpresaOutra, "0000", 0, 0)
            Else
                pnlProcesso.Caption = "Selecionando "
            End If

            '//Refresh da situação
            pnlProcesso.Refresh()

            '//Informa mensagem com a porcentagem processada
            pnlProgresso.FloodPercent = 0

            glfContador1 = 0

            ' When a grouped company cannot be opened (glfErroAcesso), it is skipped through
            ' ProximaEmpresa and the loop moves to the next one.
            If UBound6(glfArrayEmpresaAgrupada, 1) > 1 Then
                Call AbreEmpresaProcessa()
                If glfErroAcesso Then
                    GoTo ProximaEmpresa
                End If
            End If

            ' Each grouped company must also have the year table. A missing one sets glfCancela
            ' and leaves the loop, so no file content is generated.
            SQL = "SELECT * from " & glfNomeTabelaDirf
            If Not supCreateRecordset(SQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
                supSMsgBox("Falta a execução da função Atualização de Rotinas/Dirf Comprovante na empresa AGRUPADA " & glfCdEmpresaOutra & ".", vbInformation)
                glfCancela = True
                Exit For
            End If

            ' TabelaValidaDIRF is rebuilt for the current company before the query below joins it.
            TabelaValidaDIRFCria()

            ' Builds the employee query for every mode except inOpcaoConsiderar = 1. Rows are
            ' ordered by company inscription, branch inscription, cdDirf and CPF, and from 2016 on
            ' the beneficiary code from the year table is added. The text is kept in
            ' glfSQLCadastro. When a work table replaces Funcionario, the substituted text is kept
            ' instead.
            If glbSelecaoAutonomo.inOpcaoConsiderar <> 1 Then

                SQL = "SELECT DISTINCT " & vbNewLine & _
                      vbTab & "                    TabelaValidaDIRF.*" & vbNewLine & _
                      vbTab & "                    ,Pessoa.nmPessoa AS nmFuncionario" & vbNewLine & _
                      vbTab & "                    ,Pessoa.nrCPF" & vbNewLine & _
                      vbTab & "                    ,Empresa.nrInscricao" & vbNewLine & _
                      vbTab & "                    ,Empresa.nrinscricao AS EnrInscricao" & vbNewLine & _
                      vbTab & "                    ,Filial.nrinscricao AS FnrInscricao" & vbNewLine & _
                      vbTab & "                    ,VinculoEmpregaticio.cdDirf "
                If glfAnoBase >= 2016 Then
                    SQL = SQL & String.Format(",{0}.cdBeneficiario ", glfNomeTabelaDirf)
                End If
                SQL = SQL & String.Format("FROM TabelaValidaDIRF, Pessoa, Empresa, Filial, VinculoEmpregaticio, {0}" & vbNewLine & _
                      "                    WHERE TabelaValidaDIRF.cdFilial > 0" & vbNewLine & _
                      "                    " & vbTab & "AND Pessoa.cdPessoa = TabelaValidaDIRF.cdPessoa" & vbNewLine & _
                      "                    " & vbTab & "AND {1}.cdPessoa = TabelaValidaDIRF.cdPessoa" & vbNewLine & _
                      "                    " & vbTab & "AND Filial.cdFilial = TabelaValidaDIRF.cdFilial" & vbNewLine & _
                      "                    " & vbTab & "AND VinculoEmpregaticio.cdVinculoEmpregaticio = TabelaValidaDIRF.cdVinculoEmpregaticio" & vbNewLine & _
                      "                    ORDER BY Empresa.nrinscricao" & vbNewLine & _
                      "                    " & vbTab & ",Filial.nrinscricao" & vbNewLine & _
                      "                    " & vbTab & ",VinculoEmpregaticio.cdDirf" & vbNewLine & _
                      "                    " & vbTab & ",Pessoa.nrCPF", glfNomeTabelaDirf, glfNomeTabelaDirf)

                'Substitui os dados na tabela Funcionario pela tabela temporária
                glfSQLCadastro = SQL

                'Faz a substituição da tabela temporária dos funcionários.
                If glfTabelaWorkFuncionario <> "Funcionario" Then
                    glfSQLCadastro = subTabWorkFuncionarioSubstituicao(glfTabelaWorkFuncionario, SQL)
                End If


            End If


            ' The pension consistency checks run only for base years from 2016 on and only in mode
            ' 0. heTeve records whether any of the three critique reports found something.
            If glbSelecaoAutonomo.inOpcaoConsiderar = 0 Then
                If glfAnoBase >= 2016 Then
                    Dim heTeve As Boolean = False
                    'Verifica se encontrou verbas que deveriam gerar e está cadastrado com beneficiário pensão judicial, mas não cadastrado no histório

                    SQL = " SELECT  * FROM ("
                    ' First check: payroll entries of the year on verbas whose DIRF topic is RTPA
                    ' or ESPA with INIRRF = 'S', not covered by a DIRFACERTO row for the same
                    ' contract, topic and subtopic. An entry is listed when no BENEFICIARIO of its
                    ' contract uses that verba as payroll, vacation or 13th-salary verba. The two
                    ' UNION branches differ only in the tpCalculo filter.
                    SQL = SQL & "  SELECT  ff.cdmatricula, ff.sqcontrato, ff.cdverba, P.NMFUNCIONARIO "
                    SQL = SQL & "  FROM   FICHAFINANCEIRA FF"
                    SQL = SQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                    SQL = SQL & "                ON ( FF.CDVERBA = DVT.CDVERBA )"
                    SQL = SQL & "        INNER JOIN DIRFTOPICO DT"
                    SQL = SQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                    SQL = SQL & "                     AND DT.cdTopico = DVT.cdTopico"
                    SQL = SQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                    SQL = SQL & "        INNER JOIN FUNCIONARIO F"
                    SQL = SQL & "                ON ( FF.CDMATRICULA = F.CDMATRICULA AND FF.SQCONTRATO = F.SQCONTRATO)"
                    SQL = SQL & "        INNER JOIN PESSOA P"
                    SQL = SQL & "                ON ( P.CDPESSOA = F.CDPESSOA)"
                    SQL = SQL & "  Where Year(DtCompetencia) = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                    SQL = SQL & "        AND DT.dtAnoBase = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND INIRRF = 'S'"
                    SQL = SQL & "        AND ff.tpCalculo not in (6,7)"
                    SQL = SQL & "        AND NOT EXISTS (SELECT TOP 1 * FROM DIRFACERTO WHERE DTANOBASE = " & CStr(glfAnoBase)
                    SQL = SQL & "                        AND CDMATRICULA = ff.CDMATRICULA "
                    SQL = SQL & "                        AND SQCONTRATO = ff.SQCONTRATO"
                    SQL = SQL & "                        AND CDtopico = dt.cdtopico"
                    SQL = SQL & "                        AND CDsubtopico = dt.cdsubtopico )   "
                    SQL = SQL & " Union"
                    SQL = SQL & "  SELECT  ff.cdmatricula, ff.sqcontrato, ff.cdverba , P.NMFUNCIONARIO "
                    SQL = SQL & "  FROM   FICHAFINANCEIRA FF"
                    SQL = SQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                    SQL = SQL & "                ON ( FF.CDVERBA = DVT.CDVERBA )"
                    SQL = SQL & "        INNER JOIN DIRFTOPICO DT"
                    SQL = SQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                    SQL = SQL & "                     AND DT.cdTopico = DVT.cdTopico"
                    SQL = SQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                    SQL = SQL & "        INNER JOIN FUNCIONARIO F"
                    SQL = SQL & "                ON ( FF.CDMATRICULA = F.CDMATRICULA AND FF.SQCONTRATO = F.SQCONTRATO)"
                    SQL = SQL & "        INNER JOIN PESSOA P"
                    SQL = SQL & "                ON ( P.CDPESSOA = F.CDPESSOA)"
                    SQL = SQL & "  Where Year(DtCompetencia) = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                    SQL = SQL & "        AND DT.dtAnoBase = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND INIRRF = 'S'"
                    SQL = SQL & "        AND ff.tpCalculo in (6,7)"
                    SQL = SQL & "        AND NOT EXISTS (SELECT TOP 1 * FROM DIRFACERTO WHERE DTANOBASE = " & CStr(glfAnoBase)
                    SQL = SQL & "                        AND CDMATRICULA = ff.CDMATRICULA "
                    SQL = SQL & "                        AND SQCONTRATO = ff.SQCONTRATO"
                    SQL = SQL & "                        AND CDtopico = dt.cdtopico"
                    SQL = SQL & "                        AND CDsubtopico = dt.cdsubtopico )   "
                    SQL = SQL & " ) as teste"
                    SQL = SQL & " WHERE  not exists (Select * from BENEFICIARIO B where "
                    SQL = SQL & "                  B.CDMATRICULA = teste.CDMATRICULA AND B.SQCONTRATO = teste.SQCONTRATO"
                    SQL = SQL & "                  and (b.cdverba = teste.cdverba or b.cdverbaFerias = teste.cdverba or b.cdverba13slr = teste.cdverba ) )"

                    ' The work-table substitution is applied to this query only when the filter
                    ' option is not "T" and there is a single grouped company.
                    If glfTabelaWorkFuncionario <> "Funcionario" And dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" And UBound6(glfArrayEmpresaAgrupada, 1) = 1 Then
                        SQL = subTabWorkFuncionarioSubstituicao(glfTabelaWorkFuncionario, SQL)
                    End If

                    If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then Exit Sub

                    ' strLinha is a 132-character buffer reused for every printed line of the
                    ' three reports.
                    Dim strLinha As String = Space(132)

                    ' A non-empty result warns the user, then prints a critique report. A report
                    ' that cannot be initialized sets glfCancela and jumps to Finaliza.
                    If Not snpWork.EOF Then
                        heTeve = True
                        supSMsgBox("Foram encontrados funcionários que tiveram descontos de pensão alimentícia, mas não possuem beneficiários de pensão judicial cadastrados. Será exibido o relatório com as críticas.", vbExclamation)
                        If Not supInicializaRelatorio(179, _
                                                  "<@ " & glbNomeEmpresa & "@>" & _
                                                  "<@Funcionários que não possuem beneficiários de Pensão Judicial@>" & _
                                                  "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                                                  "<@ @>", Nothing) Then glfCancela = True : GoTo Finaliza

                        ' The column header is printed once at the start and again after each page
                        ' break signalled by glbSaltouPagina.
                        supMontaLinha(strLinha, "Matrícula/Seq." & Space(3) & "Nome" & Space(50) & "Verba", 80, "E", 1)
                        supImprimeLinha(strLinha, "")

                        ' A cancelled report (glbRelatorioCancelado) stops the listing but still
                        ' finalizes the report. The later question about cancelling generation is
                        ' still asked because heTeve is already True.
                        While Not snpWork.EOF

                            If glbRelatorioCancelado Then
                                Exit While
                            End If

                            If glbSaltouPagina Then
                                supMontaLinha(strLinha, "Matrícula/Seq." & Space(3) & "Nome" & Space(50) & "Verba", 80, "E", 1)
                                supImprimeLinha(strLinha, "")
                            End If

                            ' Each line shows matrícula/sequence, the name cut to 60 characters,
                            ' and the verba code, each placed by the numeric width and column
                            ' arguments.
                            supMontaLinha(strLinha, snpWork("cdMatricula").Value & "/" & snpWork("sqContrato").Value, 14, "D", 1)
                            supMontaLinha(strLinha, Trim(VB.Left(snpWork("nmFuncionario").Value, 60)), 60, "E", 18)
                            supMontaLinha(strLinha, snpWork("cdVerba").Value, 5, "D", 72)
                            supImprimeLinha(strLinha, "")

                            snpWork.MoveNext()

                        End While

                        supFinalizaRelatorio(Nothing)

                        snpWork.close()

                    End If

                    ' Second check: beneficiaries of contracts with more than one beneficiary
                    ' (QDEBENEFICIARIO > 1) whose entries are not already covered by DIRFACERTO. A
                    ' beneficiary qualifies either directly through its own verbas or through a
                    ' pension history record overlapping the base year with a matching verba.
                    SQL = " SELECT  * FROM ("
                    SQL = SQL & "  SELECT  FF.CDMATRICULA,FF.SQCONTRATO, P.nmFuncionario, b.CDBENEFICIARIO, b.nrcpf, b.dtnascimento, b.NMBENEFICIARIO, cdGrauDependencia, B.CDVERBA13slr ,B.CDVERBA"
                    ' QDEBENEFICIARIO is the number of BENEFICIARIO rows of the same matrícula and
                    ' contract, computed per row by a correlated subquery.
                    SQL = SQL & "  , (sELECT COUNT(*)  FROM BENEFICIARIO WHERE CDMATRICULA = FF.CDMATRICULA AND SQCONTRATO = FF.SQCONTRATO) AS QDEBENEFICIARIO         "
                    SQL = SQL & "  FROM   FICHAFINANCEIRA FF"
                    SQL = SQL & "        INNER JOIN BENEFICIARIO B ON (b.cdmatricula = ff.cdmatricula and b.sqcontrato = ff.sqcontrato)"
                    SQL = SQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                    SQL = SQL & "                ON ( FF.CDVERBA = DVT.CDVERBA )"
                    SQL = SQL & "        INNER JOIN DIRFTOPICO DT"
                    SQL = SQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                    SQL = SQL & "                     AND DT.cdTopico = DVT.cdTopico"
                    SQL = SQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                    SQL = SQL & "        INNER JOIN FUNCIONARIO F"
                    SQL = SQL & "                ON ( FF.CDMATRICULA = F.CDMATRICULA AND FF.SQCONTRATO = F.SQCONTRATO)"
                    SQL = SQL & "        INNER JOIN PESSOA P"
                    SQL = SQL & "                ON ( P.CDPESSOA = F.CDPESSOA)"
                    SQL = SQL & "        left join HISTORICOBENEFICIARIOPENSAO HBP on (HBP.cdMatricula = b.cdMatricula and hbp.sqContrato = b.sqcontrato)"
                    SQL = SQL & "  Where Year(DtCompetencia) = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                    SQL = SQL & "        AND DT.dtAnoBase = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND INIRRF = 'S'"
                    SQL = SQL & "        AND ff.sqhabilitacao > 0 "
                    SQL = SQL & " AND ("
                    SQL = SQL & "        ( (DVT.cdverba = b.cdverba"
                    SQL = SQL & "        OR DVT.cdverba = b.cdVerbaFerias"
                    SQL = SQL & "        OR DVT.cdverba = b.cdverba13slr )"
                    ' The year bounds are built as #mm/dd/yyyy# date literals; for 2016 they are
                    ' #01/01/2016# and #12/31/2016#. A history overlaps the year when it starts or
                    ' ends inside it, is open-ended and starts by 31 December, or ends after 31
                    ' December and starts by then. For example, a history from 03/01/2015 with no
                    ' end date counts for 2016.
                    SQL = SQL & "     OR ( (HBP.DtInicio Between #" & Format6("01/01/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "# and #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "        or (HBP.DtFim Between #" & Format6("01/01/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "# and #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "        or (HBP.DtFim is null"
                    SQL = SQL & "        and HBP.DtInicio <= #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "        or (HBP.DtFim >  #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#"
                    SQL = SQL & "        and HBP.DtInicio <= #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#) )"
                    SQL = SQL & "        AND (dvt.cdverba = HBP.cdverba"
                    SQL = SQL & "        OR dvt.cdverba = HBP.cdVerbaFerias"
                    SQL = SQL & "        OR dvt.cdverba = HBP.cdverba13slr) ) "
                    SQL = SQL & "     )"
                    SQL = SQL & "        AND ff.tpCalculo not in (6,7)"
                    SQL = SQL & "        AND NOT EXISTS (SELECT TOP 1 * FROM DIRFACERTO WHERE DTANOBASE = " & CStr(glfAnoBase)
                    SQL = SQL & "                        AND CDMATRICULA = ff.CDMATRICULA "
                    SQL = SQL & "                        AND SQCONTRATO = ff.SQCONTRATO"
                    SQL = SQL & "                        AND CDtopico = dt.cdtopico"
                    SQL = SQL & "                        AND CDsubtopico = dt.cdsubtopico )   "
                    SQL = SQL & " Union"
                    SQL = SQL & "  SELECT  FF.CDMATRICULA,FF.SQCONTRATO, P.nmFuncionario, b.CDBENEFICIARIO, b.nrcpf, b.dtnascimento, b.NMBENEFICIARIO, cdGrauDependencia, B.CDVERBA13slr ,B.CDVERBA"
                    SQL = SQL & "  , (sELECT COUNT(*)  FROM BENEFICIARIO WHERE CDMATRICULA = FF.CDMATRICULA AND SQCONTRATO = FF.SQCONTRATO) AS QDEBENEFICIARIO"
                    SQL = SQL & "  FROM   FICHAFINANCEIRA FF"
                    SQL = SQL & "        INNER JOIN BENEFICIARIO B ON (b.cdmatricula = ff.cdmatricula and b.sqcontrato = ff.sqcontrato)"
                    SQL = SQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                    SQL = SQL & "                ON ( FF.CDVERBA = DVT.CDVERBA )"
                    SQL = SQL & "        INNER JOIN DIRFTOPICO DT"
                    SQL = SQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                    SQL = SQL & "                     AND DT.cdTopico = DVT.cdTopico"
                    SQL = SQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                    SQL = SQL & "        INNER JOIN FUNCIONARIO F"
                    SQL = SQL & "                ON ( FF.CDMATRICULA = F.CDMATRICULA AND FF.SQCONTRATO = F.SQCONTRATO)"
                    SQL = SQL & "        INNER JOIN PESSOA P"
                    SQL = SQL & "                ON ( P.CDPESSOA = F.CDPESSOA)"
                    SQL = SQL & "        left join HISTORICOBENEFICIARIOPENSAO HBP on (HBP.cdMatricula = b.cdMatricula and hbp.sqContrato = b.sqcontrato)"
                    SQL = SQL & "  Where Year(DtCompetencia) = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                    SQL = SQL & "        AND DT.dtAnoBase = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND INIRRF = 'S'"
                    SQL = SQL & "        AND ff.sqhabilitacao > 0 "
                    SQL = SQL & " AND ("
                    SQL = SQL & "        ( (DVT.cdverba = b.cdverba"
                    SQL = SQL & "        OR DVT.cdverba = b.cdVerbaFerias"
                    SQL = SQL & "        OR DVT.cdverba = b.cdverba13slr )"
                    SQL = SQL & "     OR ( (HBP.DtInicio Between #" & Format6("01/01/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "# and #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "        or (HBP.DtFim Between #" & Format6("01/01/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "# and #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "        or (HBP.DtFim is null"
                    SQL = SQL & "        and HBP.DtInicio <= #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "        or (HBP.DtFim >  #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#"
                    SQL = SQL & "        and HBP.DtInicio <= #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#) )"
                    SQL = SQL & "        AND (dvt.cdverba = HBP.cdverba"
                    SQL = SQL & "        OR dvt.cdverba = HBP.cdVerbaFerias"
                    SQL = SQL & "        OR dvt.cdverba = HBP.cdverba13slr) ) "
                    SQL = SQL & "                )"
                    SQL = SQL & "        AND ff.tpCalculo in (6,7)"
                    SQL = SQL & "        AND NOT EXISTS (SELECT TOP 1 * FROM DIRFACERTO WHERE DTANOBASE = " & CStr(glfAnoBase)
                    SQL = SQL & "                        AND CDMATRICULA = ff.CDMATRICULA "
                    SQL = SQL & "                        AND SQCONTRATO = ff.SQCONTRATO"
                    SQL = SQL & "                        AND CDtopico = dt.cdtopico"
                    SQL = SQL & "                        AND CDsubtopico = dt.cdsubtopico )   "
                    SQL = SQL & " ) as teste"
                    ' The outer filter keeps only contracts with two or more beneficiaries and
                    ' drops those with a matching DIRFACERTO row. The GROUP BY collapses payroll
                    ' rows to one per beneficiary and verba set, and the ORDER BY puts the
                    ' beneficiaries of one contract next to each other for the pairwise scan.
                    SQL = SQL & " where TESTE.QDEBENEFICIARIO > 1 "
                    SQL = SQL & " and not exists (SELECT nrcpf, dtnascimento, b.NMBENEFICIARIO, cdTipoRegistro,  cdMes as nrMes, coalesce(vlDirfAcerto,0) as valor , cdGrauDependencia"
                    SQL = SQL & "                 FROM   DIRFACERTO FF"
                    SQL = SQL & "                 INNER JOIN BENEFICIARIO B ON (B.CDMATRICULA = FF.CDMATRICULA AND B.SQCONTRATO = FF.SQCONTRATO)"
                    SQL = SQL & "                 INNER JOIN DIRFVERBATOPICO DVT"
                    SQL = SQL & "                  ON ( FF.dtanobase = DVT.dtanobase AND DVT.CDVERBA = B.CDVERBA)"
                    SQL = SQL & "        INNER JOIN DIRFTOPICO DT"
                    SQL = SQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                    SQL = SQL & "                     AND DT.cdTopico = DVT.cdTopico"
                    SQL = SQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                    SQL = SQL & "                 left join HISTORICOBENEFICIARIOPENSAO HBP on (HBP.cdMatricula = b.cdMatricula and hbp.sqContrato = b.sqcontrato)"
                    SQL = SQL & " Where ff.DTanobase = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                    SQL = SQL & "        AND DT.dtAnoBase = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND INIRRF = 'S'"
                    SQL = SQL & "                 and ff.cdMatricula = teste.cdMatricula"
                    SQL = SQL & "                 and ff.sqcontrato = teste.sqcontrato"
                    SQL = SQL & "                  AND ("
                    SQL = SQL & "                         ( (DVT.cdverba = b.cdverba"
                    SQL = SQL & "                         OR DVT.cdverba = b.cdVerbaFerias"
                    SQL = SQL & "                         OR DVT.cdverba = b.cdverba13slr )"
                    SQL = SQL & "                      OR ( (HBP.DtInicio Between #" & Format6("01/01/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "# and #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "                         or (HBP.DtFim Between #" & Format6("01/01/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "# and #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "                         or (HBP.DtFim is null"
                    SQL = SQL & "                         and HBP.DtInicio <= #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "                         or (HBP.DtFim >  #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#"
                    SQL = SQL & "                         and HBP.DtInicio <= #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#) )"
                    SQL = SQL & "                         AND (dvt.cdverba = HBP.cdverba"
                    SQL = SQL & "                         OR dvt.cdverba = HBP.cdVerbaFerias"
                    SQL = SQL & "                         OR dvt.cdverba = HBP.cdverba13slr) ) "
                    SQL = SQL & "                      )"
                    SQL = SQL & "                 )"
                    SQL = SQL & " GROUP  BY  CDMATRICULA,SQCONTRATO, nmFuncionario, CDBENEFICIARIO, nrcpf,"
                    SQL = SQL & "  dtnascimento,"
                    SQL = SQL & "  NMBENEFICIARIO, QDEBENEFICIARIO,"
                    SQL = SQL & "  cdGrauDependencia, CDVERBA13slr , CDVERBA"
                    SQL = SQL & " ORDER  BY  CDMATRICULA,SQCONTRATO, CDBENEFICIARIO, nrcpf, dtnascimento"
                    If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then Exit Sub

                    strLinha = Space(132)
                    Dim strLinha1 As String
                    Dim cdMatricula As Integer
                    Dim sqContrato As Short
                    Dim cdBeneficiario As Short
                    Dim cdverba As Short
                    Dim cdverba13slr As Short
                    Dim heImprimio As Boolean
                    Dim nmBeneficiario As String

                    ' The "previous row" variables start at zero or empty, so the first row cannot
                    ' match a previous one unless its matrícula, contract and verba are also zero.
                    If Not snpWork.EOF Then
                        cdMatricula = 0
                        sqContrato = 0
                        cdBeneficiario = 0
                        cdverba = 0
                        cdverba13slr = 0
                        heImprimio = False
                        nmBeneficiario = ""

                        While Not snpWork.EOF

                            ' Only consecutive rows are compared. A pair is reported when both
                            ' belong to the same matrícula and contract and have different
                            ' beneficiary codes.
                            If cdMatricula = snpWork("cdMatricula").Value And _
                               sqContrato = snpWork("sqContrato").Value And _
                               cdBeneficiario <> snpWork("cdBeneficiario").Value Then

                                ' A 13th-salary verba counts as shared only when it is nonzero.
                                ' For example, with rows (100/1, ben 1, verba 50) and (100/1, ben
                                ' 2, verba 50), the pair is reported as the same payroll verba.
                                If cdverba = snpWork("cdVerba").Value Or _
                                   (cdverba13slr = snpWork("cdverba13slr").Value And snpWork("cdverba13slr").Value <> 0) Then

                                    heTeve = True
                                    ' The report is started lazily on the first conflict, so no
                                    ' empty report is produced. heImprimio also decides whether
                                    ' the report is finalized after the loop.
                                    If Not heImprimio Then
                                        If Not supInicializaRelatorio(179, _
                                                                      "<@ " & glbNomeEmpresa & "@>" & _
                                                                      "<@Funcionários que possuem beneficiários de Pensão Judicial com a mesma verba@>" & _
                                                                      "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                                                                      "<@ @>", Nothing) Then glfCancela = True : GoTo Finaliza
                                        heImprimio = True

                                        supMontaLinha(strLinha, "Matrícula/Seq." & Space(3) & "Nome Funcionario" & Space(35), 80, "E", 1)
                                        supImprimeLinha(strLinha, "")
                                        supMontaLinha(strLinha, Space(8) & "Nome Beneficiario" & Space(35) & "Situação", 80, "E", 1)
                                        supImprimeLinha(strLinha, "")
                                    End If

                                    ' A cancelled report ends the scan at once; the report is then
                                    ' finalized because heImprimio is True.
                                    If glbRelatorioCancelado Then
                                        Exit While
                                    End If

                                    If glbSaltouPagina Then
                                        supMontaLinha(strLinha, "Matrícula/Seq." & Space(3) & "Nome Funcionario" & Space(35), 80, "E", 1)
                                        supImprimeLinha(strLinha, "")
                                        supMontaLinha(strLinha, Space(8) & "Código - Nome Beneficiario" & Space(35) & "Situação", 80, "E", 1)
                                        supImprimeLinha(strLinha, "")
                                    End If

                                    ' Prints the employee line, then the previous beneficiary with
                                    ' the shared verba, then the current beneficiary. The payroll
                                    ' verba is tested first, so when both verbas match only the
                                    ' payroll one is described. An empty line separates each pair.
                                    supMontaLinha(strLinha, snpWork("cdMatricula").Value & "/" & snpWork("sqContrato").Value, 14, "D", 1)
                                    supMontaLinha(strLinha, Trim(VB.Left(snpWork("nmFuncionario").Value, 60)), 60, "E", 18)
                                    supImprimeLinha(strLinha, "")
                                    supMontaLinha(strLinha, Space(8) & cdBeneficiario & " - " & nmBeneficiario, 50, "E", 1)
                                    If cdverba = snpWork("cdVerba").Value Then
                                        supMontaLinha(strLinha, "Verba da folha igual (" & cdverba & ")", 30, "E", 55)
                                        supImprimeLinha(strLinha, "")
                                        supMontaLinha(strLinha, Space(8) & snpWork("cdBeneficiario").Value & " - " & snpWork("nmBeneficiario").Value, 50, "E", 1)
                                        supMontaLinha(strLinha, "Verba da folha igual (" & snpWork("cdVerba").Value & ")", 30, "E", 55)
                                    ElseIf cdverba13slr = snpWork("cdverba13slr").Value Then
                                        supMontaLinha(strLinha, "Verba de décimo terceiro igual (" & cdverba13slr & ")", 30, "E", 55)
                                        supImprimeLinha(strLinha, "")
                                        supMontaLinha(strLinha, Space(8) & snpWork("cdBeneficiario").Value & " - " & snpWork("nmBeneficiario").Value, 50, "E", 1)
                                        supMontaLinha(strLinha, "Verba de décimo terceiro igual (" & snpWork("cdverba13slr").Value & ")", 30, "E", 55)
                                    End If
                                    supImprimeLinha(strLinha, "")
                                    strLinha1 = ""
                                    supImprimeLinha(strLinha1, "")
                                End If
                            End If

                            ' The current row becomes the "previous" row for the next comparison,
                            ' whether or not it was reported.
                            cdMatricula = snpWork("cdMatricula").Value
                            sqContrato = snpWork("sqContrato").Value
                            cdBeneficiario = snpWork("cdBeneficiario").Value
                            nmBeneficiario = snpWork("nmBeneficiario").Value
                            cdverba = snpWork("cdVerba").Value
                            cdverba13slr = snpWork("cdverba13slr").Value

                            snpWork.MoveNext()

                        End While

                        If heImprimio Then supFinalizaRelatorio(Nothing)

                        snpWork.close()

                    End If


                    ' Third check: the same beneficiary selection as before, grouped per person
                    ' (cdPessoa) and ordered by person, contract, beneficiary, CPF and birth date.
                    ' Beneficiaries of one person that share a CPF can then be compared across
                    ' contracts.
                    SQL = " SELECT  * FROM ("
                    SQL = SQL & "  SELECT  p.cdPessoa, FF.CDMATRICULA,FF.SQCONTRATO, P.nmFuncionario, b.CDBENEFICIARIO, b.nrcpf, b.dtnascimento, b.NMBENEFICIARIO, cdGrauDependencia, "
                    SQL = SQL & "   (sELECT COUNT(*)  FROM BENEFICIARIO WHERE CDMATRICULA = FF.CDMATRICULA AND SQCONTRATO = FF.SQCONTRATO) AS QDEBENEFICIARIO         "
                    SQL = SQL & "  FROM   FICHAFINANCEIRA FF"
                    SQL = SQL & "        INNER JOIN BENEFICIARIO B ON (b.cdmatricula = ff.cdmatricula and b.sqcontrato = ff.sqcontrato)"
                    SQL = SQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                    SQL = SQL & "                ON ( FF.CDVERBA = DVT.CDVERBA )"
                    SQL = SQL & "        INNER JOIN DIRFTOPICO DT"
                    SQL = SQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                    SQL = SQL & "                     AND DT.cdTopico = DVT.cdTopico"
                    SQL = SQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                    SQL = SQL & "        INNER JOIN FUNCIONARIO F"
                    SQL = SQL & "                ON ( FF.CDMATRICULA = F.CDMATRICULA AND FF.SQCONTRATO = F.SQCONTRATO)"
                    SQL = SQL & "        INNER JOIN PESSOA P"
                    SQL = SQL & "                ON ( P.CDPESSOA = F.CDPESSOA)"
                    SQL = SQL & "        left join HISTORICOBENEFICIARIOPENSAO HBP on (HBP.cdMatricula = b.cdMatricula and hbp.sqContrato = b.sqcontrato)"
                    SQL = SQL & "  Where Year(DtCompetencia) = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                    SQL = SQL & "        AND DT.dtAnoBase = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND INIRRF = 'S'"
                    SQL = SQL & "        AND ff.sqhabilitacao > 0 "
                    SQL = SQL & " AND ("
                    SQL = SQL & "        ( (DVT.cdverba = b.cdverba"
                    SQL = SQL & "        OR DVT.cdverba = b.cdVerbaFerias"
                    SQL = SQL & "        OR DVT.cdverba = b.cdverba13slr )"
                    SQL = SQL & "     OR ( (HBP.DtInicio Between #" & Format6("01/01/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "# and #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "        or (HBP.DtFim Between #" & Format6("01/01/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "# and #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "        or (HBP.DtFim is null"
                    SQL = SQL & "        and HBP.DtInicio <= #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "        or (HBP.DtFim >  #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#"
                    SQL = SQL & "        and HBP.DtInicio <= #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#) )"
                    SQL = SQL & "        AND (dvt.cdverba = HBP.cdverba"
                    SQL = SQL & "        OR dvt.cdverba = HBP.cdVerbaFerias"
                    SQL = SQL & "        OR dvt.cdverba = HBP.cdverba13slr) ) "
                    SQL = SQL & "     )"
                    SQL = SQL & "        AND ff.tpCalculo not in (6,7)"
                    SQL = SQL & "        AND NOT EXISTS (SELECT TOP 1 * FROM DIRFACERTO WHERE DTANOBASE = " & CStr(glfAnoBase)
                    SQL = SQL & "                        AND CDMATRICULA = ff.CDMATRICULA "
                    SQL = SQL & "                        AND SQCONTRATO = ff.SQCONTRATO"
                    SQL = SQL & "                        AND CDtopico = dt.cdtopico"
                    SQL = SQL & "                        AND CDsubtopico = dt.cdsubtopico )   "
                    SQL = SQL & " Union"
                    SQL = SQL & "  SELECT  p.cdPessoa, FF.CDMATRICULA,FF.SQCONTRATO, P.nmFuncionario, b.CDBENEFICIARIO, b.nrcpf, b.dtnascimento, b.NMBENEFICIARIO, cdGrauDependencia,"
                    SQL = SQL & "   (sELECT COUNT(*)  FROM BENEFICIARIO WHERE CDMATRICULA = FF.CDMATRICULA AND SQCONTRATO = FF.SQCONTRATO) AS QDEBENEFICIARIO"
                    SQL = SQL & "  FROM   FICHAFINANCEIRA FF"
                    SQL = SQL & "        INNER JOIN BENEFICIARIO B ON (b.cdmatricula = ff.cdmatricula and b.sqcontrato = ff.sqcontrato)"
                    SQL = SQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                    SQL = SQL & "                ON ( FF.CDVERBA = DVT.CDVERBA )"
                    SQL = SQL & "        INNER JOIN DIRFTOPICO DT"
                    SQL = SQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                    SQL = SQL & "                     AND DT.cdTopico = DVT.cdTopico"
                    SQL = SQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                    SQL = SQL & "        INNER JOIN FUNCIONARIO F"
                    SQL = SQL & "                ON ( FF.CDMATRICULA = F.CDMATRICULA AND FF.SQCONTRATO = F.SQCONTRATO)"
                    SQL = SQL & "        INNER JOIN PESSOA P"
                    SQL = SQL & "                ON ( P.CDPESSOA = F.CDPESSOA)"
                    SQL = SQL & "        left join HISTORICOBENEFICIARIOPENSAO HBP on (HBP.cdMatricula = b.cdMatricula and hbp.sqContrato = b.sqcontrato)"
                    SQL = SQL & "  Where Year(DtCompetencia) = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                    SQL = SQL & "        AND DT.dtAnoBase = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND INIRRF = 'S'"
                    SQL = SQL & "        AND ff.sqhabilitacao > 0 "
                    SQL = SQL & " AND ("
                    SQL = SQL & "        ( (DVT.cdverba = b.cdverba"
                    SQL = SQL & "        OR DVT.cdverba = b.cdVerbaFerias"
                    SQL = SQL & "        OR DVT.cdverba = b.cdverba13slr )"
                    SQL = SQL & "     OR ( (HBP.DtInicio Between #" & Format6("01/01/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "# and #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "        or (HBP.DtFim Between #" & Format6("01/01/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "# and #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "        or (HBP.DtFim is null"
                    SQL = SQL & "        and HBP.DtInicio <= #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "        or (HBP.DtFim >  #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#"
                    SQL = SQL & "        and HBP.DtInicio <= #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#) )"
                    SQL = SQL & "        AND (dvt.cdverba = HBP.cdverba"
                    SQL = SQL & "        OR dvt.cdverba = HBP.cdVerbaFerias"
                    SQL = SQL & "        OR dvt.cdverba = HBP.cdverba13slr) ) "
                    SQL = SQL & "                )"
                    SQL = SQL & "        AND ff.tpCalculo in (6,7)"
                    SQL = SQL & "        AND NOT EXISTS (SELECT TOP 1 * FROM DIRFACERTO WHERE DTANOBASE = " & CStr(glfAnoBase)
                    SQL = SQL & "                        AND CDMATRICULA = ff.CDMATRICULA "
                    SQL = SQL & "                        AND SQCONTRATO = ff.SQCONTRATO"
                    SQL = SQL & "                        AND CDtopico = dt.cdtopico"
                    SQL = SQL & "                        AND CDsubtopico = dt.cdsubtopico )   "
                    SQL = SQL & " ) as teste"
                    SQL = SQL & " where TESTE.QDEBENEFICIARIO > 1 "
                    SQL = SQL & " and not exists (SELECT nrcpf, dtnascimento, b.NMBENEFICIARIO, cdTipoRegistro,  cdMes as nrMes, coalesce(vlDirfAcerto,0) as valor , cdGrauDependencia"
                    SQL = SQL & "                 FROM   DIRFACERTO FF"
                    SQL = SQL & "                 INNER JOIN BENEFICIARIO B ON (B.CDMATRICULA = FF.CDMATRICULA AND B.SQCONTRATO = FF.SQCONTRATO)"
                    SQL = SQL & "                 INNER JOIN DIRFVERBATOPICO DVT"
                    SQL = SQL & "                  ON ( FF.dtanobase = DVT.dtanobase AND DVT.CDVERBA = B.CDVERBA)"
                    SQL = SQL & "        INNER JOIN DIRFTOPICO DT"
                    SQL = SQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                    SQL = SQL & "                     AND DT.cdTopico = DVT.cdTopico"
                    SQL = SQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                    SQL = SQL & "                 left join HISTORICOBENEFICIARIOPENSAO HBP on (HBP.cdMatricula = b.cdMatricula and hbp.sqContrato = b.sqcontrato)"
                    SQL = SQL & " Where ff.DTanobase = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                    SQL = SQL & "        AND DT.dtAnoBase = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND INIRRF = 'S'"
                    SQL = SQL & "                 and ff.cdMatricula = teste.cdMatricula"
                    SQL = SQL & "                 and ff.sqcontrato = teste.sqcontrato"
                    SQL = SQL & "                  AND ("
                    SQL = SQL & "                         ( (DVT.cdverba = b.cdverba"
                    SQL = SQL & "                         OR DVT.cdverba = b.cdVerbaFerias"
                    SQL = SQL & "                         OR DVT.cdverba = b.cdverba13slr )"
                    SQL = SQL & "                      OR ( (HBP.DtInicio Between #" & Format6("01/01/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "# and #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "                         or (HBP.DtFim Between #" & Format6("01/01/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "# and #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "                         or (HBP.DtFim is null"
                    SQL = SQL & "                         and HBP.DtInicio <= #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#)"
                    SQL = SQL & "                         or (HBP.DtFim >  #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#"
                    SQL = SQL & "                         and HBP.DtInicio <= #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#) )"
                    SQL = SQL & "                         AND (dvt.cdverba = HBP.cdverba"
                    SQL = SQL & "                         OR dvt.cdverba = HBP.cdVerbaFerias"
                    SQL = SQL & "                         OR dvt.cdverba = HBP.cdverba13slr) ) "
                    SQL = SQL & "                      )"
                    SQL = SQL & "                 )"
                    SQL = SQL & " GROUP  BY  cdPessoa, CDMATRICULA,SQCONTRATO, nmFuncionario, CDBENEFICIARIO, nrcpf,"
                    SQL = SQL & "  dtnascimento,"
                    SQL = SQL & "  NMBENEFICIARIO, QDEBENEFICIARIO,"
                    SQL = SQL & "  cdGrauDependencia"
                    SQL = SQL & " ORDER  BY  cdPessoa, CDMATRICULA,SQCONTRATO, CDBENEFICIARIO, nrcpf, dtnascimento"
                    If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then Exit Sub

                    strLinha = Space(132)


                    ' The comparison variables are primed with the first row, so that row is
                    ' compared with itself and reports nothing.
                    If Not snpWork.EOF Then
                        cdMatricula = snpWork("cdMatricula").Value
                        sqContrato = snpWork("sqContrato").Value
                        Dim cdPessoa As Integer = snpWork("cdPessoa").Value
                        cdBeneficiario = snpWork("cdBeneficiario").Value
                        heImprimio = False
                        nmBeneficiario = snpWork("nmBeneficiario").Value
                        Dim DtNascimento As String = snpWork("DtNascimento").Value
                        Dim nrCPF As String = snpWork("nrCPF").Value

                        While Not snpWork.EOF

                            ' Rows are compared only within the same person. A pair qualifies when
                            ' it spans different contracts, or different beneficiaries of one
                            ' contract, and the CPFs are equal.
                            If cdPessoa = snpWork("cdPessoa").Value Then

                                If (cdMatricula <> snpWork("cdMatricula").Value Or _
                                    sqContrato <> snpWork("sqContrato").Value Or _
                                    (cdMatricula = snpWork("cdMatricula").Value And _
                                     sqContrato = snpWork("sqContrato").Value And _
                                     cdBeneficiario <> snpWork("cdBeneficiario").Value)) And _
                                   nrCPF = snpWork("nrCPF").Value Then

                                    ' Shared CPF with a different name or birth date is reported.
                                    ' For example, two contracts of person 7 with the same
                                    ' beneficiary CPF but names "A" and "B" produce a
                                    ' name-difference entry.
                                    If nmBeneficiario <> snpWork("nmBeneficiario").Value Or _
                                       DtNascimento <> snpWork("DtNascimento").Value Then
                                        heTeve = True
                                        If Not heImprimio Then
                                            If Not supInicializaRelatorio(179, _
                                                                          "<@ " & glbNomeEmpresa & "@>" & _
                                                                          "<@Funcionários que possuem beneficiários de Pensão Judicial com nome/data de nascimento diferentes@>" & _
                                                                          "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                                                                          "<@ @>", Nothing) Then glfCancela = True : GoTo Finaliza
                                            heImprimio = True

                                            supMontaLinha(strLinha, "Matrícula/Seq." & Space(3) & "Nome Funcionario" & Space(35), 80, "E", 1)
                                            supImprimeLinha(strLinha, "")
                                            supMontaLinha(strLinha, Space(8) & "Nome Beneficiário" & Space(35) & "Situação", 80, "E", 1)
                                            supImprimeLinha(strLinha, "")
                                        End If

                                        ' When the report has been cancelled, control jumps to
                                        ' AtualizaBeneficiario without moving the recordset. The
                                        ' current row becomes its own comparison, and the scan
                                        ' continues without printing further conflicts for it.
                                        If glbRelatorioCancelado Then
                                            GoTo AtualizaBeneficiario
                                        End If

                                        If glbSaltouPagina Then
                                            supMontaLinha(strLinha, "Matrícula/Seq." & Space(3) & "Nome Funcionário" & Space(35), 80, "E", 1)
                                            supImprimeLinha(strLinha, "")
                                            supMontaLinha(strLinha, Space(8) & "Código - Nome Beneficiário" & Space(35) & "Situação", 80, "E", 1)
                                            supImprimeLinha(strLinha, "")
                                        End If
                                        supMontaLinha(strLinha, snpWork("cdMatricula").Value & "/" & snpWork("sqContrato").Value, 14, "D", 1)
                                        supMontaLinha(strLinha, Trim(VB.Left(snpWork("nmFuncionario").Value, 60)), 60, "E", 18)
                                        supImprimeLinha(strLinha, "")
                                        ' The name difference is checked first. A date difference
                                        ' is printed only when the names match, and each date line
                                        ' shows the earlier row's stored date.
                                        If nmBeneficiario <> snpWork("nmBeneficiario").Value Then
                                            supMontaLinha(strLinha, "Nome dos beneficiários está diferente", 50, "E", 55)
                                            supImprimeLinha(strLinha, "")
                                            supMontaLinha(strLinha, Space(8) & snpWork("cdBeneficiario").Value & " - " & snpWork("nmBeneficiario").Value, 50, "E", 1)
                                            supImprimeLinha(strLinha, "")
                                            supMontaLinha(strLinha, cdMatricula & "/" & sqContrato & " -> " & cdBeneficiario & " - " & nmBeneficiario, 50, "E", 1)
                                        ElseIf DtNascimento <> snpWork("DtNascimento").Value Then
                                            supMontaLinha(strLinha, "Data de Nascimento dos beneficiários está diferente", 51, "E", 55)
                                            supImprimeLinha(strLinha, "")
                                            supMontaLinha(strLinha, cdMatricula & "/" & sqContrato & " -> " & snpWork("cdBeneficiario").Value & " - " & snpWork("nmBeneficiario").Value & " - " & DtNascimento, 50, "E", 1)
                                            supImprimeLinha(strLinha, "")
                                            supMontaLinha(strLinha, cdMatricula & "/" & sqContrato & " -> " & cdBeneficiario & " - " & nmBeneficiario & " - " & DtNascimento, 50, "E", 1)
                                        End If
                                        supImprimeLinha(strLinha, "")
                                        strLinha1 = ""
                                        supImprimeLinha(strLinha1, "")
                                    End If
                                End If
                            End If

                            ' The current row is saved as the comparison row before moving on.
                            cdMatricula = snpWork("cdMatricula").Value
                            sqContrato = snpWork("sqContrato").Value
                            cdPessoa = snpWork("cdPessoa").Value
                            cdBeneficiario = snpWork("cdBeneficiario").Value
                            nmBeneficiario = snpWork("nmBeneficiario").Value
                            DtNascimento = snpWork("DtNascimento").Value
                            nrCPF = snpWork("nrCPF").Value

                            ' After moving, the loop ends on EOF. If the next row belongs to the
                            ' same person, it goes straight to the comparison against the saved
                            ' row.
                            snpWork.MoveNext()

                            If snpWork.EOF Then
                                Exit While
                            End If

                            If cdPessoa = snpWork("cdPessoa").Value Then
                                Continue While
                            End If

' Reached when the person changes or the report was cancelled. The new current row is loaded as
' its own comparison, so the first row of each person never reports against the previous person.
AtualizaBeneficiario:
                            cdMatricula = snpWork("cdMatricula").Value
                            sqContrato = snpWork("sqContrato").Value
                            cdPessoa = snpWork("cdPessoa").Value
                            cdBeneficiario = snpWork("cdBeneficiario").Value
                            nmBeneficiario = snpWork("nmBeneficiario").Value
                            DtNascimento = snpWork("DtNascimento").Value
                            nrCPF = snpWork("nrCPF").Value


                        End While

                        If heImprimio Then supFinalizaRelatorio(Nothing)

                        snpWork.close()

                    End If

                    ' When any of the three checks found something, the user may stop here. A Yes
                    ' answer (6, the value of vbYes) sets glfCancela and jumps to Finaliza, so no
                    ' detail is generated.
                    If heTeve Then
                        If supFMsgBox("Deseja cancelar a geração da DIRF?" & vbNewLine & "ATENÇÃO: A continuação da geração irá gerar o arquivo da DIRF com inconsistências nos registros de pensão alimentícia.", vbQuestion + vbYesNo, 0) = 6 Then
                            glfCancela = True
                            GoTo Finaliza
                        End If
                    End If


                    ' Fourth check: DIRFACERTO adjustments of the year on complementary-pension
                    ' topics (RTPP, RTFA, RTSP, RTEP and the ES equivalents) with INIRRF = 'S'.
                    ' Any such adjustment is listed when the contract has no complementary pension
                    ' fund of plan type 2 overlapping the year on a matching verba.
                    Dim matriculas As String = ""
                    SQL = " SELECT  DISTINCT ff.cdmatricula, ff.sqcontrato "
                    SQL = SQL & " FROM   DIRFACERTO FF"
                    SQL = SQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                    SQL = SQL & "                ON ( FF.dtanobase = DVT.dtanobase "
                    SQL = SQL & "                      and FF.cdTopico = dvt.cdTopico"
                    SQL = SQL & "                      and FF.cdsubTopico = dvt.cdsubTopico"
                    SQL = SQL & "                )"
                    SQL = SQL & "        INNER JOIN DIRFTOPICO DT"
                    SQL = SQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                    SQL = SQL & "                     AND DT.cdTopico = DVT.cdTopico"
                    SQL = SQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                    SQL = SQL & " Where ff.DTanobase = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND DT.cdTipoRegistro IN ( 'RTPP', 'RTFA', 'RTSP', 'RTEP',"
                    SQL = SQL & "                                   'ESPP', 'ESFA', 'ESSP', 'ESEP' )"
                    SQL = SQL & "        AND DT.dtAnoBase = " & CStr(glfAnoBase)
                    SQL = SQL & "        AND INIRRF = 'S'"
                    ' The fund counts when its history starts by 31 December of the base year and
                    ' either has no end date or ends on or after 1 January.
                    SQL = SQL & "        AND NOT EXISTS ( SELECT tfp.* FROM TIPOFUNDOPREVIDENCIA tfp"
                    SQL = SQL & "                         INNER JOIN  HistoricoFundoPrevidencia HFP on (hfp.cdmatricula = ff.cdmatricula and hfp.sqcontrato = ff.sqcontrato)"
                    SQL = SQL & "                         WHERE ( DVT.cdVerba = tfp.cdVerbaDescFolha"
                    SQL = SQL & "                                 OR DVT.cdVerba = tfp.cdVerbaDescFerias"
                    SQL = SQL & "                                 OR DVT.cdVerba = tfp.cdVerbaDesc13Slr )"
                    SQL = SQL & "                                 AND cdTipoPlano = 2 "
                    SQL = SQL & "                                 AND  ( HFP.DTINICIO <= #" & Format6("31/12/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#"
                    SQL = SQL & "                                 AND (HFP.DTFIM >= #" & Format6("01/01/" & CStr(glfAnoBase), "mm/dd/yyyy", 0, 0) & "#"
                    SQL = SQL & "                                 OR HFP.DTFIM IS NULL ))"
                    SQL = SQL & "                       )"
                    If Not supCreateRecordset(SQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub
                    matriculas = ""

                    ' The query was opened without a target recordset, so its rows are read
                    ' through glbSnapShot. Matrículas are joined as "cdMatricula/sqContrato"
                    ' separated by ", ", e.g. rows (100,1) and (200,2) give "100/1, 200/2".
                    While Not glbSnapShot.EOF
                        If Trim(matriculas) <> "" Then
                            matriculas = matriculas & ", "
                        End If
                        matriculas = matriculas & glbSnapShot("cdMatricula").Value & "/" & glbSnapShot("sqContrato").Value
                        glbSnapShot.MoveNext()
                    End While

                    ' A non-empty list jumps to Finaliza without setting glfCancela. Finaliza then
                    ' sees glfContador1 and cont at 0, shows the "no data" message and deletes the
                    ' file.
                    If Trim(matriculas) <> "" Then
                        supSMsgBox("Existem valores de 'Acerto' informados no Tópico referente a Previdência Complementar. Este 'tópico/subtópico' exige que seja informado o Fundo de Previdência complementar." & vbNewLine & "Verifique se o lançamento está correto e/ou informe o Fundo de Previdência." & vbNewLine & "Matrículas:" & vbNewLine & matriculas & ".", vbInformation)
                        GoTo Finaliza
                    End If


                End If
            End If


            ' Called once per grouped company after the temporary and work tables and the checks
            ' above are ready.
            Call ProcessaoFuncionarios()

            '//Monta a SQL em Função do Ano Base da DIRF
            SQL = "Select * from " & glfNomeTabela

            ' Before 2010 the work rows are ordered by company inscription, branch inscription,
            ' cdDirf and CPF. From 2010 on they are ordered by cdDirf and CPF when the grouped
            ' array has at least one entry. Rows with the same CPF and cdDirf end up adjacent for
            ' the duplicate check in the main loop.
            If glfAnoBase < 2010 Then
                SQL = SQL & " order by EnrInscricao, FnrInscricao, cdDirf, nrCPF"
            Else

                If UBound6(glfArrayEmpresaAgrupada, 1) >= 1 Then
                    SQL = SQL & " ORDER BY  cdDIRF ASC, nrCPF "
                End If

            End If

            ' snpDirf is reopened for every company, so the recordset walked after the loop is the
            ' one opened in the last iteration.
            If Not supCreateRecordset(SQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Consulta, glbPlataforma, snpDirf) Then GoTo TrataErro

            ' The first record's matrícula is shown padded to 8 characters. For company 5 and
            ' matrícula 123 the caption reads "Processando agrupada 0005" followed by five spaces
            ' and "123".
            If Not snpDirf.EOF Then
                If UBound6(glfArrayEmpresaAgrupada, 1) > 1 Then
                    pnlProcesso.Caption = "Processando agrupada " & Format6(glfCdEmpresaOutra, "0000", 0, 0) & snpDirf("cdMatricula").Value.ToString.PadLeft(8)
                Else
                    glfAviso = "Processando" & snpDirf("cdMatricula").Value.ToString.PadLeft(8)
                End If
                pnlProcesso.Refresh()

                If snpDirf.RecordCount > 1 Then
                    glfContador1 = 0
                End If
            End If

' Skipped companies land here too. A cancel set anywhere in the iteration ends the company loop.
ProximaEmpresa:
            If glfCancela = True Then
                Exit For
            End If

        Next

        ' glfCdPessoaAnt = 0 marks that no record has been processed yet; the main loop uses it to
        ' seed i from the first record.
        glfCdPessoaAnt = 0
        i = 0

        If Not snpDirf.EOF Then

            ' The CGC key is the full company inscription padded to 14 digits when tpInscricao is
            ' 4. Otherwise it is the first 8 of those digits followed by the branch inscription
            ' padded to 6. For example, 1234 with branch 56 gives "00000000" & "000056" =
            ' "00000000000056".
            If snpEmpresa("tpInscricao").Value = 4 Then
                glfCGC = Format6(snpDirf("EnrInscricao").Value, "00000000000000", 0, 0)
            Else
                glfCGC = Mid(Format6(snpDirf("EnrInscricao").Value, "00000000000000", 0, 0), 1, 8) & Format6(snpDirf("FnrInscricao").Value, "000000", 0, 0)
            End If

            ' The header is written once, before any detail, and only when there is at least one
            ' record. Years before 2010 receive the CGC directly, while later years use the
            ' identifier routine.
            If glfAnoBase < 2010 Then
                Call MontaLinhaHeader(glfCGC)
            Else
                Call MontaIdentificadorHeader()
            End If

        End If

        ' The outer loop recomputes the CGC key for the current record and resets the detail and
        ' trailer flags before walking the records that share it.
        Do While Not snpDirf.EOF

            If snpEmpresa("tpInscricao").Value = 4 Then
                glfCGC = Format6(snpDirf("EnrInscricao").Value, "00000000000000", 0, 0)
            Else
                glfCGC = Mid(Format6(snpDirf("EnrInscricao").Value, "00000000000000", 0, 0), 1, 8) & Format6(snpDirf("FnrInscricao").Value, "000000", 0, 0)
            End If
            glfGerouDetalhe = 0

            glfGerouTrailer = 0

            glfNrCGCAux = glfCGC
            glfCGCarquivo = glfCGC

            ' Continues while glfNrCGCAux still equals glfCGC. The body shown here leaves both
            ' unchanged, so the loop ends on EOF, on a confirmed cancel, or when a called routine
            ' changes either field.
            While glfNrCGCAux = glfCGC

                ' DoEvents lets the cancel button set glfCancela. The user must confirm; answering
                ' No clears the flag and processing resumes.
                DoEvents6()
                '//Verifica se o usuário cancelou o processamento
                If glfCancela = True Then
                    If supFMsgBox("Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                        Exit While
                    Else
                        glfCancela = False
                    End If
                End If

                ' When cdDirf differs from the one processed last, the DIRFAGRUPADA work table is
                ' emptied before the new record is handled.
                If glfCdPessoaAnt = 0 Then
                    glfCdPessoaAnt = snpDirf("cdPessoa").Value
                    i = snpDirf("cddirf").Value
                Else

                    If i <> snpDirf("cddirf").Value Then
                        SQL = "delete from DIRFAGRUPADA"
                        If Not supCreateRecordset(SQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Atualizacao, glbPlataforma) Then Exit Sub
                    End If

                    glfCdPessoaAnt = snpDirf("cdPessoa").Value
                End If

                ' The per-record value and code arrays are cleared before TestaTransferencia and
                ' VerificaDuasMatricula run for this record.
                ReDim glfVlCampoValor(0)
                ReDim glfCdCampoValor(0)

                Call TestaTransferencia()

                ' glfTemMaisMatricula is reset so that only VerificaDuasMatricula can mark the
                ' current person as having more than one matrícula.
                glfTemMaisMatricula = 0

                ' Verificação se funcionário possui mais de uma matrícula para o Ano Base da DIRF
                Call VerificaDuasMatricula()

                '//Não gera o Registro Detalhe quando:
                If glfUltimoCPFGerado = snpDirf("nrCPF").Value And i = snpDirf("cddirf").Value Then
                Else
                    ' Reached unless the record repeats both the CPF in glfUltimoCPFGerado and the
                    ' current cdDirf; repeats are skipped without writing detail. i then takes
                    ' this record's cdDirf.
                    i = snpDirf("cddirf").Value

                    ' The detail routine is chosen by base year: before 2010, 2010, 2011, and one
                    ' routine for 2012 and later. For example, 2016 falls into Case Else.
                    Select Case glfAnoBase
                        Case Is < 2010
                            Call MontaLinhaDetalheAte2009()

                        Case 2010
                            Call MontaRegistrosDetalhe_2010()

                        Case 2011
                            Call subMontaRegistrosDetalhe_2011()

                        Case Else
                            Call subMontaRegistrosDetalhe_2012()

                    End Select

                    valor += 1

                End If

                ' glfContador1 counts every visited record, including skipped repeats; a nonzero
                ' count at Finaliza means processing took place.
                snpDirf.MoveNext()

                glfContador1 = glfContador1 + 1

                If snpDirf.EOF Then
                    Exit While
                End If

                If UBound6(glfArrayEmpresaAgrupada, 1) > 1 Then
                    pnlProcesso.Caption = "Processando agrupada " & Format6(glfCdEmpresaOutra, "0000", 0, 0) & snpDirf("cdMatricula").Value.ToString.PadLeft(8)
                Else
                    pnlProcesso.Caption = "Processando" & snpDirf("cdMatricula").Value.ToString.PadLeft(8)
                End If
                pnlProcesso.Refresh()
                ' The progress bar follows the recordset's PercentPosition.
                pnlProgresso.FloodPercent = snpDirf.PercentPosition

                DoEvents6()

                '//Verifica se o usuário cancelou o processamento
                If glfCancela = True Then
                    If supFMsgBox("Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                        Exit While
                    Else
                        glfCancela = False
                    End If
                End If

            End While

            valor = 0

            ' After the inner loop, the outer loop ends on EOF or on a confirmed cancel. Otherwise
            ' it starts a new group with the next record's CGC.
            If snpDirf.EOF Then
                Exit Do
            End If

            If glfCancela = True Then
                Exit Do
            End If

        Loop

        pnlProgresso.FloodPercent = 0
        pnlProcesso.Refresh()

        ' The closing sections run only when the run was not cancelled.
        If Not glfCancela Then

            If glfAnoBase >= 2011 Then

                ' RRA processing applies from 2011 when funVerificaGerarRRA allows it. The glfDirf
                ' container is rewound and subMontaRRA is called once per run of equal CPFs, with
                ' only consecutive rows compared. AuxCPF starts at -1 so the first row always
                ' triggers a call.
                If funVerificaGerarRRA() Then

                    glfDirf.MoveFirst()

                    Dim AuxCPF As Double = -1
                    cont = 0

                    While Not glfDirf.EOF

                        DoEvents6()
                        glfTemIdentificadorRTINFPA = False

                        If glfCancela = True Then
                            If supFMsgBox("Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                                Exit While
                            Else
                                glfCancela = False
                            End If
                        End If

                        cont += 1
                        pnlProcesso.Caption = "Processando RRA Matrícula " & glfDirf.FieldByName("CdMatricula").Value
                        ' Progress is the share of rows visited, e.g. 25 of 200 rows gives 12.5.
                        pnlProgresso.FloodPercent = ((cont * 100) / glfDirf.Count)
                        pnlProcesso.Refresh()
                        If glfDirf.FieldByName("nrcpf").Value <> AuxCPF Then

                            subMontaRRA()
                            AuxCPF = glfDirf.FieldByName("nrcpf").Value

                        End If

                        glfDirf.MoveNext()

                    End While

                    ' glfDirf is released before subGeraLinhasRRAArquivo is called.
                    glfDirf = Nothing
                    subGeraLinhasRRAArquivo()

                End If

            End If

            ' The health-plan identifier is added only with glfPlanoSaude set, mode 0, and
            ' heParaimprimirTopico7 set. glfCPF is cleared first.
            If glfPlanoSaude And glbSelecaoAutonomo.inOpcaoConsiderar = 0 And heParaimprimirTopico7 Then
                glfCPF = 0
                MontaIdentificadorPSE()
            End If

            '//Monta o Indetificador Final da DIRF
            If glfAnoBase >= 2010 And snpDirf.RecordCount > 0 Then
                ' From 2010 on, the closing identifier is written only when the last work
                ' recordset had rows.
                MontaIdentificadorFIMDirf()
            End If

        End If

        '//Copia o Arquivo Temporário para o arquivo informado pelo usuário
        If glfAnoBase < 2010 Then
            ' Only runs before 2010 go through CopiaArquivo, and only when not cancelled.
            If Not glfCancela Then
                Call CopiaArquivo()
            End If
        End If

        Dim tmpLinha As String = ""
        Dim tmpArquivo As New SULibrary.clsContainer

        ' The output channel is closed so the finished file can be reopened for the BPFDEC
        ' rewrite.
        FileClose6(1)

        ' The rewrite happens only when glfSelecaoBPFDEC holds lines. The file is read into the
        ' container, deleted, and written again line by line.
        If glfSelecaoBPFDEC.Count > 0 Then

            tmpArquivo.AddField("dsLinha", enuContainerDataType.dtSUVarChar)

            'Verifica se já foi gerado o BPFDEC
            FileOpen6(1, txtNMArquivo.Text, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            ' The file is read only when Err.Number is 0. Each line becomes one container row, so
            ' file order is preserved.
            If Err.Number = 0 Then
                While Not EOF6(1)
                    tmpArquivo.Insert()
                    tmpLinha = FileLineInput6(1)
                    tmpArquivo.FieldByName("dsLinha").AsString = tmpLinha
                End While
            End If
            FileClose6(1)

            ' Deleting and reopening for output leaves the rebuilt file with exactly the lines
            ' held in tmpArquivo.
            Kill(txtNMArquivo.Text)

            FileOpen6(1, txtNMArquivo.Text, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            tmpArquivo.MoveFirst()

            While Not tmpArquivo.EOF
                ' Only lines starting with "BPFDEC" whose full text is found in glfSelecaoBPFDEC
                ' are changed. The fifth field is replaced by "S" and the line is rebuilt from
                ' fields 0 to 5 with a trailing "|". For example, "BPFDEC|a|b|c|N|e|" becomes
                ' "BPFDEC|a|b|c|S|e|".
                If VB.Mid(tmpArquivo.FieldByName("dsLinha").AsString, 1, 6) = "BPFDEC" Then
                    If glfSelecaoBPFDEC.Locate("dsLinha", tmpArquivo.FieldByName("dsLinha").AsString) = True Then
                        RegArq = Split6(tmpArquivo.FieldByName("dsLinha").AsString, "|", -1, CompareMethod.Binary)
                        tmpArquivo.FieldByName("dsLinha").AsString = RegArq(0) & "|" & RegArq(1) & "|" & RegArq(2) & "|" & RegArq(3) & "|S" & "|" & RegArq(5) & "|"
                    End If
                End If

                'Grava o Registro no Arquivo
                FilePrintLine6(1, tmpArquivo.FieldByName("dsLinha").AsString)
                tmpArquivo.MoveNext()

            End While

            FileClose6(1)

        End If

        ' Without the "OutrosEventos" permission, the sub returns before the log entry and before
        ' the steps under Finaliza.
        If Not glfCancela Then
            If supVerificaAutorizacao(sbbButtonBar.Menu, "OutrosEventos") = False Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The log entry is written inside a transaction. For format 3 and year 2016 it reads
            ' "INC DIRF-cdFormatacao:3;dtAnoBase:2016".
            supBeginTrans()

            supLogAtualizacao(sbbButtonBar.Menu, "INC DIRF" & "-" & "cdFormatacao" & ":" & snpInstalacaoDirf("cdFormato").Value & ";" & "dtAnoBase:" & glfAnoBase)

            supCommitTrans()

        End If

' Common exit for normal ends, cancels and the blocking checks. It closes the company and layout
' recordsets and hides the progress panels.
Finaliza:

        snpEmpresa.close()
        snpFormatacaoHeader.close()
        snpFormatacaoDetalhe.close()

        cmdCancela.Visible = 0
        pnlProcesso.Visible = 0
        pnlProgresso.Visible = False
        glfAviso = ""

        'Deleta Tabela de Funcionários
        If glfTabelaWorkFuncionario <> "Funcionario" Then
            ' The employee work table created before the company loop is dropped here.
            Call subTabWorkFuncionarioDelecao(glfTabelaWorkFuncionario)
        End If

        If glfCancela = False Then

            ' When nothing was processed in the main loop or the RRA pass, the file is treated as
            ' empty and deleted, with errors from Kill ignored. Otherwise the user may open it for
            ' viewing.
            If glfContador1 > 0 Or cont > 0 Then

                If supFMsgBox("Processo concluído. Deseja visualizar o arquivo?", vbYesNo + vbQuestion, 0) = vbYes Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    supVisualizacaoRelatorio(True, Trim(txtNMArquivo.Text))
                End If

            Else

                supSMsgBox("Não existem dados para a geração.", vbInformation)
                On Error Resume Next
                Kill(txtNMArquivo.Text)

            End If

        End If

        '// Libera o teclado e o mouse
        glfMantemFormAberto = False

        ' Restores the controls disabled at the start of processing and clears the form through
        ' sbbButtonBar_Limpa.
        sbbButtonBar.Buttons("Seleciona").Enabled = True
        sbbButtonBar.Buttons("Gera").Enabled = True
        sbbButtonBar.Buttons("Imprime").Enabled = True
        sbbButtonBar.Buttons("Limpa").Enabled = True
        FraOpcoes.Enabled = True
        Screen6.MousePointer = MousePointerConstants.vbDefault

        supVoltaCampo(sbbButtonBar)

        Call sbbButtonBar_Limpa()

        Exit Sub
' A supVerificaErro result of 1 retries the failing statement. A result of 2 clears the form and
' restores the pointer, and any other result leaves the sub as it is.
TrataErro:

        Select Case supVerificaErro(Err)

            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub

        End Select
        supLimpaForm(Form)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
    End Sub

#End Region
#End Region

#End Region

End Class
