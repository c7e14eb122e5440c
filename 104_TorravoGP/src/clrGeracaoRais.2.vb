' Runs the annual RAIS generation when the user saves. It first checks that the base year's
' parameters, the minimum-wage quotation, the verba setup, the responsible person, the company's
' legal nature, the RAIS value table and the form fields are all present and valid. It then
' selects employees into the RAIS tables through GravaRais, first for the current company and,
' with filter option "T", for each grouped company. Next it consolidates the rows through
' CriaTabelaAgrupada, CopiaEmpresaOrigem and CopiaEmpresaAgrupada. Finally it writes the
' fixed-width file per CGC as record 0, record 1 and record 2 lines plus a trailer record 9,
' starting a new numbered file each time the sequence reaches 999998. State passes through
' form-level glf* fields and recordset fields, and the export file and the log use file channels 1
' and 2.
Imports SUControls
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

Partial Public Class clrGeracaoRais
  Inherits SULibrary.SUControlador

  ''' <summary>
  ''' Each early Exit Sub before the progress setup leaves the form untouched. After setup, the
  ''' Cancela and Trata_Erro labels restore the buttons, the parameter frame and the panels.
  ''' </summary>
  Public Sub sbbButtonBar_Grava()

    ' snpInstalacao is reused for several short existence queries and is closed after each one.
    ' snpEmpresaAgrupada walks the grouped companies for the base year.
    Dim snpInstalacao, snpEmpresaAgrupada As DAORecordset 'Snapshot
    Dim gfstrsql As String = ""

    ' A nonzero glfMsgAgrupada stops the save before any check or database access.
    If glfMsgAgrupada <> 0 Then Exit Sub

    ' Makes the company's folder the current directory, so relative file names resolve there. A
    ' backslash is added only when the path lacks one, and the company code is padded to four
    ' digits, so code 7 gives "...\0007".
    ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(modComum.glbCdEmpresa, "0000", 0, 0))

    ' A base year before 2003 needs explicit confirmation. Answering No puts focus back on the
    ' Genérico checkbox and aborts.
    If glfAnoBase < 2003 Then

      'Aviso se o ano base inserido for inferior a 2003 (último liberado pelo Governo:

      If supFMsgBox("O último Ano Base liberado pelo Governo é 2003. Confirma Processamento deste Ano Base " & glfAnoBase & "?", vbYesNo + vbQuestion, 0) <> vbYes Then

        supVoltaCampo(chkGenerico)
        Exit Sub

      End If

    End If

    ' Only the existence of the base year's installation row and its first row matter, so TOP 1 is
    ' enough. This recordset stays open until the file is finished.
    gfstrsql = "SELECT TOP 1 * FROM InstalacaoRAIS WHERE dtAnoBase = " & glfAnoBase

    If Not supCreateRecordset(gfstrsql,
                              0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              SULibrary.TipoRecordset.Type_ADO_Keyset,
                              SULibrary.modSUSQL.glbPlataforma,
                              SnpInstalacaoRais) Then Exit Sub

    If SnpInstalacaoRais.EOF Then

      supSMsgBox("Parametrização da RAIS para o exercício não cadastrado! Para instalar execute o Especial 15-Instalação RAIS/DIRF.", vbExclamation)
      SnpInstalacaoRais.Close()

      Exit Sub

    Else

      ' Moving to the last row and back leaves the cursor on the first row before its fields are
      ' read.
      SnpInstalacaoRais.MoveLast(0)
      SnpInstalacaoRais.MoveFirst()

      ' A positive CdIndice means a minimum-wage indicator is configured. Val returns 0 for empty
      ' or non-numeric text, which skips the lookup and leaves glfVlSM unchanged.
      If Val(SnpInstalacaoRais("CdIndice").Value) > 0 Then

        ' Descending date order with TOP 1 takes the latest quotation inside the base year. With
        ' quotes in January and May, the May value becomes glfVlSM.
        gfstrsql = "SELECT TOP 1 * FROM cotacao WHERE CdIndicador = " & Val(SnpInstalacaoRais("CdIndice").Value) & " and year(DtCotacao) =  " & glfAnoBase & " order by  DtCotacao DESC"

        If Not supCreateRecordset(gfstrsql,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  SULibrary.TipoRecordset.Type_ADO_Keyset,
                                  SULibrary.modSUSQL.glbPlataforma,
                                  snpInstalacao) Then Exit Sub

        If snpInstalacao.EOF Then

          supSMsgBox("Indicador SM na parametrização RAIS não cadastrado.", vbExclamation)
          SnpInstalacaoRais.Close()
          Exit Sub

        Else

          glfVlSM = snpInstalacao("VlCotacao").Value

        End If

      End If

      ' Checks only that at least one verba-topic row exists for the base year.
      gfstrsql = "SELECT TOP 1 * FROM RAISVerbaTopico WHERE dtAnoBase = " & glfAnoBase

      If Not supCreateRecordset(gfstrsql,
                                0,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                SULibrary.TipoRecordset.Type_ADO_Keyset,
                                SULibrary.modSUSQL.glbPlataforma,
                                snpInstalacao) Then Exit Sub

      If snpInstalacao.EOF Then

        supSMsgBox("Parametrização/Verbas da RAIS não cadastrado! Para instalar execute o Especial 15-Instalação RAIS/DIRF.", vbExclamation)
        snpInstalacao.Close()

        Exit Sub

      End If

      snpInstalacao.Close()

      ' The responsible person row with cdProcesso 0 must exist. snpResponsavel is kept open and
      ' only closed after the file is written.
      gfstrsql = "SELECT * FROM Responsavel WHERE cdProcesso = 0"

      If Not supCreateRecordset(gfstrsql,
                                0,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                SULibrary.TipoRecordset.Type_ADO_Keyset,
                                SULibrary.modSUSQL.glbPlataforma,
                                snpResponsavel) Then Exit Sub

      If snpResponsavel.EOF Then

        supSMsgBox("Responsável da RAIS não cadastrado.", vbExclamation)
        snpResponsavel.Close()

        Exit Sub

      End If

      ' Only the current row of the Empresa/Filial join is tested. A CdNaturezaJuridica of a
      ' single space counts as not informed, and an empty join skips the check entirely.
      gfstrsql = "SELECT Empresa.* " &
                 "FROM Empresa, Filial" &
                 ControlChars.CrLf &
                 "WHERE Filial.cdFilial = Empresa.cdFilial"

      If Not supCreateRecordset(gfstrsql,
                                0,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                SULibrary.TipoRecordset.Type_ADO_Keyset,
                                SULibrary.modSUSQL.glbPlataforma,
                                snpInstalacao) Then Exit Sub

      If Not snpInstalacao.EOF Then

        If snpInstalacao("CdNaturezaJuridica").Value = " " Then

          supSMsgBox("Natureza Jurídica na Empresa não informado.", vbExclamation)
          snpInstalacao.Close()

          Exit Sub

        End If

      End If

      snpInstalacao.Close()

      ' The generation date is mandatory in every mode.
      If mskDtGeracao.Text = "" Then

        supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
        supVoltaCampo(mskDtGeracao)

        Exit Sub

      End If

      ' In retification mode the retification date must be filled, must parse as a date, and must
      ' not be later than today.
      If optRetificacao.Value Then

        If mskdtRetificacao.Text = "" Then

          supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
          supVoltaCampo(mskdtRetificacao)

          Exit Sub

        End If

        If Not VB6Methods.IsDate6(mskdtRetificacao.Text) Then

          supSMsgBox("Data inválida " & mskdtRetificacao.Text & ".", vbExclamation)
          supVoltaCampo(mskdtRetificacao)

          Exit Sub

        End If

        ' Both sides are converted to dates, so the comparison is chronological rather than
        ' textual.
        If VB6Methods.CDate6(mskdtRetificacao.Text) > VB6Methods.CDate6(Now) Then

          supSMsgBox("Data de Retificação > Data de Hoje.", vbExclamation)
          supVoltaCampo(mskdtRetificacao)

          Exit Sub

        End If

      End If

      ' CREA is mandatory only while its field is enabled.
      If mskCREA.Enabled = True And mskCREA.Text = "" Then

        supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
        supVoltaCampo(mskCREA)

        Exit Sub

      End If

      ' With closure checked, the closure date goes through the same filled, valid and
      ' not-in-the-future checks. supCampoPreenchido handles the empty case itself.
      If chkinEncerramento.Value Then

        If Not supCampoPreenchido(mskDtEncerramento) Then Exit Sub

        If Not VB6Methods.IsDate6(mskDtEncerramento.Text) Then

          supSMsgBox("Data inválida " & mskDtEncerramento.Text & ".", vbExclamation)
          supVoltaCampo(mskDtEncerramento)

          Exit Sub

        End If

        If VB6Methods.CDate6(mskDtEncerramento.Text) > VB6Methods.CDate6(Now) Then

          supSMsgBox("Data de Retificação > Data de Hoje.", vbExclamation)
          supVoltaCampo(mskDtEncerramento)

          Exit Sub

        End If

      End If

      ' A base year earlier than the year before the reference date counts as late RAIS and
      ' requires Genérico; otherwise Genérico must be cleared. With glbDtRef in 2005, base year
      ' 2003 needs Genérico checked, while 2004 needs it unchecked.
      If glfAnoBase < Year(CDate(glbDtRef)) - 1 Then

        If chkGenerico.Value <> vbChecked Then

          supSMsgBox("O Ano Base informado indica que é RAIS em atraso, então indique a opção Genérico.",
                  vbExclamation)

          supVoltaCampo(chkGenerico)

          Exit Sub

        End If

      Else

        If chkGenerico.Value <> vbUnchecked Then

          supSMsgBox("O Ano Base informado indica que não é RAIS em atraso, então desmarque a opção Genérico.",
                  vbExclamation)

          supVoltaCampo(chkGenerico)

          Exit Sub

        End If

      End If

      ' The per-year value table RAISValor plus the year must open and hold rows. If it fails to
      ' open or is empty, the user is told to run the values update and the method ends without
      ' starting generation.
      glfNometabelaRAIS = "RAISValor" & glfAnoBase
      gfstrsql = "SELECT * FROM " & glfNometabelaRAIS

      If Not supCreateRecordset(gfstrsql,
                                128, glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                SULibrary.TipoRecordset.Type_ADO_Keyset,
                                SULibrary.modSUSQL.glbPlataforma,
                                snpInstalacao) Then

        supSMsgBox("Falta execução da função Atualização Valores da RAIS para o ano base.", vbExclamation)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      ElseIf snpInstalacao.EOF Then

        supSMsgBox("Falta execução da função Atualização Valores da RAIS para o ano base.", vbExclamation)
        snpInstalacao.Close()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      Else

        snpInstalacao.Close()

        ' glfCancela is cleared here, and every loop below polls it for -1 as a pending cancel
        ' request.
        glfCancela = 0

        'Váriaveis responsáveis pela geração da barra de progresso do processo.

        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Seleciona").Enabled = False
        sbbButtonBar.Buttons("Limpa").Enabled = False

        ' The hourglass pointer and the disabled Grava, Seleciona and Limpa buttons and parameter
        ' frame stay in effect until the Cancela or Trata_Erro path restores them.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glfMantemFormAberto = True
        glfAviso = "Aguarde..."
        fraParametro.Enabled = False

        ' The progress panels exist only in the desktop environment, and every later panel update
        ' is guarded the same way.
        If supAmbienteDesktop() Then

          pnlProcesso.Visible = True
          pnlProgresso.Visible = True

          pnlProcesso.Caption = glfAviso
          pnlProcesso.Refresh()

          pnlProgresso.FloodPercent() = 0

        End If

        cmdCancela.Visible = True
        glbBotaoCancela = -1

        ' The PAT value and the minimum-wage band totals start from zero on each run.
        glfVlPAT = 0
        glfAte5SM = 0
        glfAcima5SM = 0

        ' The inscription number and type come from the first Empresa row. The grouped-company
        ' loop later overwrites glfNrInscricao for each grouped company.
        gfstrsql = "SELECT * FROM Empresa"

        If Not supCreateRecordset(gfstrsql,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  SULibrary.TipoRecordset.Type_ADO_Keyset,
                                  SULibrary.modSUSQL.glbPlataforma,
                                  snpInstalacao) Then Exit Sub

        If Not snpInstalacao.EOF Then

          glfNrInscricao = snpInstalacao("nrInscricao").Value
          glftpInscricao = snpInstalacao("tpInscricao").Value

        End If

        snpInstalacao.Close()

        'apaga arquivo de log:

        On Error Resume Next

        ' Errors are ignored while the old log and export files are deleted, so a missing file
        ' does not abort the run.
        glfNmArquivoLog = "RAISLog.txt"

        Kill(glfNmDiretorio & If(Right(glfNmDiretorio, 1) = "\", "", "\") & glfNmArquivoLog)

        ' The log is opened by bare name on channel 2, so it is created in the current directory
        ' set earlier. It gets a title, a blank line, a column header and another blank line.
        VB6FileMethods.FileOpen6(2, glfNmArquivoLog, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        glfdetalhe = Space(132)
        glfdetalhe = "Acompanhamento processo RAIS"

        VB6FileMethods.FilePrintLine6(2, glfdetalhe)

        glfdetalhe = Space(132)

        VB6FileMethods.FilePrintLine6(2, glfdetalhe)

        glfdetalhe = "Sequencia   Matricula     Nome"

        VB6FileMethods.FilePrintLine6(2, glfdetalhe)

        glfdetalhe = Space(132)

        VB6FileMethods.FilePrintLine6(2, glfdetalhe)

        Kill(glfNmDiretorio & If(Right(glfNmDiretorio, 1) = "\", "", "\") & glfTxtNomeArq)

        ' Closes channel 1 in case an export file from an earlier run is still open.
        VB6FileMethods.FileClose6(1)

        ' Turns off the ignore-errors mode so later failures surface normally.
        On Error GoTo 0

        glfAviso = "Aguarde... Selecionando."

        If supAmbienteDesktop() Then

          pnlProcesso.Caption = glfAviso
          pnlProcesso.Refresh()

        End If

        glfCdContador = 0

        ' Without an organogram in the selection, the main one is used, and its lotação mask is
        ' then loaded.
        If dadosSelecaoFuncionario.cdOrganograma = Nothing Then
          dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' The header level is the larger of the totalization and page-break levels, so levels 2
        ' and 3 give 3. The mask length stays 0 when that level is 0, and is otherwise the length
        ' of the lotação code built for that level.
        glfNivelCabecalho =
        If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina,
           dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        glfTamanhoMascara = 0

        If glfNivelCabecalho > 0 Then 'Faz tratamento pois se não fica pegando sempre true (maior que zero) 
          glfTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho))
        End If


        glfNometabelaRAIS = "RAISValor" & glfAnoBase

        ' The work-table name carries the seconds since midnight padded to six digits, so a Timer
        ' of 3725.2 gives RAISWork003725. This keeps runs at different times apart.
        glfTabelaWork = "RAISWork" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, True, False, False)

        ' Marks the base year's generation as incomplete. It is set back to 'S' only after all
        ' rows are generated, so an interrupted run leaves 'N'.
        gfstrsql = "UPDATE InstalacaoRAIS SET InGeracaoOK = 'N'" &
                   ControlChars.CrLf &
                   "WHERE dtAnoBase = " & glfAnoBase

        If Not supCreateRecordset(gfstrsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Type_ADO_Dynaset, SULibrary.modSUSQL.glbPlataforma) Then GoTo Trata_Erro

        '****MONTAGEM DO ARRAY ASSOCIATIVA****/

        glfAcessaDestino = False

        ' glfAssociativa keeps an empty slot 0, and each row is appended at a new upper bound, so
        ' the data starts at index 1. glfMesFilial holds indexes 0 to 12, and only 1 to 12 are
        ' labeled with their month number.
        ReDim glfAssociativa(0)
        ReDim glfMesFilial(12)

        glfMesFilial(1).campo1 = "1"
        glfMesFilial(2).campo1 = "2"
        glfMesFilial(3).campo1 = "3"
        glfMesFilial(4).campo1 = "4"
        glfMesFilial(5).campo1 = "5"
        glfMesFilial(6).campo1 = "6"
        glfMesFilial(7).campo1 = "7"
        glfMesFilial(8).campo1 = "8"
        glfMesFilial(9).campo1 = "9"
        glfMesFilial(10).campo1 = "10"
        glfMesFilial(11).campo1 = "11"
        glfMesFilial(12).campo1 = "12"

        gfstrsql = "SELECT * FROM InstalacaoRaisAssociativa"

        If Not supCreateRecordset(gfstrsql,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  SULibrary.TipoRecordset.Type_ADO_Keyset,
                                  SULibrary.modSUSQL.glbPlataforma,
                                  snpAcerto) Then
          VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
          Exit Sub
        End If

        ' Each associative row stores the branch code and five union codes in campo1 to campo6, in
        ' the order read.
        Do While Not snpAcerto.EOF
          ReDim Preserve glfAssociativa(0 To VB6ArrayMethods.UBound6(glfAssociativa, 1) + 1)
          glfAssociativa(VB6ArrayMethods.UBound6(glfAssociativa, 1)).campo1 = snpAcerto("cdFilial").Value
          glfAssociativa(VB6ArrayMethods.UBound6(glfAssociativa, 1)).campo2 = snpAcerto("cdSindicatoAssociativa1").Value
          glfAssociativa(VB6ArrayMethods.UBound6(glfAssociativa, 1)).campo3 = snpAcerto("cdSindicatoAssociativa2").Value
          glfAssociativa(VB6ArrayMethods.UBound6(glfAssociativa, 1)).campo4 = snpAcerto("cdSindicatoSindical").Value
          glfAssociativa(VB6ArrayMethods.UBound6(glfAssociativa, 1)).campo5 = snpAcerto("cdSindicatoAssistencial").Value
          glfAssociativa(VB6ArrayMethods.UBound6(glfAssociativa, 1)).campo6 = snpAcerto("cdSindicatoConfederativa").Value
          snpAcerto.MoveNext()
        Loop

        snpAcerto.Close()

        '*****************************************/

        If Not CriaTabela() Then GoTo Trata_Erro

        ' The DATABASE entry of the ODBC connection string qualifies the eSocial worker-category
        ' table, so that table is read from that database.
        Dim strNomeBase As String = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")

        ' The inner join to the year's RAIS value table keeps only employees that have values
        ' there. The inner join to VINCULOEMPREGATICIO drops employees without an employment link,
        ' while the LEFT JOIN keeps employees whose link has no eSocial category, with a null
        ' CategoriaTrabalhador. Admission must fall in or before the year of dtAte, and the
        ' lotação must belong to the chosen organogram.
        gfstrsql = String.Format("SELECT DISTINCT Funcionario.Cdmatricula, Funcionario.SqContrato, Pessoa.CdPessoa, Pessoa.nmPessoa, 
                                  Pessoa.NrPis, Pessoa.NrCarteiraProf, Pessoa.NrSerieCarteiraProf, 
                                  Pessoa.DtNascimento, Pessoa.cdNacionalidade, Pessoa.dtAnoChegada, 
                                  Pessoa.NrCpf, Pessoa.cdRacaCor, Pessoa.cdTipoDeficiencia, Pessoa.TpSexo, 
                                  Funcionario.DtAdmissao, Funcionario.dtRescisao, Funcionario.InRAIS, 
                                  Funcionario.cdAdmissao, Funcionario.tpPagamento, Funcionario.DtReintegracao, 
                                  Funcionario.cdVinculoEmpregaticio, Funcionario.CdDesligamento, Funcionario.cdCargo, Funcionario.cdFuncaoCargo, 
                                  Funcionario.CdEscalaTrabalho, Funcionario.CdLocal, Lotacao.cdLotacao, Funcionario.CdFilial, Funcionario.CdSindicato, 
                                  CT.CD_CATEGORIA_TRABALHADOR AS CategoriaTrabalhador 
                    FROM FUNCIONARIO
                        INNER JOIN Pessoa ON Funcionario.CdPessoa = Pessoa.CdPessoa
                        INNER JOIN Lotacao ON Funcionario.CdLocal = Lotacao.cdLocal
                        INNER JOIN {0} ON Funcionario.Cdmatricula = {1}.Cdmatricula
                                                      AND Funcionario.SqContrato = {2}.SqContrato
                        INNER JOIN VINCULOEMPREGATICIO ON VINCULOEMPREGATICIO.CdVinculoEmpregaticio = Funcionario.CdVinculoEmpregaticio
                        LEFT JOIN {3}.dbo.eSocial_Categoria_Trabalhador CT ON CT.PKID = VINCULOEMPREGATICIO.cdCategoriaTrabalhador_eSocial
                    WHERE year(Funcionario.dtAdmissao) <= {4}
                      AND Lotacao.cdOrganograma = {5}",
                                                        glfNometabelaRAIS,
                                                        glfNometabelaRAIS,
                                                        glfNometabelaRAIS,
                                                        strNomeBase,
                                                        VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyy", 0, 0),
                                                        dadosSelecaoFuncionario.cdOrganograma)

        ' The user's selection filter is appended, and rows are ordered by PIS and then admission
        ' date from the work table.
        gfstrsql &= funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)
        gfstrsql &= " ORDER BY Pessoa.NrPis, " & glfTabelaWork & ".DtAdmissao"

        ' When a work table is in use, its references replace Funcionario and the FROM clause is
        ' pointed at it.
        If glfTabelaWork <> "Funcionario" Then
          gfstrsql = subTabWorkFuncionarioSubstituicao(glfTabelaWork, gfstrsql)
          gfstrsql = gfstrsql.Replace("FROM FUNCIONARIO", String.Format("FROM {0}", glfTabelaWork))
        End If

        If Not supCreateRecordset(gfstrsql,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  SULibrary.TipoRecordset.Type_ADO_Keyset,
                                  SULibrary.modSUSQL.glbPlataforma,
                                  snpEmpregados) Then Exit Sub

        '*************************************************************************************
        'Efetua a Geração dos Funcionários:
        '*************************************************************************************

        If glfCancela = -1 Then

          If supFMsgBox("Confirma o Cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then GoTo Cancela

          glfCancela = 0

        End If

        ' Starting at 0 forces the company data of the first row's branch to load. It is reloaded
        ' whenever a row's branch differs from the previous row's.
        glfCdFilialAnt = 0

        If Not snpEmpregados.EOF Then

          Do While Not snpEmpregados.EOF()

            If glfCdFilialAnt <> snpEmpregados("cdFilial").Value Then

              BuscaDadosEmpresa(snpEmpregados("cdFilial").Value)
              glfCdFilialAnt = snpEmpregados("cdFilial").Value

            End If

            ' Only employees flagged InRAIS "S" are written, and only when they have no
            ' termination or a termination in or after the base year. For base year 2010, a 2009
            ' termination is skipped, while 2010 or 2011 is written.
            If snpEmpregados("InRAIS").Value = "S" Then

              'Funcionários com rescisão null ou nula com data >= primeiro dia do Ano Base
              'e < último dia do Ano Base, deverão ser selecionados:

              If IsNull(snpEmpregados("dtRescisao").Value) Then

                GravaRais()

              Else

                If CDbl(VB6Methods.Format6(snpEmpregados("dtRescisao").Value, "yyyy", 0, 0)) = glfAnoBase Then GravaRais()
                If CDbl(VB6Methods.Format6(snpEmpregados("dtRescisao").Value, "yyyy", 0, 0)) > glfAnoBase Then GravaRais()

              End If

            End If

            snpEmpregados.MoveNext()

            glfCdContador += 1

            ' Progress is rows processed times 100 over the total, so 50 of 200 rows shows 25
            ' percent.
            glbItemSelect = glfCdContador * 100 / snpEmpregados.RecordCount

            If supAmbienteDesktop() Then

              pnlProcesso.Caption = glfAviso
              pnlProcesso.Refresh()
              pnlProgresso.FloodPercent() = glbItemSelect

            End If

            ' A pending cancel asks for confirmation; declining clears the request and continues.
            If glfCancela = -1 Then

              If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then GoTo Cancela

              glfCancela = 0

            End If

            ' Yielding lets the cancel button's click and the panel repaint happen during the
            ' loop.
            VB6Methods.DoEvents6()

          Loop

        Else

          ' With no employees selected, the user is pointed to the eSocial category on the
          ' company's employment link, and the run ends through Cancela.
          snpEmpregados.Close()
          supSMsgBox("Não existem funcionários para a geração da RAIS, verifique o preenchimento da categoria do trabalhado para o eSocial no vínculo da empresa.", vbExclamation)
          GoTo Cancela

        End If

        snpEmpregados.Close()

        '********************************************************************************
        'Atualiza estrutura da tabela:
        '********************************************************************************

        gfstrsql = "UPDATE Rais " &
                   ControlChars.CrLf &
                   "SET inControle = 0 " &
                   ControlChars.CrLf &
                   "WHERE inControle IS NULL"

        ' Rows with a null inControle get 0. The result of this update is not checked.
        supCreateRecordset(gfstrsql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Type_ADO_Dynaset, SULibrary.modSUSQL.glbPlataforma)

        ' The Cetil adjustment steps run only when not in grouped mode and totalization is
        ' checked, and they run in this fixed order after the transfer preparation.
        If glfInEmpresaAgrupada = 0 And chkTotaliza.Value Then

          PreparaTranferencia()

          ArrumaSituacaoCetilEtapa11()

          ArrumaSituacaoCetilEtapa14()

          ArrumaSituacaoCetilEtapa15()

        End If

        ' With filter option "T", each grouped company for the base year is processed. Its
        ' database is opened, the global handles are swapped to it, CriaTabela runs, its employees
        ' are selected with the same rules, and then the handles are restored and the destination
        ' connection closed.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then

          gfstrsql = "SELECT *" &
                     ControlChars.CrLf &
                     "FROM EmpresaAgrupadaRAIS " &
                     ControlChars.CrLf &
                     "WHERE dtanobase = " & glfAnoBase

          If Not supCreateRecordset(gfstrsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Type_ADO_Keyset, SULibrary.modSUSQL.glbPlataforma, snpEmpresaAgrupada) Then Exit Sub

          If Not snpEmpresaAgrupada.EOF Then

            Do While Not snpEmpresaAgrupada.EOF()

              glfcdEmpresa = snpEmpresaAgrupada("cdEmpresa").Value
              glfNrInscricao = snpEmpresaAgrupada("nrInscricao").Value

              Abre_DataBaseEmpresaAgrupada()

              ' Failing to open a grouped company's database ends the application.
              If glfErroAcesso Then VB6Methods.ApplicationExit6()

              ' The swap makes code that works against glbDataBaseEmpresa act on the grouped
              ' company. On platform 1 only the main handle is swapped; on other platforms the
              ' ODBC handle is swapped too.
              glfDataBaseEmpresaAux = glbDataBaseEmpresa
              glbDataBaseEmpresa = glfDataBaseEmpresaDestino

              If SULibrary.modSUSQL.glbPlataforma <> 1 Then

                glfDataBaseEmpresaAuxODBC = glbDatabaseEmpresaODBC
                glbDatabaseEmpresaODBC = glfDataBaseEmpresadestinoODBC

              End If

              glfAviso = "Aguarde... Selecionando Agrupada/" & VB6Methods.Format6(glfcdEmpresa, "0000", 0, 0) & "."

              If supAmbienteDesktop() Then

                pnlProcesso.Caption = glfAviso
                pnlProcesso.Refresh()

              End If

              glfCdContador = 0
              ' glfAcessaDestino stays True while grouped companies are processed and is cleared
              ' after the loop.
              glfAcessaDestino = True

              If Not CriaTabela() Then GoTo Trata_Erro
              ' Unlike the main query, this one uses glfcdOrganograma and adds no selection filter
              ' or work-table rewrite. The admission-year bound and closing parenthesis are
              ' appended next.
              gfstrsql = String.Format("SELECT DISTINCT Funcionario.Cdmatricula, Funcionario.SqContrato, Pessoa.CdPessoa, Pessoa.nmPessoa, 
                                              Pessoa.NrPis, Pessoa.NrCarteiraProf, Pessoa.NrSerieCarteiraProf, 
                                              Pessoa.DtNascimento, Pessoa.cdNacionalidade, Pessoa.dtAnoChegada, 
                                              Pessoa.NrCpf, Pessoa.cdRacaCor, Pessoa.cdTipoDeficiencia, Pessoa.TpSexo, 
                                              Funcionario.DtAdmissao, Funcionario.dtRescisao, Funcionario.InRAIS, 
                                              Funcionario.cdAdmissao, Funcionario.tpPagamento, Funcionario.DtReintegracao, Funcionario.cdFuncaoCargo, 
                                              Funcionario.cdVinculoEmpregaticio, Funcionario.CdDesligamento, Funcionario.cdCargo, 
                                              Funcionario.CdEscalaTrabalho, Funcionario.CdLocal, Lotacao.cdLotacao, Funcionario.CdFilial, Funcionario.CdSindicato,
                                              CT.CD_CATEGORIA_TRABALHADOR AS CategoriaTrabalhador
                    FROM FUNCIONARIO
                        INNER JOIN Pessoa ON Funcionario.CdPessoa = Pessoa.CdPessoa
                        INNER JOIN Lotacao ON Funcionario.CdLocal = Lotacao.cdLocal
                        INNER JOIN {0} ON Funcionario.Cdmatricula = {1}.Cdmatricula
                                                      AND Funcionario.SqContrato = {2}.SqContrato
                        INNER JOIN VINCULOEMPREGATICIO ON VINCULOEMPREGATICIO.CdVinculoEmpregaticio = Funcionario.CdVinculoEmpregaticio
                        LEFT JOIN {3}.dbo.eSocial_Categoria_Trabalhador CT ON CT.PKID = VINCULOEMPREGATICIO.cdCategoriaTrabalhador_eSocial
                     Where Lotacao.cdOrganograma =  {4}
                      And (year(Funcionario.dtAdmissao) <= ",
                                                          glfNometabelaRAIS,
                                                          glfNometabelaRAIS,
                                                          glfNometabelaRAIS,
                                                          strNomeBase,
                                                          glfcdOrganograma)
              gfstrsql &= VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyy", 0, 0) & ")
                     ORDER BY NrPis, DtAdmissao"

              ' The query runs directly on the destination handles opened for the grouped company.
              If Not supCreateRecordset(gfstrsql,
                                        0,
                                        glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC,
                                        SULibrary.TipoRecordset.Type_ADO_Keyset,
                                        SULibrary.modSUSQL.glbPlataforma,
                                        snpEmpregados) Then Exit Sub

              If Not snpEmpregados.EOF Then

                Do While Not snpEmpregados.EOF()

                  If snpEmpregados("InRAIS").Value = "S" Then

                    'Funcionários com rescisão null ou nula com data >= primeiro dia do Ano Base
                    'e < último dia do Ano Base, deverão ser selecionados:

                    If IsNull(snpEmpregados("dtRescisao").Value) Then

                      GravaRais()

                    Else

                      If CDbl(VB6Methods.Format6(snpEmpregados("dtRescisao").Value, "yyyy", 0, 0)) = glfAnoBase Then GravaRais()
                      If CDbl(VB6Methods.Format6(snpEmpregados("dtRescisao").Value, "yyyy", 0, 0)) > glfAnoBase Then GravaRais()

                    End If

                  End If

                  snpEmpregados.MoveNext()

                  glfCdContador += 1
                  glbItemSelect = glfCdContador * 100 / snpEmpregados.RecordCount

                  If supAmbienteDesktop() Then

                    pnlProcesso.Caption = glfAviso
                    pnlProcesso.Refresh()
                    pnlProgresso.FloodPercent() = glbItemSelect

                  End If

                  If glfCancela = -1 Then

                    If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then GoTo Cancela

                    glfCancela = 0

                  End If

                  VB6Methods.DoEvents6()

                Loop

              End If

              snpEmpregados.Close()

              ' The saved handles are restored before moving on, so the next company or the final
              ' update uses the original database. On platform 1 the destination database is
              ' closed; otherwise its ODBC connection is closed.
              glbDataBaseEmpresa = glfDataBaseEmpresaAux

              If SULibrary.modSUSQL.glbPlataforma <> 1 Then

                glbDatabaseEmpresaODBC = glfDataBaseEmpresaAuxODBC
                glfDataBaseEmpresadestinoODBC.Close()

              Else
                glfDataBaseEmpresaDestino.Close()

              End If

              snpEmpresaAgrupada.MoveNext()

            Loop

          End If

          glfAcessaDestino = False

          snpEmpresaAgrupada.Close()

        End If

        ' The final update stores either the retification date, which clears DtGeracao, or the
        ' generation date, which clears DtRetificacao. It also stores the totalization flag and
        ' marks generation OK.
        gfstrsql = "UPDATE InstalacaoRAIS " &
                   "Set "

        If optRetificacao.Value Then

          gfstrsql = gfstrsql & "DtRetificacao = #" & VB6Methods.Format6(mskdtRetificacao.Text, "mm/dd/yyyy", 0, 0) & "#, "
          gfstrsql = gfstrsql & "DtGeracao = NULL, "

        Else

          gfstrsql = gfstrsql & "DtGeracao = #" & VB6Methods.Format6(mskDtGeracao.Text, "mm/dd/yyyy", 0, 0) & "#, "
          gfstrsql = gfstrsql & "DtRetificacao = NULL, "

        End If

        ' A checked totalization box stores 1, and anything else stores 0.
        gfstrsql = gfstrsql & "inTotalizaFilial = " & If(chkTotaliza.Value = vbChecked, 1, 0) & ", "

        gfstrsql = gfstrsql & "inGeracaoOK = 'S'"
        gfstrsql = gfstrsql & " WHERE dtAnoBase = " & glfAnoBase

        ' A failed update rolls back before the error path runs.
        If Not supCreateRecordset(gfstrsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  SULibrary.TipoRecordset.Type_ADO_Dynaset, SULibrary.modSUSQL.glbPlataforma) Then

          supRollback()

          GoTo Trata_Erro

        End If

        '***************************************************************************************
        'Prepara dados para migrar(cópia):
        '***************************************************************************************

        glfAviso = "Aguarde... Preparando Cópia."

        If supAmbienteDesktop() Then

          pnlProcesso.Caption = glfAviso
          pnlProcesso.Refresh()

        End If

        ' The base year's first and last days in day-first form, so 2010 gives 01/01/2010 and
        ' 31/12/2010.
        glfDtInicio = VB6Methods.Format6("01/01/" & glfAnoBase, "dd/mm/yyyy", 0, 0)
        glfDtFim = VB6Methods.Format6("31/12/" & glfAnoBase, "dd/mm/yyyy", 0, 0)

        ' If the grouped table cannot be created, the Grava button's enabled state is recomputed
        ' and the method exits.
        If Not CriaTabelaAgrupada() Then

          sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

          Exit Sub

        End If

        ' Origin company rows are copied first, then each grouped company's rows.
        ' glfInEmpresaAgrupada becomes -1 when any grouped company exists for the year.
        If Not CopiaEmpresaOrigem() Then GoTo Trata_Erro

        glfInEmpresaAgrupada = 0

        gfstrsql = "SELECT * " &
                   "FROM EmpresaAgrupadaRAIS" &
                   " WHERE dtanobase = " & glfAnoBase

        If Not supCreateRecordset(gfstrsql,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  SULibrary.TipoRecordset.Type_ADO_Keyset,
                                  SULibrary.modSUSQL.glbPlataforma,
                                  snpEmpresaAgrupada) Then Exit Sub

        If Not snpEmpresaAgrupada.EOF Then

          glfInEmpresaAgrupada = -1
          glfCdContador = 0

          Do While Not snpEmpresaAgrupada.EOF()

            glfcdEmpresa = snpEmpresaAgrupada("cdEmpresa").Value
            glfAviso = "Aguarde... Preparando Cópia Agrupada/" & VB6Methods.Format6(glfcdEmpresa, "0000", 0, 0) & "."

            Abre_DataBaseEmpresaAgrupada()
            If glfErroAcesso Then VB6Methods.ApplicationExit6()

            If Not CopiaEmpresaAgrupada() Then GoTo Trata_Erro

            snpEmpresaAgrupada.MoveNext()

          Loop

        End If

        snpEmpresaAgrupada.Close()

        '***************************************************************************************
        'Copia informações para o arquivo:
        '***************************************************************************************

        VB6Methods.DoEvents6()

        If glfCancela = -1 Then GoTo Cancela

        ' glfcdEmpresa is reset to the current company before the CGC list is loaded. An empty
        ' list means the RAIS routines update has not been run.
        glfcdEmpresa = glbCdEmpresa

        CarregaCGC()

        If cboCGC.ListCount = 0 Then

          supSMsgBox("Falta efetuar o processo de Atualização Rotinas da RAIS.", vbExclamation)

        Else

          glfAviso = "Aguarde... Copiando."

          If supAmbienteDesktop() Then

            pnlProcesso.Caption = glfAviso
            pnlProcesso.Refresh()

          End If

          ' Starting the sequence at 999998 makes the first CGC with rows open the first output
          ' file, with disc 1 using the plain file name.
          glfCdContador = 0
          glfNroDisco = 0
          glfNroSequencia = 999998

          For glfContador = 0 To cboCGC.ListCount - 1
            cboCGC.ListIndex = glfContador

            ' When totalizing outside grouped mode, the branch combo is kept on the same index as
            ' the CGC combo.
            If glfInEmpresaAgrupada = 0 And chkTotaliza.Value Then cboFilial.ListIndex = glfContador

            gfstrsql = String.Format("SELECT * 
                         FROM RAISAgrupada 
                        WHERE nrCGC = {0}
                     ORDER BY nrCGC, nrPrefixo, nrPisPasep, dtAdmissao;", cboCGC.Text)

            glfSQLsalvo = gfstrsql

            If Not supCreateRecordset(gfstrsql,
                                      0,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      SULibrary.TipoRecordset.Type_ADO_Keyset,
                                      SULibrary.modSUSQL.glbPlataforma,
                                      snpRAIS) Then Exit Sub

            If Not snpRAIS.EOF Then

              'Atualiza o contador de escritório:

              If glfNroSequencia >= 999998 Then

                ' Each new file raises the disc count. From disc 2 on, the previous file is closed
                ' and the name gets a three-digit suffix, so disc 2 writes the name with "002".
                glfNroDisco = glfNroDisco + 1

                If glfNroDisco > 1 Then

                  VB6FileMethods.FileClose6(1)

                  'Se glfNroDisco > UM troca:

                  txtNMArquivo.Text = glfNmDiretorio & If(Right(glfNmDiretorio, 1) = "\", "", "\") & glfTxtNomeArq & VB6Methods.Format6(glfNroDisco, "000", 0, 0)

                  ' On drives A: or B: the code loops on TrocaDisco until DiscoTrocado is set,
                  ' before opening the next file.
                  If UCase(glfDrive) = "A:" Or UCase(glfDrive) = "B:" Then

                    DiscoTrocado = False

                    Do While Not DiscoTrocado

                      TrocaDisco()

                    Loop

                  End If

                Else 'Passa para o disco após o 1

                  txtNMArquivo.Text = glfNmDiretorio & If(Right(glfNmDiretorio, 1) = "\", "", "\") & glfTxtNomeArq

                End If

                VB6FileMethods.FileOpen6(1, txtNMArquivo.Text, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

                ' Every record line is built into glfdetalhe, passed through TiraEnterRotinas and
                ' printed to channel 1. Record 0 is sequence 1 of a new file.
                MontaRegistro_0()

                glfdetalhe = TiraEnterRotinas(glfdetalhe)
                VB6FileMethods.FilePrintLine6(1, glfdetalhe)

                glfNroSequencia = 1

              End If

              ' After the header, the record 1 for the CGC takes the next sequence number, and the
              ' first record 2 follows at the next one, so a fresh file runs 1, 2, 3.
              glfNroSequencia = glfNroSequencia + 1

              MontaRegistro_1()

              glfdetalhe = TiraEnterRotinas(glfdetalhe)
              VB6FileMethods.FilePrintLine6(1, glfdetalhe)

              glfNroSequencia = glfNroSequencia + 1

              glfCdContador = 0

              ' The inner For gives each record 2 its own sequence number up to 999998. It leaves
              ' early at end of data; otherwise it runs out at 999999.
              Do While Not snpRAIS.EOF

                glfPrefixoAnt = snpRAIS("NrPrefixo").Value

                For glfNroSequencia = glfNroSequencia To 999998

                  MontaRegistro_2()

                  glfdetalhe = TiraEnterRotinas(glfdetalhe)
                  VB6FileMethods.FilePrintLine6(1, glfdetalhe)

                  glfCdContador = glfCdContador + 1
                  glbItemSelect = glfCdContador * 100 / snpRAIS.RecordCount

                  If supAmbienteDesktop() Then

                    pnlProcesso.Caption = glfAviso
                    pnlProcesso.Refresh()
                    pnlProgresso.FloodPercent() = glbItemSelect

                  End If

                  snpRAIS.MoveNext()

                  If glfCancela = -1 Then

                    If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then GoTo Cancela

                    glfCancela = 0

                  End If


                  VB6Methods.DoEvents6()

                  If snpRAIS.EOF Then Exit For

                  ' A change of prefix inserts a new record 1 with its own sequence number before
                  ' the next employee record 2.
                  If glfPrefixoAnt <> snpRAIS("NrPrefixo").Value Then

                    glfPrefixoAnt = snpRAIS("NrPrefixo").Value

                    glfNroSequencia = glfNroSequencia + 1

                    MontaRegistro_1()

                    glfdetalhe = TiraEnterRotinas(glfdetalhe)
                    VB6FileMethods.FilePrintLine6(1, glfdetalhe)

                  End If

                Next glfNroSequencia

                If glfCancela = -1 Then GoTo Cancela

                'Tratamento para passar para o próximo disquete:

                If glfNroSequencia >= 999998 Or (snpRAIS.EOF And glfNroSequencia = 999997) Then

                  ' Record 9 closes the file when the sequence limit is reached, or when the data
                  ' ends exactly at 999997. If the data has ended and the sequence is now at least
                  ' 999998, the loop stops; otherwise the next numbered file is opened.
                  MontaRegistro_9()

                  glfNroSequencia = glfNroSequencia + 1

                  If snpRAIS.EOF And glfNroSequencia >= 999998 Then Exit Do

                  VB6FileMethods.FileClose6(1)

                  glfNroDisco = glfNroDisco + 1

                  If glfNroDisco > 1 Then

                    txtNMArquivo.Text = glfNmDiretorio & If(Right(glfNmDiretorio, 1) = "\", "", "\") & glfTxtNomeArq & VB6Methods.Format6(glfNroDisco, "000", 0, 0)

                  Else

                    txtNMArquivo.Text = glfNmDiretorio & If(Right(glfNmDiretorio, 1) = "\", "", "\") & glfTxtNomeArq

                  End If

                  If UCase(glfDrive) = "A:" Or UCase(glfDrive) = "B:" Then

                    DiscoTrocado = False

                    Do While Not DiscoTrocado

                      TrocaDisco()

                    Loop

                  End If

                  VB6FileMethods.FileOpen6(1, txtNMArquivo.Text, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

                  MontaRegistro_0()

                  glfdetalhe = TiraEnterRotinas(glfdetalhe)
                  VB6FileMethods.FilePrintLine6(1, glfdetalhe)

                  ' The new file repeats record 0 and record 1, so the next record 2 continues at
                  ' sequence 3.
                  glfNroSequencia = 2

                  MontaRegistro_1()

                  glfdetalhe = TiraEnterRotinas(glfdetalhe)
                  VB6FileMethods.FilePrintLine6(1, glfdetalhe)

                  glfNroSequencia = glfNroSequencia + 1

                End If

              Loop

            Else  'Se o cadastro estiver INCOMPLETO mesmo assim deve gerar o registro de empresa 1. 

              ' A CGC with no RAIS rows still gets its record 1, so the company appears in the
              ' file.
              MontaRegistro_1()

              glfNroSequencia = glfNroSequencia + 1

              glfdetalhe = TiraEnterRotinas(glfdetalhe)
              VB6FileMethods.FilePrintLine6(1, glfdetalhe)

            End If

            snpRAIS.Close()

          Next glfContador

          ' The final trailer is written only when glfReg_9_Gravado shows that no record 9 has
          ' been written yet.
          If Not glfReg_9_Gravado Then

            'Grava registro nove:

            glfNroSequencia = glfNroSequencia + 1

            MontaRegistro_9()

          End If

          ' Closes the export file and the log, then the cursors kept open since validation.
          VB6FileMethods.FileClose6(1)
          VB6FileMethods.FileClose6(2)

          'Fecha cursores abertos:

          snpResponsavel.Close()
          SnpInstalacaoRais.Close()

          ' Drops the per-run work table when one was created.
          If glfTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(glfTabelaWork)
          End If


          glfAviso = ""

          If supFMsgBox("Processo concluído. Deseja visualizar o arquivo?", vbYesNo + vbQuestion, 0) = vbYes Then

            supVisualizacaoRelatorio(True, Trim(txtNMArquivo.Text))

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

          End If

        End If

' Cancela is also reached after a normal finish. It re-enables the buttons and the frame, hides
' the progress display, and tolerates channel 1 already being closed.
Cancela:

        glfMantemFormAberto = False

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Seleciona").Enabled = True
        sbbButtonBar.Buttons("Limpa").Enabled = True

        supVoltaCampo(sbbButtonBar)

        fraParametro.Enabled = True

        If supAmbienteDesktop() Then

          pnlProcesso.Visible = False
          pnlProgresso.Visible = False

        End If

        cmdCancela.Visible = False

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        On Error Resume Next

        VB6FileMethods.FileClose6(1)

        Exit Sub

Trata_Erro:

        ' supVerificaErro decides the outcome. Result 1 issues Resume, result 2 falls through to
        ' clearing the form and restoring the controls, and any other result exits with the
        ' controls as they are.
        Select Case supVerificaErro(Err)

          Case 1 'Empresa do Grupo Agrupadora com CGCs iguais:

            Resume

          Case 2 'Continua

          Case Else

            Exit Sub

        End Select

        ' Clears the form and restores the same controls as the Cancela path.
        supLimpaForm(Form)

        glfMantemFormAberto = False

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Seleciona").Enabled = True
        sbbButtonBar.Buttons("Limpa").Enabled = True

        supVoltaCampo(sbbButtonBar)

        fraParametro.Enabled = True

        If supAmbienteDesktop() Then

          pnlProcesso.Visible = False
          pnlProgresso.Visible = False

        End If

        cmdCancela.Visible = False

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      End If

    End If

  End Sub

End Class
